''' <summary>
''' Drives the Settings window's service buttons and ServiceControl through the sc command, with
''' each test's service records kept in a folder of its own named by the SC_STUB_DIR variable. Each
''' installed service has a file named for it there, holding key=value lines the tests read to see
''' what install passed. Status is read from lblServiceStatus after ticking TimerService once by
''' hand, so every check sees the service's current state.
''' </summary>
Public Class ServiceTests

    ''' <summary>
    ''' Points the sc stand-in at a folder of the test's own and MyService.ini at another.
    ''' </summary>
    Private Function NewServiceManager() As String
        Dim sFolder As String = NewFolder()
        Environment.SetEnvironmentVariable("SC_STUB_DIR", sFolder)
        gsServiceIniFilePath = NewFolder() & "\MyService.ini"
        Return sFolder
    End Function

    Private Function StatusAfterTick(ByVal frm As frmSettings) As String
        Tick(frm.TimerService)
        Return frm.lblServiceStatus.Text
    End Function

    <Fact>
    Public Sub TheSettingsButtonsDriveTheService()
        ' The record for the service the Settings window installs.
        Dim sRecord As String = NewServiceManager() & "/GRPCService"
        Using frm As New frmSettings
            frm.Show()
            Assert.Equal("Not Installed", StatusAfterTick(frm))

            RunHandler(frm, "cmdServiceInstall_Click")
            ' Install also writes the program to load into the service's ini file.
            Assert.Equal(frm.txtExeToLoad.Text, ReadIni("Settings", "ExeToLoad", "", gsServiceIniFilePath))
            Dim sLines As String() = File.ReadAllLines(sRecord)
            Assert.Contains("displayname=" & frm.txtServiceDisplayName.Text, sLines)
            Assert.Contains("description=" & frm.txtServiceDescription.Text, sLines)
            ' A blank service path makes ServiceControl point binPath at MyService.exe in the
            ' program folder.
            Assert.Contains("binpath=" & gsAppPath & "\MyService.exe", sLines)
            Assert.Contains("start=auto", sLines)
            ' No password is given, so the service runs as the system account.
            Assert.Contains("obj=LocalSystem", sLines)
            Assert.Equal("Stopped", StatusAfterTick(frm))

            RunHandler(frm, "cmdServiceStart_Click")
            Assert.Equal("Running", StatusAfterTick(frm))

            ' Restart must end with the service running again, not merely stopped.
            RunHandler(frm, "cmdServiceRestart_Click")
            Assert.Equal("Finished", frm.lblStatus.Text)
            Assert.Equal("Running", StatusAfterTick(frm))

            RunHandler(frm, "cmdServiceStop_Click")
            Assert.Equal("Stopped", StatusAfterTick(frm))

            RunHandler(frm, "cmdServiceRemove_Click")
            Assert.Equal("Not Installed", StatusAfterTick(frm))
        End Using
    End Sub

    <Fact>
    Public Sub RunAsSpecifiedUserInstallsTheServiceUnderThatAccount()
        Dim sRecord As String = NewServiceManager() & "/GRPCService"
        Dim sScript As String = gsAppPath & "\temp\AllowLAS.ps1"
        ' Deleting the script first means finding it afterwards proves this install wrote it.
        File.Delete(sScript)
        Using frm As New frmSettings
            frm.Show()
            ' Choosing the user account enables the name and password boxes; choosing the system
            ' account again below disables them.
            frm.rbServiceAsUser.Checked = True
            Assert.True(frm.txtServiceUserName.Enabled)
            Assert.True(frm.txtServicePassword.Enabled)
            frm.txtServiceUserName.Text = "svcuser"
            frm.txtServicePassword.Text = "secret"
            frm.txtServiceDisplayName.Text = "Killer Service"

            RunHandler(frm, "cmdServiceInstall_Click")
            Dim sLines As String() = File.ReadAllLines(sRecord)
            Assert.Contains("obj=svcuser", sLines)
            Assert.Contains("displayname=Killer Service", sLines)
            ' No record line may hold the password text.
            Assert.DoesNotContain(sLines, Function(s) s.Contains("secret"))
            ' The logon-right script is kept in the program's own folder, not a shared one.
            Assert.Contains("param($accountToAdd)", File.ReadAllText(sScript))

            frm.rbServiceAsSystem.Checked = True
            Assert.False(frm.txtServiceUserName.Enabled)
            Assert.False(frm.txtServicePassword.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheServiceManagerRefusesWhatWindowsRefuses()
        NewServiceManager()
        Using frm As New frmSettings
            ' Starting or removing a service that was never installed returns False.
            Assert.False(ServiceControl("Missing", ServiceFunction_enum.Start_e, frm, "", "", "", "", ""))
            Assert.False(ServiceControl("Missing", ServiceFunction_enum.UnInstall_e, frm, "", "", "", "", ""))
            Assert.True(ServiceControl("Twice", ServiceFunction_enum.Install_e, frm, "", "", "", "Twice", ""))
            ' A second install under the same name fails, as does stopping a stopped service or
            ' starting a running one.
            Assert.False(ServiceControl("Twice", ServiceFunction_enum.Install_e, frm, "", "", "", "Twice", ""))
            Assert.False(ServiceControl("Twice", ServiceFunction_enum.Stop_e, frm, "", "", "", "", ""))
            Assert.True(ServiceControl("Twice", ServiceFunction_enum.Start_e, frm, "", "", "", "", ""))
            Assert.False(ServiceControl("Twice", ServiceFunction_enum.Start_e, frm, "", "", "", "", ""))
        End Using
    End Sub

    <Fact>
    Public Sub WindowsServicesOpensTheServicesConsole()
        Dim sLog As String = NewFolder() & "/mmc.log"
        Environment.SetEnvironmentVariable("MMC_STUB_LOG", sLog)
        Using frm As New frmSettings
            RunHandler(frm, "cmdServiceOpenServices_Click")
        End Using
        Dim oWatch As Stopwatch = Stopwatch.StartNew
        ' The file may appear only after the handler returns, so the test waits up to 5 seconds
        ' for it.
        Do Until File.Exists(sLog) OrElse oWatch.ElapsedMilliseconds > 5000
            Threading.Thread.Sleep(50)
        Loop
        ' The logged command line must end with the services console file as its argument.
        Assert.EndsWith(" services.msc", File.ReadAllText(sLog).Trim)
    End Sub

End Class
