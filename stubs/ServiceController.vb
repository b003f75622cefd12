' Stand-in for System.ServiceProcess.ServiceController, which throws "not implemented" under
' Mono on Linux: only the members the Settings window calls. Status asks the service manager
' (`sc query`, stubs/sc here) and, like the real class, throws for a service that isn't there.
Imports System.Text.RegularExpressions

Namespace Global.System.ServiceProcess

    Public Class ServiceController
        Public Property ServiceName As String = ""
        Public Property MachineName As String = "."

        ''' <summary>
        ''' Nothing is cached: Status asks the service manager on each read.
        ''' </summary>
        Public Sub Refresh()
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Dim oStartInfo As New ProcessStartInfo("sc", "query """ & ServiceName & """")
                oStartInfo.UseShellExecute = False
                oStartInfo.RedirectStandardOutput = True
                Using oProcess As Process = Process.Start(oStartInfo)
                    Dim sOutput As String = oProcess.StandardOutput.ReadToEnd
                    oProcess.WaitForExit()
                    ' sc prints the state as its number, which is the enum's value: 1 Stopped, 4 Running.
                    Dim oState As Match = Regex.Match(sOutput, "STATE\s*:\s*(\d+)")
                    If oProcess.ExitCode <> 0 OrElse Not oState.Success Then
                        Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '" & MachineName & "'.")
                    End If
                    Return CType(CInt(oState.Groups(1).Value), ServiceControllerStatus)
                End Using
            End Get
        End Property
    End Class

End Namespace
