' Reads and writes INI-style settings through the Windows profile-string functions, with file
' paths built from the program's folder when the module is first used. WriteIni and ReadIni fall
' back to gsIniFilePath when no file is given, so the other paths must be passed in explicitly.
' ReadIni hands the API a fixed-size buffer and cuts the result to the length the API reports.
Imports System.Runtime.InteropServices
Module modINI
    Public gsAppPath As String = My.Application.Info.DirectoryPath
    Public gsServiceIniFilePath As String = gsAppPath & "\MyService.ini"
    ''' <summary>
    ''' Spaces are dropped from the assembly name, so an assembly named "Report Tool" uses
    ''' ReportTool_Settings.ini beside the executable.
    ''' </summary>
    Public gsIniFilePath As String = gsAppPath & "\" &
     My.Application.Info.AssemblyName.Replace(" ", "") &
     "_Settings.ini"
    Public gsSecurityFile As String = gsAppPath & "\def.sec"

    <DllImport("kernel32", EntryPoint:="WritePrivateProfileStringW",
      ExactSpelling:=True, SetLastError:=True,
      CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)>
    Private Function WritePrivateProfileString(
      <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String,
      <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpKeyName As String,
      <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpString As String,
      <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer
    End Function

    <DllImport("kernel32", EntryPoint:="GetPrivateProfileStringW",
      ExactSpelling:=True, SetLastError:=True,
      CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)>
    Private Function GetPrivateProfileString(
       <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String,
       <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpKeyName As String,
       <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpDefault As String,
       <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpReturnedString As String,
       ByVal nSize As Integer,
       <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer
    End Function

    Public Sub WriteIni(ByVal Section As String, ByVal ParamName As String, ByVal ParamVal As String, Optional ByVal FilePath As String = "")
        If FilePath = "" Then FilePath = gsIniFilePath

        WritePrivateProfileString(Section, ParamName, ParamVal, FilePath)
    End Sub

    Public Function ReadIni(Section As String, ParamName As String, ByVal ParamDefault As String, Optional ByVal FilePath As String = "") As String
        If FilePath = "" Then FilePath = gsIniFilePath
        Dim ParamVal As String
        ' The API fills this buffer in place through the by-reference string; a value longer than
        ' 1023 characters comes back cut short, because one character is kept for the terminating
        ' null.
        ParamVal = Space(1024)
        Dim retVal As Integer
        Dim iParamValLen As Integer

        iParamValLen = Len(ParamVal)

        retVal = GetPrivateProfileString(Section, ParamName, ParamDefault, ParamVal, iParamValLen, FilePath)
        ' retVal is the count of characters copied, so Left strips the unused spaces; a missing
        ' key or file yields ParamDefault, and an empty default yields an empty string.
        Return Left(ParamVal, retVal)

    End Function

End Module
