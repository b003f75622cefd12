' Holds the program's entry point and shared helpers used by the forms and other modules. Main
' runs three setup calls before any window starts, then picks the window from the command line.
' The helpers wrap Windows APIs and framework calls such as the Downloads folder lookup, the
' administrator check, folder permissions, process killing and file dialogs. Most of them catch
' their own errors, log them through WriteToErrorLog and return False, zero or an empty string.
' LoadFormPosition and SaveFormPosition share one set of per-user settings keyed by form name.
Imports System.IO
Imports System.Runtime.InteropServices

Module modProgram
    ''' <summary>
    ''' Module name used as the first field of error log entries raised here.
    ''' </summary>
    Private msModuleName As String = "modProgram"
    Public gbOkToClose As Boolean = False

    ''' <summary>
    ''' Creates and opens the database, brings its schema up to this version, then runs the
    ''' window the argument asks for: /settings, /log, or the Server window with none.
    ''' </summary>
    Public Sub Main()
        Try
            ' These calls run before any form is created; an exception in any of them jumps to the
            ' Catch, is logged, and no window opens.
            CreateDatabase()
            ConnectToDatabase(db)
            VerifyApplicationVersion()

            ' Command returns the text after the executable name; trimming and lowering lets "
            ' /Settings" match, while anything else, including two arguments together, opens
            ' frmServer.
            Select Case Command().Trim.ToLower
                Case "/settings"
                    ' Application.Run blocks until this form closes, after which Main returns and
                    ' the program ends.
                    Application.Run(New frmSettings)
                Case "/log"
                    Application.Run(New frmLog)
                Case Else
                    Application.Run(New frmServer)
            End Select
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "Main", ex.Message, Erl)
        End Try
    End Sub

    Public Function GetDownloadsFolder() As String
        GetDownloadsFolder = ""
        Dim pszPath As IntPtr
        Dim folderId As New Guid("{374DE290-123F-4565-9164-39C4925E467B}") ' FOLDERID_Downloads value
        ' A zero HRESULT means success; on failure the function returns the empty string set
        ' above.
        If SHGetKnownFolderPath(folderId, 0, IntPtr.Zero, pszPath) = 0 Then
            GetDownloadsFolder = Marshal.PtrToStringUni(pszPath)
            ' The shell allocates the path with the COM task allocator, so it must be freed with
            ' FreeCoTaskMem after the string is copied out.
            Marshal.FreeCoTaskMem(pszPath)

        End If
    End Function


    <DllImport("shell32.dll")>
    Private Function SHGetKnownFolderPath(<MarshalAs(UnmanagedType.LPStruct)> rfid As Guid, dwFlags As UInteger, hToken As IntPtr, ByRef pszPath As IntPtr) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.StdCall)>
    Public Function SetWindowPos(ByVal hWnd As IntPtr,
  ByVal hWndInsertAfter As IntPtr, ByVal X As Int32, ByVal Y As Int32, ByVal cx As Int32, ByVal cy As Int32, ByVal uFlags As Int32) As Boolean
    End Function

    ''' <summary>
    ''' The flags are combined with Or in uFlags; for example, 3 keeps both size and position, so
    ''' SetWindowPos changes only the z-order.
    ''' </summary>
    Public Const SWP_NOSIZE = 1 ' Don't change the size.
    Public Const SWP_NOMOVE = 2 ' Don't change the position.


    Public Function IAmElevated() As Boolean
        IAmElevated = False
        Try

            Dim identity = System.Security.Principal.WindowsIdentity.GetCurrent()
            Dim principal = New System.Security.Principal.WindowsPrincipal(identity)
            ' Under UAC, a filtered token does not report membership in Administrators, so this is
            ' True only in an elevated process or with UAC off; any error leaves False.
            IAmElevated = principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)

        Catch ex As Exception

        End Try
    End Function

    Public Function ConfirmDeletion(Optional ByVal sMessage As String = "Are you sure you want TypeOf delete?") As Boolean
        ConfirmDeletion = False

        Try
            If MsgBox(sMessage, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ConfirmDeletion = True
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ConfirmDeletion", ex.Message, Erl)
        End Try

    End Function

    ''' <summary>
    ''' Nothing and DBNull both give ValueIfNull; a value CType cannot turn into a String is logged
    ''' and gives "".
    ''' </summary>
    Public Function MakeBlankIfNull(ByVal oValue As Object, Optional ByVal ValueIfNull As Object = "") As String

        MakeBlankIfNull = ""

        Try

            If oValue Is Nothing Then
                MakeBlankIfNull = ValueIfNull
            ElseIf IsDBNull(oValue) Then
                MakeBlankIfNull = ValueIfNull
            Else
                ' CType follows Visual Basic conversion rules, so 12.5 gives "12.5" in the current
                ' culture's format and True gives "True"; an object with no conversion raises and
                ' is logged.
                MakeBlankIfNull = CType(oValue, String)
            End If


        Catch ex As Exception
            WriteToErrorLog(msModuleName, "MakeBlankIfNull", ex.Message, Erl)
        End Try

    End Function

    ''' <summary>
    ''' The twin of MakeBlankIfNull: Nothing, DBNull and blank give 0, anything else its number.
    ''' A value that is not a number is logged and also gives 0.
    ''' </summary>
    Public Function MakeZeroIfNull(ByVal oValue As Object, Optional ByVal ValueIfNull As Object = 0) As Double

        MakeZeroIfNull = 0

        Try
            ' Passing through MakeBlankIfNull turns Nothing and DBNull into an empty string, so
            ' the single blank test covers them along with whitespace-only text; "  " gives 0 and
            ' "42" gives 42.
            Dim sValue As String = MakeBlankIfNull(oValue)
            If sValue.Trim <> "" Then MakeZeroIfNull = CType(sValue, Double)
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "MakeZeroIfNull", ex.Message, Erl)
        End Try

    End Function

    ''' <summary>
    ''' Replaces whatever the file held with sText. A failure is logged and gives False.
    ''' </summary>
    Public Function WriteTextToFile(ByVal sText As String, ByVal sPath As String) As Boolean
        WriteTextToFile = False
        Try
            ' WriteAllText creates the file or truncates an existing one, writing UTF-8 without a
            ' byte order mark; a missing folder makes it throw.
            File.WriteAllText(sPath, sText)
            WriteTextToFile = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "WriteTextToFile", ex.Message, Erl)
        End Try
    End Function

    Public Function DoubleQuoteMyPath(ByVal sPath As String) As String
        ' C:\My App\x.ps1 becomes "C:\My App\x.ps1", so the space no longer splits the
        ' command-line argument.
        Return """" & sPath & """"
    End Function

    ''' <summary>
    ''' Adds an Allow Modify rule for sUser to the folder's existing ACL and writes it back. The
    ''' inheritance flags pass the rule to every subfolder and file, and PropagationFlags.None keeps
    ''' it on the folder itself as well. An unknown account, or no permission to change the ACL, is
    ''' logged and gives False.
    ''' </summary>
    Public Function SetFolderRights(sFolder As String, sUser As String) As Boolean
        SetFolderRights = False
        Try
            Dim dInfo As New DirectoryInfo(sFolder)
            Dim dSecurity As System.Security.AccessControl.DirectorySecurity = dInfo.GetAccessControl()
            dSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(sUser,
                                                                                           System.Security.AccessControl.FileSystemRights.Modify,
                                                                                           System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit,
                                                                                           System.Security.AccessControl.PropagationFlags.None,
                                                                                           System.Security.AccessControl.AccessControlType.Allow))
            dInfo.SetAccessControl(dSecurity)
            SetFolderRights = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetFolderRights", ex.Message, Erl)
        End Try
    End Function

    Public Function KillMyProcess(ByRef MyStructure As Process_Struc) As Boolean
        KillMyProcess = False
        Try
            ' The ID goes through MakeZeroIfNull, so a blank or null Process_ID becomes process 0.
            Dim aProc As Process = Process.GetProcessById(CInt(MakeZeroIfNull(MyStructure.Process_ID, "")))
            If aProc Is Nothing Then
                KillMyProcess = True
            Else

                aProc.Kill()
                MyStructure.Kill_Result = "Successful"
                KillMyProcess = True

            End If
        Catch ex As Exception
            ' A process that has already exited is recognized by the exception text and counts as
            ' success, with Kill_Result set so the caller, which passes the structure by
            ' reference, sees why.
            If ex.Message.Contains("not running") Then
                MyStructure.Kill_Result = "Not Running"
                KillMyProcess = True
            Else
                ' Any other failure, such as access denied, returns False with the raw message
                ' stored in Kill_Result and logged.
                MyStructure.Kill_Result = ex.Message
                WriteToErrorLog(msModuleName, "KillMyProcess", ex.Message, Erl)
            End If
        End Try

    End Function
    ''' <summary>
    ''' Shows an open-file dialog and writes the chosen path back through sFilePath, returning True
    ''' only on OK; on cancel the path is left as it was.
    ''' </summary>
    Public Function BrowseMyFile(ByRef sFilePath As String, Optional StartingDir As String = "") As Boolean

        BrowseMyFile = False

        Try

            Dim fdAnyFile As New OpenFileDialog()
            ' An existing file opens the dialog in its folder with the name preselected; a path
            ' that no longer exists leaves the dialog's own default folder. A Nothing path throws
            ' here and is logged.
            If sFilePath.Trim <> "" Then
                Dim fiTemp As New FileInfo(sFilePath)
                If fiTemp.Exists = True Then
                    fdAnyFile.InitialDirectory = fiTemp.Directory.ToString
                    fdAnyFile.FileName = fiTemp.Name

                End If
                fiTemp = Nothing
            Else
                ' With no path given, StartingDir is used if set, otherwise the user's desktop.
                If StartingDir <> "" Then
                    fdAnyFile.InitialDirectory = StartingDir
                Else
                    fdAnyFile.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                End If
                fdAnyFile.FileName = ""
            End If


            If fdAnyFile.ShowDialog() = DialogResult.OK Then
                sFilePath = fdAnyFile.FileName
                BrowseMyFile = True
            End If
            fdAnyFile = Nothing
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "BrowseMyFile", ex.Message, Erl)
        End Try

    End Function

    ''' <summary>
    ''' Applies the position saved by SaveFormPosition, read through GetSetting with defaults of 0,0
    ''' and the form's current size, and reports the final Left and Top through the ByRef arguments.
    ''' Size is applied only when bSetSize is True.
    ''' </summary>
    Public Function LoadFormPosition(MyForm As Form, Optional bSetSize As Boolean = False, Optional ByRef iLeft As Integer = 0, Optional ByRef iTop As Integer = 0) As Boolean
        LoadFormPosition = False
        Try
            Dim iTopSaved As Integer = GetSetting(My.Application.Info.AssemblyName, "FormPosition", MyForm.Name & "_Top", 0)
            Dim iLeftSaved As Integer = GetSetting(My.Application.Info.AssemblyName, "FormPosition", MyForm.Name & "_Left", 0)
            Dim iWidth As Integer = GetSetting(My.Application.Info.AssemblyName, "FormPosition", MyForm.Name & "_Width", MyForm.Width)
            Dim iHeight As Integer = GetSetting(My.Application.Info.AssemblyName, "FormPosition", MyForm.Name & "_Height", MyForm.Height)


            ' Only MDI children are checked against the primary screen's working area; other forms
            ' take the saved values unchanged.
            If MyForm.IsMdiChild Then
                ' Errors in this block are dropped, and the method still returns True with
                ' whatever position was reached.
                Try

                    Dim bOffScreen As Boolean = False
                    If iTopSaved < 0 Or iTopSaved > My.Computer.Screen.WorkingArea.Height Then bOffScreen = True
                    If iLeftSaved < 0 Or iLeftSaved > My.Computer.Screen.WorkingArea.Width Then bOffScreen = True
                    ' A window that would extend past the right or bottom edge also counts as off
                    ' screen, e.g. Left 1500 with Width 600 on a 1920-wide area.
                    If iWidth + iLeftSaved > My.Computer.Screen.WorkingArea.Width Then bOffScreen = True
                    If iHeight + iTopSaved > My.Computer.Screen.WorkingArea.Height Then bOffScreen = True

                    If bOffScreen Then
                        ' A saved size larger than the area puts the form at 0,0 and ignores
                        ' bSetSize; otherwise the form is centered.
                        If iWidth > My.Computer.Screen.WorkingArea.Width Or iHeight > My.Computer.Screen.WorkingArea.Height Then
                            MyForm.Top = 0
                            MyForm.Left = 0

                        Else
                            ' The division gives a Double and CType rounds half to even: with a
                            ' 1040-high area and Height 401, (1040-401)/2 = 319.5 becomes 320.
                            Dim iTopNew As Integer = CType((My.Computer.Screen.WorkingArea.Height - iHeight) / 2, Integer)
                            Dim iLeftNew As Integer = CType((My.Computer.Screen.WorkingArea.Width - iWidth) / 2, Integer)
                            MyForm.Top = iTopNew
                            MyForm.Left = iLeftNew
                            If bSetSize Then
                                MyForm.Width = iWidth
                                MyForm.Height = iHeight
                            End If
                        End If
                    Else
                        MyForm.Top = iTopSaved
                        MyForm.Left = iLeftSaved
                        If bSetSize Then
                            MyForm.Width = iWidth
                            MyForm.Height = iHeight
                        End If
                    End If

                Catch ex As Exception

                End Try


            Else
                MyForm.Top = iTopSaved
                MyForm.Left = iLeftSaved
                If bSetSize Then
                    MyForm.Width = iWidth
                    MyForm.Height = iHeight
                End If
            End If
            iLeft = MyForm.Left
            iTop = MyForm.Top
            LoadFormPosition = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SaveFormPosition", ex.Message, Erl)

        End Try


    End Function

    ''' <summary>
    ''' Stores the four values as strings in the per-user Visual Basic settings area, section
    ''' FormPosition, under keys like frmLog_Top that LoadFormPosition reads back. Call it while the
    ''' form still has its final bounds, such as on closing.
    ''' </summary>
    Public Function SaveFormPosition(MyForm As Form) As Boolean
        SaveFormPosition = False
        Try
            SaveSetting(My.Application.Info.AssemblyName, "FormPosition", MyForm.Name & "_Top", MyForm.Top)
            SaveSetting(My.Application.Info.AssemblyName, "FormPosition", MyForm.Name & "_Left", MyForm.Left)
            SaveSetting(My.Application.Info.AssemblyName, "FormPosition", MyForm.Name & "_Width", MyForm.Width)
            SaveSetting(My.Application.Info.AssemblyName, "FormPosition", MyForm.Name & "_Height", MyForm.Height)
            SaveFormPosition = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SaveFormPosition", ex.Message, Erl)

        End Try


    End Function

End Module
