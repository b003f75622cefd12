Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

Public Class SettingsTests

    <Fact>
    Public Sub TheSettingsWindowShowsTheDatabaseAndProgramPaths()
        StartWithNewDatabase()
        Using frm As New frmSettings
            frm.Show()
            ' The window shows the database path in use, and a program path inside the program's
            ' own folder ending in .exe.
            Assert.Equal(gsDatabasePath, frm.txtDatabasePath.Text)
            Assert.StartsWith(gsAppPath & "\", frm.txtExeToLoad.Text)
            Assert.EndsWith(".exe", frm.txtExeToLoad.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SetupDatabaseCreatesADroppedTable()
        StartWithNewDatabase()
        Execute("DROP TABLE tblLog")
        Using frm As New frmSettings
            RunHandler(frm, "cmdSetupDatabase_Click")
        End Using
        ' COUNT(Kill_Result) fails unless tblLog exists with that column, so the zero proves Setup
        ' Database rebuilt it.
        Assert.Equal(0L, Scalar("SELECT COUNT(Kill_Result) FROM tblLog"))
    End Sub

    <Fact>
    Public Sub IniKeysAreWrittenAndReadBySection()
        Dim sFile As String = NewFolder() & "\test.ini"
        WriteIni("One", "Color", "red", sFile)
        WriteIni("Two", "Color", "blue", sFile)
        WriteIni("One", "Size", "large", sFile)
        ' Writing One/Color again must put green over red rather than add a second key.
        WriteIni("One", "Color", "green", sFile)

        Assert.Equal("green", ReadIni("One", "Color", "", sFile))
        Assert.Equal("large", ReadIni("One", "Size", "", sFile))
        Assert.Equal("blue", ReadIni("Two", "Color", "", sFile))
        ' A missing key, or a missing file, gives back the default passed in.
        Assert.Equal("none", ReadIni("Two", "Size", "none", sFile))
        Assert.Equal("none", ReadIni("Three", "Color", "none", NewFolder() & "\missing.ini"))
        ' Exactly three key lines, two in One and one in Two, so the rewrite replaced its line.
        Assert.Equal(3, File.ReadAllLines(sFile.Replace("\", "/")).Count(Function(s) s.Contains("=")))
    End Sub

    <Fact>
    Public Sub UpdateDownloadsTheInstallerIntoDownloads()
        Dim sHome As String = NewFolder()
        Dim sOldHome As String = Environment.GetEnvironmentVariable("HOME")
        Dim sOldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Listening on port 0 gets a free port from the system; stopping the listener frees it for
        ' the HTTP server.
        Dim oPort As New TcpListener(IPAddress.Loopback, 0)
        oPort.Start()
        Dim sUrl As String = "http://127.0.0.1:" & CType(oPort.LocalEndpoint, IPEndPoint).Port & "/"
        oPort.Stop()
        Dim oServer As New HttpListener
        oServer.Prefixes.Add(sUrl)
        oServer.Start()
        ' The server task answers one request with a fixed body and then ends.
        Dim oServe = Threading.Tasks.Task.Run(Sub()
                                                  Dim oContext As HttpListenerContext = oServer.GetContext()
                                                  Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes("installer bytes")
                                                  oContext.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                                  oContext.Response.Close()
                                              End Sub)
        gsIniFilePath = NewFolder() & "\settings.ini"
        WriteIni("Settings", "UpdateUrl", sUrl & "Install.exe")
        Try
            ' HOME is redirected so the download lands in a Downloads folder under the test's own
            ' folder.
            Environment.SetEnvironmentVariable("HOME", sHome)
            Using frm As New frmSettings
                ' With no program on the PATH to open the download, starting it fails and the
                ' program does not end, so the test goes on.
                Environment.SetEnvironmentVariable("PATH", NewFolder())
                ' DownloadAndUpdate is private, so it is called through reflection.
                Dim bResult As Boolean = frm.GetType.GetMethod("DownloadAndUpdate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
                Assert.False(bResult)
            End Using
        Finally
            ' PATH and HOME are restored even on failure, since later tests in this process read
            ' them.
            Environment.SetEnvironmentVariable("PATH", sOldPath)
            Environment.SetEnvironmentVariable("HOME", sOldHome)
            oServer.Stop()
        End Try

        ' A completed server task shows the download made its one request.
        Assert.True(oServe.IsCompleted)
        ' The installer's bytes must land in Downloads under the redirected HOME.
        Assert.Equal("installer bytes", File.ReadAllText(sHome & "/Downloads/RENRAVO-ProcControl_Install.exe"))
    End Sub

End Class
