Imports System.IO
Imports System.Net
Imports System.ServiceProcess

Public Class frmSettings
    ''' <summary>
    ''' Passed as the module name to each WriteToErrorLog call, so logged errors can be traced back
    ''' to this form.
    ''' </summary>
    Private msModuleName As String = "frmSettings"
    ''' <summary>
    ''' Fixed path in the downloads folder where DownloadAndUpdate saves the installer; it is built
    ''' once, when the form is constructed.
    ''' </summary>
    Private msTargetForDownloadUpdateFile As String = modProgram.GetDownloadsFolder & "\RENRAVO-ProcControl_Install.exe"

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The exe path defaults to the app folder joined with this assembly's name plus ".exe";
        ' the box stays editable, and the install step saves whatever it then holds.
        txtDatabasePath.Text = modDatabases.gsDatabasePath

        txtExeToLoad.Text = modINI.gsAppPath & "\" & My.Application.Info.AssemblyName & ".exe"
    End Sub

    Private Sub cmdServiceStart_Click(sender As Object, e As EventArgs) Handles cmdServiceStart.Click
        Try
            ' Start, stop and remove pass empty strings for the account, display name and
            ' description arguments; only the install call fills them.
            Call modServices.ServiceControl(txtServiceServiceName.Text, modServices.ServiceFunction_enum.Start_e, Me, "", "", "", "", "")
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "cmdServiceStart_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub cmdServiceStop_Click(sender As Object, e As EventArgs) Handles cmdServiceStop.Click
        Try
            Call modServices.ServiceControl(txtServiceServiceName.Text, modServices.ServiceFunction_enum.Stop_e, Me, "", "", "", "", "")
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "cmdServiceStop_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub cmdServiceRestart_Click(sender As Object, e As EventArgs) Handles cmdServiceRestart.Click
        Try
            ' The start is attempted only if the stop returned True, with a two-second Wait
            ' between the two calls. "Finished" is shown whether or not either step succeeded.
            Call SetStatus("Stoping Service...", Color.Yellow)
            If modServices.ServiceControl(txtServiceServiceName.Text, modServices.ServiceFunction_enum.Stop_e, Me, "", "", "", "", "") Then
                Call modControls.Wait(2)
                Call SetStatus("Starting Service...", Color.Yellow)
                If modServices.ServiceControl(txtServiceServiceName.Text, modServices.ServiceFunction_enum.Start_e, Me, "", "", "", "", "") Then

                End If
            End If
            Call SetStatus("Finished")
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "cmdServiceRestart_Click", ex.Message, Erl)
            Call SetStatus("Something went wrong")
        End Try
    End Sub
    ''' <summary>
    ''' Sets the label text and colour and repaints it at once. It returns True unless updating the
    ''' label throws, in which case the error is logged and False is returned.
    ''' </summary>
    Private Function SetStatus(ByVal sText As String, Optional cBackColor As Color = Nothing) As Boolean
        Dim bFunctionReturnValue As Boolean = False

        Try
            lblStatus.Text = sText

            ' An omitted colour defaults to Nothing, which for the Color structure is Color.Empty.
            ' So a call such as SetStatus("Finished") resets the label to the system button-face
            ' colour.
            If cBackColor = Nothing Then
                lblStatus.BackColor = System.Drawing.SystemColors.ButtonFace
            Else
                lblStatus.BackColor = cBackColor
            End If

            ' Invalidate followed by Refresh forces a synchronous repaint. Without it the text
            ' would not appear while the calling handler keeps the UI thread busy with service
            ' calls and waits.
            lblStatus.Invalidate()
            Me.Refresh()

            bFunctionReturnValue = True
        Catch ex As Exception
            Call modErrorHandling.WriteToErrorLog(msModuleName, "SetStatus", ex.Message, Erl)
        End Try

        Return bFunctionReturnValue
    End Function
    Private Sub cmdServiceInstall_Click(sender As Object, e As EventArgs) Handles cmdServiceInstall.Click
        Try
            ' The path is saved under Settings/ExeToLoad in the service INI file before the
            ' install call, so it is stored even if the install fails.
            Call modINI.WriteIni("Settings", "ExeToLoad", txtExeToLoad.Text, modINI.gsServiceIniFilePath)

            If modServices.ServiceControl(txtServiceServiceName.Text, modServices.ServiceFunction_enum.Install_e, Me, "", txtServiceUserName.Text, txtServicePassword.Text, txtServiceDisplayName.Text, txtServiceDescription.Text) Then
                ' The status timer starts polling only after an install that returned True.
                TimerService.Enabled = True
            End If
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "cmdServiceInstall_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub rbServiceAsUser_CheckedChanged(sender As Object, e As EventArgs) Handles rbServiceAsUser.CheckedChanged
        Try
            ' The user name and password boxes are editable only while running as a user is
            ' selected.
            txtServiceUserName.Enabled = rbServiceAsUser.Checked
            txtServicePassword.Enabled = rbServiceAsUser.Checked
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "rbServiceAsUser_CheckedChanged", ex.Message, Erl)
        End Try
    End Sub

    Private Sub cmdServiceRemove_Click(sender As Object, e As EventArgs) Handles cmdServiceRemove.Click
        Try
            Call modServices.ServiceControl(txtServiceServiceName.Text, modServices.ServiceFunction_enum.UnInstall_e, Me, "", "", "", "", "")
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "cmdServiceRemove_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub cmdServiceOpenServices_Click(sender As Object, e As EventArgs) Handles cmdServiceOpenServices.Click
        Try
            ' Opens the Windows Services console; errors here go to a message box rather than to
            ' the error log.
            Call Shell("mmc services.msc", AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick builds a new ServiceController for the named service on the local machine (".")
    ''' and refreshes it before reading Status.
    ''' </summary>
    Private Sub TimerService_Tick(sender As Object, e As EventArgs) Handles TimerService.Tick
        Try
            Dim sStatus As String = ""
            Dim oService As New ServiceController
            With oService
                .ServiceName = txtServiceServiceName.Text
                .MachineName = "."
                .Refresh()
                Select Case .Status
                    Case ServiceControllerStatus.ContinuePending
                        sStatus = "Continue Pending"
                    Case ServiceControllerStatus.Paused
                        sStatus = "Paused"
                    Case ServiceControllerStatus.PausePending
                        sStatus = "Pause Pending"
                    Case ServiceControllerStatus.Running
                        sStatus = "Running"
                    Case ServiceControllerStatus.StartPending
                        sStatus = "Start Pending"
                    Case ServiceControllerStatus.Stopped
                        sStatus = "Stopped"
                    Case ServiceControllerStatus.StopPending
                        sStatus = "Stop Pending"
                    Case Else
                        sStatus = "Error"
                End Select
            End With

            lblServiceStatus.Text = sStatus
        Catch ex As Exception
            ' Reading Status throws when no service has this name, so any exception in the tick is
            ' shown as "Not Installed".
            Me.lblServiceStatus.Text = "Not Installed"
        End Try
    End Sub

    Private Sub cmdExeToLoad_Click(sender As Object, e As EventArgs)
        Call modProgram.BrowseMyFile(txtExeToLoad.Text, modINI.gsAppPath)
    End Sub

    Private Sub cmdSetupDatabase_Click(sender As Object, e As EventArgs) Handles cmdSetupDatabase.Click
        Try
            ' Any exception from VerifyDatabase is logged rather than shown to the user.
            Call modDatabases.VerifyDatabase()
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "cmdSetupDatabase_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        Call DownloadAndUpdate()
    End Sub

    ''' <summary>
    ''' Downloads the installer, launches it and ends the application; if the download or launch
    ''' throws, it logs the error and returns False.
    ''' </summary>
    Private Function DownloadAndUpdate() As Boolean
        Dim bFunctionReturnValue As Boolean = False

        Try
            Dim bSuccess As Boolean = False

            Me.Cursor = Cursors.WaitCursor

            ' Removing any old copy first means the File.Exists check after the download can only
            ' pass for a freshly downloaded file.
            If File.Exists(msTargetForDownloadUpdateFile) Then
                File.Delete(msTargetForDownloadUpdateFile)
            End If

            bSuccess = True

            If bSuccess Then
                bSuccess = False

                Dim wclNew As New WebClient

                ' The URL comes from the UpdateUrl key in the Settings section of the INI file,
                ' with the built-in address as the fallback. DownloadFile blocks the UI thread
                ' until it completes, which is why the wait cursor is set above.
                wclNew.DownloadFile(ReadIni("Settings", "UpdateUrl", "https://updates.example/zips/Tools/RENRAVO-ProcControl/RENRAVO-ProcControl_Install.exe"), msTargetForDownloadUpdateFile)

                wclNew.Dispose()
                wclNew = Nothing

                Call modControls.Wait(1)

                bSuccess = True
            End If

            If File.Exists(msTargetForDownloadUpdateFile) Then

                ' End terminates the application right after the installer starts, so neither the
                ' Return below nor the Finally block runs on this path.
                System.Diagnostics.Process.Start(msTargetForDownloadUpdateFile)

                bFunctionReturnValue = True

                End
            End If
        Catch ex As Exception
            Call modErrorHandling.WriteToErrorLog(msModuleName, "DownloadAndUpdate", ex.Message, Erl)
        Finally
            ' Restores the normal cursor after a failed download or launch, or when the file is
            ' missing after the download.
            Me.Cursor = Cursors.Default
        End Try

        Return bFunctionReturnValue
    End Function
End Class
