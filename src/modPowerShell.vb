' Runs PowerShell tasks by writing a script or batch file into the program's folder and starting
' it. PowerShellSetExecutionPolicy writes a one-line batch file, runs it and deletes it
' afterwards. AllowLogOnAsServiceText builds a Local Security Policy script, saves it under a temp
' subfolder and hands it to RunThisElevated, which asks Windows for administrator rights and by
' default waits for the child to exit. Both depend on gsAppPath, WriteTextToFile and
' WriteToErrorLog from the other modules, and they report failures through the error log rather
' than to the caller.
Imports System.IO

Module modPowerShell
    ''' <summary>
    ''' Module name written into each error log entry raised here.
    ''' </summary>
    Private msModuleName As String = "modPowerShell"
    Public Sub PowerShellSetExecutionPolicy()

        Try
            Dim sCmdText As String = ""
            sCmdText = sCmdText & vbNewLine
            ' Set-ExecutionPolicy applies to the machine scope by default, and -Force suppresses
            ' the confirmation prompt so the batch can run unattended.
            sCmdText = sCmdText & "powershell Set-ExecutionPolicy RemoteSigned -Force" & vbNewLine

            Dim sBatPath = My.Application.Info.DirectoryPath & "\SetRight.bat"
            ' If the batch file cannot be written, WriteTextToFile has already logged the failure
            ' and nothing is run.
            If WriteTextToFile(sCmdText, sBatPath) = True Then

                ' Wait set to True blocks until the batch process ends, so the file is not deleted
                ' while cmd is still reading it.
                Shell(sBatPath, AppWinStyle.NormalFocus, True)
                File.Delete(sBatPath)
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetExecutionPolicy", ex.Message, Erl)

        End Try

    End Sub


    ''' <summary>
    ''' Builds a script that grants the account the logon-as-a-service right, writes it to the temp
    ''' folder in the program's own folder, not a shared one, and runs it elevated. Returns the
    ''' script text once built, whatever happens afterwards.
    ''' </summary>
    Public Function AllowLogOnAsServiceText(ByVal sUserName As String) As String
        AllowLogOnAsServiceText = ""
        Try



            Dim scriptText As String = ""
            scriptText = scriptText & vbNewLine
            ' The generated script takes the account name as its only parameter and stops with a
            ' message when none is given.
            scriptText = scriptText & "param($accountToAdd)" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "if( [string]::IsNullOrEmpty($accountToAdd) ) {" & vbNewLine
            scriptText = scriptText & vbTab & "Write-Host ""no account specified""" & vbNewLine
            scriptText = scriptText & vbTab & "exit" & vbNewLine
            scriptText = scriptText & "}" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "$sidstr = $null" & vbNewLine
            scriptText = scriptText & "try {" & vbNewLine
            ' Translating the name to a SecurityIdentifier checks that the account exists and also
            ' gives the SID form the policy file stores; a failed lookup leaves $sidstr null, and
            ' the script then exits with -1.
            scriptText = scriptText & vbTab & "$ntprincipal = new-object System.Security.Principal.NTAccount ""$accountToAdd""" & vbNewLine
            scriptText = scriptText & vbTab & "$sid = $ntprincipal.Translate([System.Security.Principal.SecurityIdentifier])" & vbNewLine
            scriptText = scriptText & vbTab & "$sidstr = $sid.Value.ToString()" & vbNewLine
            scriptText = scriptText & "} catch {" & vbNewLine
            scriptText = scriptText & vbTab & "$sidstr = $null" & vbNewLine
            scriptText = scriptText & "}" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "Write-Host ""Account: $($accountToAdd)"" -ForegroundColor DarkCyan" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "if( [string]::IsNullOrEmpty($sidstr) ) {" & vbNewLine
            scriptText = scriptText & vbTab & "Write-Host ""Account not found!"" -ForegroundColor Red" & vbNewLine
            scriptText = scriptText & vbTab & "exit -1" & vbNewLine
            scriptText = scriptText & "}" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "Write-Host ""Account SID: $($sidstr)"" -ForegroundColor DarkCyan" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "$tmp = [System.IO.Path]::GetTempFileName()" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "Write-Host ""Export current Local Security Policy"" -ForegroundColor DarkCyan" & vbNewLine
            ' secedit writes the whole current policy to a temp file, so the accounts that already
            ' hold the right can be read back.
            scriptText = scriptText & "secedit.exe /export /cfg ""$($tmp)"" " & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "$c = Get-Content -Path $tmp " & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "$currentSetting = """" " & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "foreach($s in $c) {" & vbNewLine
            scriptText = scriptText & vbTab & "if( $s -like ""SeServiceLogonRight*"") {" & vbNewLine
            ' An exported line looks like "SeServiceLogonRight = *S1,*S2"; splitting on "=" and
            ' trimming the second part leaves only the comma-separated list.
            scriptText = scriptText & vbTab & vbTab & "$x = $s.split(""="",[System.StringSplitOptions]::RemoveEmptyEntries)" & vbNewLine
            scriptText = scriptText & vbTab & vbTab & "$currentSetting = $x[1].Trim()" & vbNewLine
            scriptText = scriptText & vbTab & "}" & vbNewLine
            scriptText = scriptText & "}" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            ' -notlike with wildcards on both sides acts as a containment test, so an account
            ' already in the list skips straight to the no-action message.
            scriptText = scriptText & "if( $currentSetting -notlike ""*$($sidstr)*"" ) {" & vbNewLine
            scriptText = scriptText & vbTab & "Write-Host ""Modify Setting """"Logon as a Service"""""" -ForegroundColor DarkCyan" & vbNewLine
            scriptText = scriptText & vbTab & "" & vbNewLine
            scriptText = scriptText & vbTab & "if( [string]::IsNullOrEmpty($currentSetting) ) {" & vbNewLine
            scriptText = scriptText & vbTab & vbTab & "$currentSetting = ""*$($sidstr)""" & vbNewLine
            scriptText = scriptText & vbTab & "} else {" & vbNewLine
            ' The new SID goes first, with the "*" prefix secedit expects for SIDs: a current list
            ' "*A,*B" becomes "*NEW,*A,*B", so the existing holders keep the right.
            scriptText = scriptText & vbTab & vbTab & "$currentSetting = ""*$($sidstr),$($currentSetting)""" & vbNewLine
            scriptText = scriptText & vbTab & "}" & vbNewLine
            scriptText = scriptText & vbTab & "" & vbNewLine
            scriptText = scriptText & vbTab & "Write-Host ""$currentSetting""" & vbNewLine
            scriptText = scriptText & vbTab & "" & vbNewLine
            ' The here-string is an INF template holding only the Privilege Rights entry; the
            ' backticks stop PowerShell from expanding $CHICAGO$, while $($currentSetting) is
            ' still filled in.
            scriptText = scriptText & vbTab & "$outfile = @""" & vbNewLine
            scriptText = scriptText & "[Unicode]" & vbNewLine
            scriptText = scriptText & "Unicode=yes" & vbNewLine
            scriptText = scriptText & "[Version]" & vbNewLine
            scriptText = scriptText & "signature=""`$CHICAGO`$""" & vbNewLine
            scriptText = scriptText & "Revision=1" & vbNewLine
            scriptText = scriptText & "[Privilege Rights]" & vbNewLine
            scriptText = scriptText & "SeServiceLogonRight = $($currentSetting)" & vbNewLine
            scriptText = scriptText & """@" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & vbTab & "$tmp2 = [System.IO.Path]::GetTempFileName()" & vbNewLine
            scriptText = scriptText & vbTab & "" & vbNewLine
            scriptText = scriptText & vbTab & "" & vbNewLine
            scriptText = scriptText & vbTab & "Write-Host ""Import new settings to Local Security Policy"" -ForegroundColor DarkCyan" & vbNewLine
            ' The template is written as Unicode to match its Unicode=yes header.
            scriptText = scriptText & vbTab & "$outfile | Set-Content -Path $tmp2 -Encoding Unicode -Force" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & vbTab & "#notepad.exe $tmp2" & vbNewLine
            ' Moving into the temp folder makes the relative secedit.sdb database land there, and
            ' the finally block restores the location even if secedit throws.
            scriptText = scriptText & vbTab & "Push-Location (Split-Path $tmp2)" & vbNewLine
            scriptText = scriptText & vbTab & "" & vbNewLine
            scriptText = scriptText & vbTab & "try {" & vbNewLine
            ' /areas USER_RIGHTS limits the import to user rights, so other policy areas are left
            ' as they are.
            scriptText = scriptText & vbTab & vbTab & "secedit.exe /configure /db ""secedit.sdb"" /cfg ""$($tmp2)"" /areas USER_RIGHTS " & vbNewLine
            scriptText = scriptText & vbTab & vbTab & "#write-host ""secedit.exe /configure /db ""secedit.sdb"" /cfg ""$($tmp2)"" /areas USER_RIGHTS """ & vbNewLine
            scriptText = scriptText & vbTab & "} finally {" & vbTab & vbNewLine
            scriptText = scriptText & vbTab & vbTab & "Pop-Location" & vbNewLine
            scriptText = scriptText & vbTab & "}" & vbNewLine
            scriptText = scriptText & "} else {" & vbNewLine
            scriptText = scriptText & vbTab & "Write-Host ""NO ACTIONS REQUIRED! Account already in """"Logon as a Service"""""" -ForegroundColor DarkCyan" & vbNewLine
            scriptText = scriptText & "}" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            scriptText = scriptText & "Write-Host ""Done."" -ForegroundColor DarkCyan" & vbNewLine
            scriptText = scriptText & "" & vbNewLine
            AllowLogOnAsServiceText = scriptText
            ' The script goes into a temp subfolder of the program's folder, which must exist
            ' before WriteTextToFile can create the file.
            MakeMyTempFolder()
            Dim sScriptPath = gsAppPath & "\temp\AllowLAS.ps1"
            ' Once the script is saved, double quotes are stripped from the user name so it cannot
            ' end its quoted argument early; DOMAIN\svc gives -File "<app>\temp\AllowLAS.ps1"
            ' "DOMAIN\svc".
            If WriteTextToFile(scriptText, sScriptPath) Then
                ' The account name is passed as a literal argument to the script file, never as command text
                Dim sArguments = "-File " & DoubleQuoteMyPath(sScriptPath) & " """ & Replace(sUserName, """", "") & """"
                Dim sPowerShellPath As String = "C:\Windows\System32\WindowsPowerShell\v1.0\powershell.exe"
                ' Only the fixed Windows PowerShell path is tried; when it is missing, nothing
                ' runs and nothing is logged, yet the script text is still returned.
                If File.Exists(sPowerShellPath) Then RunThisElevated(sPowerShellPath, sArguments)
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "LogOnAsServiceText", ex.Message, Erl)
        End Try


    End Function


    ''' <summary>
    ''' Starts sPath through the shell with the runas verb, so Windows shows an elevation prompt. By
    ''' default the call blocks until the child exits; with bCloseMainForm the program stops at once
    ''' through End, which skips normal shutdown. A refused prompt or any other start failure is
    ''' caught and dropped, so callers get no sign of it.
    ''' </summary>
    Public Sub RunThisElevated(sPath As String, sArguments As String, Optional ByVal bCloseMainForm As Boolean = False, Optional ByVal bHide As Boolean = False)

        Try
            Dim processInfo As New ProcessStartInfo()
            processInfo.FileName = sPath
            processInfo.Arguments = sArguments
            ' Verbs such as runas take effect only when UseShellExecute is True.
            processInfo.UseShellExecute = True
            processInfo.WorkingDirectory = System.Environment.CurrentDirectory
            If bHide Then processInfo.WindowStyle = ProcessWindowStyle.Hidden
            processInfo.Verb = "runas" ' Required to request elevated execution

            ' Start the process
            Dim oProcess As Process = Process.Start(processInfo)

            ' Optionally wait for the process to complete
            If bCloseMainForm Then
                End
            Else
                oProcess.WaitForExit()
            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' CreateDirectory does nothing when the folder already exists; a failure here is dropped, and
    ''' the write that follows fails and logs it instead.
    ''' </summary>
    Private Sub MakeMyTempFolder()

        Try
            ' Create the directory if it does not exist
            Directory.CreateDirectory(gsAppPath & "\temp")
        Catch ex As Exception

        End Try

    End Sub
End Module
