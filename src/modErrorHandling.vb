''' <summary>
''' Formats one error entry with a timestamp, module and routine names, a line number and the
''' message, then echoes it to the debug output. It then appends the entry to ErrorLog.txt in the
''' program's folder, creating the file on first use. It returns True once the entry is written; any
''' failure gives False without raising, so callers inside their own Catch blocks cannot throw a
''' second time. Each entry ends with a dashed line and two blank lines.
''' </summary>
Module modErrorHandling
	Public Function WriteToErrorLog(ByVal sModuleName As String, sRoutine As String,
	 sText As String, Optional ERL As Long = 0) As Boolean
		Dim oStreamWriter As System.IO.StreamWriter
		Dim sFileName As String

		WriteToErrorLog = False

		Try

			Dim sErrorEntry As String = ""
			sErrorEntry = sErrorEntry & "Date/Time: " & Format(Now, "yyyy-MM-dd HH:mm:ss") & vbCrLf
			sErrorEntry = sErrorEntry & "Module Name: " & sModuleName & vbCrLf
			sErrorEntry = sErrorEntry & "Routine: " & sRoutine & vbCrLf
			sErrorEntry = sErrorEntry & "Line Number: " & ERL & vbCrLf
			sErrorEntry = sErrorEntry & "Message: " & sText & vbCrLf
			sErrorEntry = sErrorEntry & "----------------------------------------------" & vbCrLf & vbCrLf

			Debug.Print(sErrorEntry)

			sFileName = My.Application.Info.DirectoryPath & "\ErrorLog.txt"

			Dim oFile As System.IO.FileInfo
			oFile = New System.IO.FileInfo(sFileName)
			If oFile.Exists Then
				'open the existing file for appending
				oStreamWriter = System.IO.File.AppendText(sFileName)
			Else
				'create a new file
				oStreamWriter = System.IO.File.CreateText(sFileName)
			End If

			oStreamWriter.Write(sErrorEntry & vbCrLf)
			oStreamWriter.Flush()
			oStreamWriter.Close()
			oStreamWriter = Nothing
			WriteToErrorLog = True
		Catch ex As Exception
			WriteToErrorLog = False
		End Try

	End Function
End Module
