' Records processes in the Jet database through the shared connection db. AddProcessToBeKilled
' inserts a Process_Struc into tblToKill, and AddLogEntry inserts one with its kill result into
' tblLog. Both run a parameterised INSERT, then reuse the same command in GetIdFromCommand to read
' the new identity back into the structure's ID, which is why the structure is passed ByRef.
' Neither method opens the connection or creates tables, so db must already be open and
' VerifyDatabase must already have run.
Imports System.Data.OleDb

Module modDataInAndOut
    Private msModuleName As String = "modDataInAndOut"
#Region "Process Table"
    ''' <summary>
    ''' One row's data. The inserts send only the text fields (Kill_Result only for the log) and
    ''' write ID back. The date fields are not sent, so the table defaults fill Date_Created and
    ''' Date_Killed.
    ''' </summary>
    Public Structure Process_Struc
        Dim ID As Long
        Dim Process_ID As String
        Dim Session_ID As String
        Dim User_Name As String
        Dim Process_Name As String
        Dim Title As String
        Dim Date_Modified As DateTime
        Dim Date_Killed As DateTime
        Dim Kill_Result As String
    End Structure

    ''' <summary>
    ''' Returns True only when the insert ran and the identity read afterwards is above zero. Any
    ''' exception is logged and gives False.
    ''' </summary>
    Public Function AddProcessToBeKilled(ByRef MyStructure As Process_Struc) As Boolean
        Dim bResults As Boolean = False          'Detail Declarations
        Dim myCommand As New OleDbCommand

        Try
            Dim bAdd As Boolean = True
            Dim sSQL As String = ""

            If bAdd Then
                'INSERT
                sSQL += " INSERT INTO tblToKill "
                sSQL += "  ([Process_ID], [Session_ID], [User_Name], [Process_Name], [Title] )"
                sSQL += " VALUES (@Process_ID, @Session_ID, @User_Name, @Process_Name, @Title) "
            End If

            'Execute Command Now
            myCommand = New OleDbCommand(sSQL, db)
            ' OleDb binds parameters by position, so these calls must stay in the same order as
            ' the placeholders in VALUES.
            myCommand.Parameters.AddWithValue("@Process_ID", MyStructure.Process_ID)
            myCommand.Parameters.AddWithValue("@Session_ID", MyStructure.Session_ID)
            myCommand.Parameters.AddWithValue("@User_Name", MyStructure.User_Name)
            myCommand.Parameters.AddWithValue("@Process_Name", MyStructure.Process_Name)
            myCommand.Parameters.AddWithValue("@Title", MyStructure.Title)
            myCommand.ExecuteNonQuery()
            'return current ID
            If bAdd Then MyStructure.ID = GetIdFromCommand(myCommand)
            If MyStructure.ID > 0 Then bResults = True

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "AddProcessToBeKilled", ex.Message, Erl)
            bResults = False
        Finally
            myCommand.Dispose()
            myCommand = Nothing
        End Try

        Return bResults
    End Function
    ''' <summary>
    ''' Same pattern as AddProcessToBeKilled, but it writes to tblLog and also stores Kill_Result.
    ''' Date_Created and Date_Killed are left out, so both take the table default of the current
    ''' time.
    ''' </summary>
    Public Function AddLogEntry(ByRef MyStructure As Process_Struc) As Boolean
        Dim bResults As Boolean = False          'Detail Declarations
        Dim myCommand As New OleDbCommand

        Try
            Dim bAdd As Boolean = True
            Dim sSQL As String = ""

            If bAdd Then
                'INSERT
                sSQL += " INSERT INTO tblLog "
                sSQL += "  ([Process_ID], [Session_ID], [User_Name], [Process_Name], [Title], [Kill_Result] )"
                sSQL += " VALUES (@Process_ID, @Session_ID, @User_Name, @Process_Name, @Title, @Kill_Result) "
            End If

            'Execute Command Now
            myCommand = New OleDbCommand(sSQL, db)
            ' These six calls must keep the placeholder order, because binding is positional.
            myCommand.Parameters.AddWithValue("@Process_ID", MyStructure.Process_ID)
            myCommand.Parameters.AddWithValue("@Session_ID", MyStructure.Session_ID)
            myCommand.Parameters.AddWithValue("@User_Name", MyStructure.User_Name)
            myCommand.Parameters.AddWithValue("@Process_Name", MyStructure.Process_Name)
            myCommand.Parameters.AddWithValue("@Title", MyStructure.Title)
            myCommand.Parameters.AddWithValue("@Kill_Result", MyStructure.Kill_Result)
            myCommand.ExecuteNonQuery()
            'return current ID
            If bAdd Then MyStructure.ID = GetIdFromCommand(myCommand)
            If MyStructure.ID > 0 Then bResults = True

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "AddProcessToBeKilled", ex.Message, Erl)
            bResults = False
        Finally
            myCommand.Dispose()
            myCommand = Nothing
        End Try

        Return bResults
    End Function
#End Region

End Module
