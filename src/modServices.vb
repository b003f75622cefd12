Module modServices
    Private msModuleName As String = "modServices"

    Public Enum ServiceFunction_enum
        Start_e = 0
        Stop_e = 1
        Install_e = 2
        UnInstall_e = 3
    End Enum

    ''' <summary>
    ''' Asks Windows' service control program sc to do eFunction on the service, and returns True
    ''' when it exits with 0. A blank sServicePath means MyService.exe beside this program, the
    ''' service that reads MyService.ini. Install sets the service to start automatically and runs
    ''' it as sUserName when a password is given, else as the system account.
    ''' </summary>
    Public Function ServiceControl(ByVal sServiceName As String,
                                   ByVal eFunction As ServiceFunction_enum,
                                   ByRef MyForm As Form,
                                   ByVal sServicePath As String,
                                   ByVal sUserName As String,
                                   ByVal sPassword As String,
                                   ByVal sDisplayName As String,
                                   ByVal sDescription As String) As Boolean
        ServiceControl = False
        Try
            MouseWait(MyForm)

            Select Case eFunction
                Case ServiceFunction_enum.Start_e
                    ServiceControl = RunServiceCommand("start", sServiceName)
                Case ServiceFunction_enum.Stop_e
                    ServiceControl = RunServiceCommand("stop", sServiceName)
                Case ServiceFunction_enum.UnInstall_e
                    ServiceControl = RunServiceCommand("delete", sServiceName)
                Case ServiceFunction_enum.Install_e
                    If sServicePath = "" Then sServicePath = gsAppPath & "\MyService.exe"
                    Dim sArguments As String = "binPath= " & DoubleQuoteMyPath(sServicePath) & " DisplayName= " & DoubleQuoteMyPath(sDisplayName) & " start= auto"
                    If sPassword <> "" Then
                        PowerShellSetExecutionPolicy()
                        AllowLogOnAsServiceText(sUserName)
                        sArguments &= " obj= " & DoubleQuoteMyPath(sUserName) & " password= " & DoubleQuoteMyPath(sPassword)
                    End If
                    If RunServiceCommand("create", sServiceName, sArguments) Then
                        ServiceControl = RunServiceCommand("description", sServiceName, DoubleQuoteMyPath(sDescription))
                    End If
            End Select
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ServiceControl", ex.Message, Erl)
        Finally
            MouseGo(MyForm)
        End Try
    End Function

    ''' <summary>
    ''' Runs "sc sCommand sServiceName sArguments" and waits for it. A non-zero exit is logged
    ''' with what sc printed, without the arguments, which may hold a password.
    ''' </summary>
    Private Function RunServiceCommand(ByVal sCommand As String, ByVal sServiceName As String, Optional ByVal sArguments As String = "") As Boolean
        RunServiceCommand = False
        Try
            Dim oStartInfo As New ProcessStartInfo("sc", sCommand & " " & DoubleQuoteMyPath(sServiceName) & " " & sArguments)
            oStartInfo.UseShellExecute = False
            oStartInfo.CreateNoWindow = True
            oStartInfo.RedirectStandardOutput = True

            Using oProcess As Process = Process.Start(oStartInfo)
                Dim sOutput As String = oProcess.StandardOutput.ReadToEnd
                oProcess.WaitForExit()
                If oProcess.ExitCode = 0 Then
                    RunServiceCommand = True
                Else
                    WriteToErrorLog(msModuleName, "RunServiceCommand", "sc " & sCommand & " " & sServiceName & " exited with " & oProcess.ExitCode & ": " & sOutput.Trim, Erl)
                End If
            End Using
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "RunServiceCommand", ex.Message, Erl)
        End Try
    End Function
End Module
