' Creates, opens and upgrades the program's Jet database file, and supplies helpers for building
' SQL around it. The shared connection db is opened by ConnectToDatabase, and the other routines
' run their commands on it unless given another connection. VerifyApplicationVersion compares the
' stored version with the running assembly's. On a mismatch, VerifyDatabase creates the file and
' then tries every table and column, relying on the create and alter helpers to swallow errors for
' ones that already exist. RecordMyApplicationVersion then stores the new version.
Option Explicit On
Imports System.Data.OleDb
Imports System.IO

Public Module modDatabases
    ''' <summary>
    ''' Shared connection used by these routines and by the inserts in modDataInAndOut. It must be
    ''' open before commands run on it.
    ''' </summary>
    Public db As OleDbConnection

    Private msModuleName As String = "modDatabases"

    ''' <summary>
    ''' The file sits in the machine-wide application data folder, in a subfolder named after the
    ''' assembly. CreateDatabase creates gsDatabaseFolder, so that folder must stay the parent of
    ''' this path.
    ''' </summary>
    Public gsDatabasePath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.AssemblyName & "\data.db"
    Public gsDatabaseFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.AssemblyName

    ''' <summary>
    ''' Column types accepted by AddColumnToTable and RenameFieldInTable. DataTypeName turns each
    ''' one into its DDL keyword.
    ''' </summary>
    Public Enum AccessDataType_e
        AUTONUMBER_e = 0
        BYTE_e = 1
        CURRENCY_e = 2
        DATETIME_e = 3
        INTEGER_e = 4
        LONG_e = 5
        MEMO_e = 6
        SINGLE_e = 7
        TEXT_e = 8
        YESNO_e = 9
    End Enum

    ''' <summary>
    ''' Can run against an existing database. CreateAccessTable and AddColumnToTable catch their own
    ''' errors, so existing tables and columns fail quietly and only missing ones are added. The
    ''' True result only means the sequence reached its end.
    ''' </summary>
    Public Function VerifyDatabase() As Boolean
        Dim bResults As Boolean = False

        Try
            'Is there a database?
            CreateDatabase

            Dim sTableName As String = ""

            '----------------------------------------------------------------------------------------
            'Table tblToKill
            '----------------------------------------------------------------------------------------
            sTableName = "tblToKill"
            ' CreateAccessTable must come first for each table: it opens the connection if needed
            ' and adds the ID key, while AddColumnToTable assumes the connection is open.
            CreateAccessTable(sTableName)
            ' Worked example: this sends "ALTER TABLE tblToKill ADD COLUMN Process_ID TEXT (20)".
            ' The last argument is appended raw after the type keyword.
            AddColumnToTable(sTableName, "Process_ID", AccessDataType_e.TEXT_e, "(20)")
            AddColumnToTable(sTableName, "Session_ID", AccessDataType_e.TEXT_e, "(10)")
            AddColumnToTable(sTableName, "User_Name", AccessDataType_e.TEXT_e, "(100)")
            AddColumnToTable(sTableName, "Process_Name", AccessDataType_e.TEXT_e, "(150)")
            AddColumnToTable(sTableName, "Title", AccessDataType_e.TEXT_e, "(250)")
            ' The default fills Date_Created on every insert, so the insert routines never pass
            ' it.
            AddColumnToTable(sTableName, "Date_Created", AccessDataType_e.DATETIME_e, "DEFAULT NOW() NOT NULL")

            '----------------------------------------------------------------------------------------
            'Table tblLog
            '----------------------------------------------------------------------------------------
            sTableName = "tblLog"
            CreateAccessTable(sTableName)
            AddColumnToTable(sTableName, "Process_ID", AccessDataType_e.TEXT_e, "(20)")
            AddColumnToTable(sTableName, "Session_ID", AccessDataType_e.TEXT_e, "(10)")
            AddColumnToTable(sTableName, "User_Name", AccessDataType_e.TEXT_e, "(100)")
            AddColumnToTable(sTableName, "Process_Name", AccessDataType_e.TEXT_e, "(150)")
            AddColumnToTable(sTableName, "Title", AccessDataType_e.TEXT_e, "(250)")
            AddColumnToTable(sTableName, "Kill_Result", AccessDataType_e.TEXT_e, "(255)")
            AddColumnToTable(sTableName, "Date_Created", AccessDataType_e.DATETIME_e, "DEFAULT NOW() NOT NULL")
            AddColumnToTable(sTableName, "Date_Killed", AccessDataType_e.DATETIME_e, "DEFAULT NOW() NOT NULL")

            '----------------------------------------------------------------------------------------
            'Table tblVersion
            '----------------------------------------------------------------------------------------
            sTableName = "tblVersion"
            CreateAccessTable(sTableName)
            AddColumnToTable(sTableName, "MyVersion", AccessDataType_e.TEXT_e, "(50)")

            bResults = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "VerifyDatabase", ex.Message, Erl)
        End Try
        Return bResults
    End Function
    ''' <summary>
    ''' Adds NewFieldName, copies every row's value across, then drops OldFieldName; this order
    ''' keeps the data until the old column goes. The three statements run separately with no
    ''' transaction, so a failure part way leaves the earlier steps applied. Errors reach only
    ''' Debug.Print, and the result is a boxed Boolean.
    ''' </summary>
    Public Function RenameFieldInTable(ByVal TableName As String,
                            ByVal OldFieldName As String,
                            ByVal NewFieldName As String,
                            ByVal MyDataType As AccessDataType_e,
                            Optional ByVal sExtra As String = "") As Object
        Dim bResults As Boolean = False
        Try
            'Add New Column
            Using myCommand As New OleDbCommand
                myCommand.Connection = db
                myCommand.CommandText = "ALTER TABLE [" & TableName & "]" & " ADD COLUMN " & NewFieldName & " " & DataTypeName(MyDataType) & " " & sExtra
                myCommand.ExecuteNonQuery()
                'Execute Update Column Information
                myCommand.CommandText = "UPDATE [" & TableName & "]" & " SET [" & TableName & "].[" & NewFieldName & "] = [" & TableName & "].[" & OldFieldName & "]"
                myCommand.ExecuteNonQuery()
                'Drop Old Column
                myCommand.CommandText = "ALTER TABLE [" & TableName & "]" & " DROP COLUMN [" & OldFieldName & "]"
                myCommand.ExecuteNonQuery()
                bResults = True
            End Using
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return bResults
    End Function
    ''' <summary>
    ''' AUTONUMBER_e maps to "COUNTER PRIMARY KEY", so a column added with it also becomes the key.
    ''' A value outside the enum returns an empty string.
    ''' </summary>
    Public Function DataTypeName(ByVal MyType As AccessDataType_e) As String
        Dim sTypeString As String = ""
        Try
            Select Case MyType
                Case AccessDataType_e.AUTONUMBER_e
                    sTypeString = "COUNTER PRIMARY KEY"
                Case AccessDataType_e.BYTE_e
                    sTypeString = "BYTE"
                Case AccessDataType_e.CURRENCY_e
                    sTypeString = "CURRENCY"
                Case AccessDataType_e.DATETIME_e
                    sTypeString = "DATETIME"
                Case AccessDataType_e.INTEGER_e
                    sTypeString = "INTEGER"
                Case AccessDataType_e.LONG_e
                    sTypeString = "LONG"
                Case AccessDataType_e.MEMO_e
                    sTypeString = "MEMO"
                Case AccessDataType_e.SINGLE_e
                    sTypeString = "SINGLE"
                Case AccessDataType_e.TEXT_e
                    sTypeString = "TEXT"
                Case AccessDataType_e.YESNO_e
                    sTypeString = "YESNO"
            End Select
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DataTypeName", ex.Message, Erl)
        End Try
        Return sTypeString
    End Function
    ''' <summary>
    ''' Builds readable SQL by replacing each parameter name in CommandText with its value text; the
    ''' result is returned, not executed. Values go through ObjectToDatabase with DoubleQuoteStrings
    ''' set, so numbers stay as they are, and text is wrapped in double quotes with single quotes
    ''' doubled.
    ''' </summary>
    Public Function ReturnFullSQLFromCommand(ByVal MyCommand As OleDbCommand) As String
        Dim sResults As String = ""

        Try
            Dim sSQL As String = MyCommand.CommandText
            Dim sValue As String = ""

            For Each Parameter As OleDbParameter In MyCommand.Parameters
                sValue = MakeBlankIfNull(Parameter.Value)
                If Parameter.Value Is Nothing Then
                    sValue = "''"
                Else
                    If IsNumeric(Parameter.Value) Then
                    Else
                        If Parameter.Value.ToString = "" Then sValue = "''"
                    End If
                End If
                sSQL = sSQL.Replace(Parameter.ParameterName, ObjectToDatabase(sValue, False, True, False))
            Next
            ' Collapses each pair of double quotes in the finished text into one.
            sResults = sSQL.Replace("""""", """")
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ReturnFullSQLFromCommand", ex.Message, Erl)
        End Try

        Return sResults
    End Function
    ''' <summary>
    ''' Checks run in this order: Nothing or empty text gives the blank form; numbers are returned
    ''' unchanged; anything IsDate accepts becomes "yyyy-MM-dd HH:mm:ss"; other text has single
    ''' quotes doubled and is optionally wrapped. Example: O'Neil with AddSingleQuotesIfString gives
    ''' 'O''Neil', and with only DoubleQuoteStrings gives "O''Neil". AddSingleQuotesIfString wins
    ''' when both flags are set.
    ''' </summary>
    Public Function ObjectToDatabase(ByVal oValue As Object, _
                                Optional ByVal AddSingleQuotesIfString As Boolean = False, _
                                Optional DoubleQuoteStrings As Boolean = False, _
                                Optional ByVal DoubleQuoteBlanks As Boolean = False) As Object
        Dim oResults As Object = Nothing

        Try
            If oValue Is Nothing Then
                If DoubleQuoteBlanks Then
                    oResults = """"""""
                Else
                    oResults = ""
                End If
            Else
                ' The numeric test comes before the date test, so a numeric string stays a number
                ' and is not read as a date.
                If IsNumeric(oValue) Then
                    oResults = oValue
                Else
                    If oValue.ToString = "" Then
                        If DoubleQuoteBlanks Then
                            oResults = """"""""
                        Else
                            oResults = ""
                        End If
                    Else
                        If IsDate(oValue) Then
                            oResults = Format(CDate(oValue), "yyyy-MM-dd HH:mm:ss")
                        Else
                            If AddSingleQuotesIfString Then
                                oResults = "'" & oValue.ToString.Replace("'", "''") & "'"
                            Else
                                If DoubleQuoteStrings Then
                                    oResults = """" & oValue.ToString.Replace("'", "''") & """"
                                Else
                                    oResults = oValue.ToString.Replace("'", "''")
                                End If
                            End If

                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "AddSingleQuotesIfString", ex.Message, Erl)
        End Try

        Return oResults
    End Function
    ''' <summary>
    ''' Blank text, or text that trims to exactly NULL (case-sensitive), becomes DBNull.Value; any
    ''' other string is returned untrimmed. A Nothing argument makes Trim throw, and the catch
    ''' leaves the initial DBNull.Value.
    ''' </summary>
    Public Function StringToDB(ByVal sString As String) As Object
        Dim oResults As Object = DBNull.Value

        Try

            If sString.Trim = "" Or sString.Trim = "NULL" Then
                oResults = DBNull.Value
            Else
                oResults = sString
            End If

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try


        Return oResults

    End Function
    ''' <summary>
    ''' Returns a Date for anything IsDate accepts and DBNull.Value otherwise, so the result can go
    ''' straight into a parameter.
    ''' </summary>
    Public Function DateToDB(ByVal oDate As Object) As Object
        Dim oResults As Object = DBNull.Value

        Try

            If IsDate(oDate) Then
                oResults = CDate(oDate)
            Else
                oResults = DBNull.Value
            End If

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try


        Return oResults

    End Function
    ''' <summary>
    ''' Creates the connection object when the reference is Nothing, which is why it is ByRef. An
    ''' already open connection returns True at once, ignoring the path. Otherwise it opens the
    ''' given file, or gsDatabasePath, through the Jet OLE DB provider; a missing file gives False
    ''' with no exception.
    ''' </summary>
    Public Function ConnectToDatabase(ByRef MyDB As OleDbConnection, Optional ByVal MyDatabasePath As String = "") As Boolean
        Dim bResults As Boolean = False

        Try

            'Is it already open?
            If MyDB Is Nothing Then MyDB = New OleDbConnection
            If MyDB.State = ConnectionState.Open Then
                bResults = True
                Exit Try
            End If

            'Then use the internal path
            If MyDatabasePath = "" Then MyDatabasePath = gsDatabasePath

            'is there a database?
            If File.Exists(MyDatabasePath) = True Then
                MyDB.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyDatabasePath
                MyDB.Open()
                bResults = True
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ConnectToDatabase", ex.Message, Erl)
        End Try

        Return bResults
    End Function

    ''' <summary>
    ''' Blank input becomes the bare word NULL. Anything else is trimmed, has its single quotes
    ''' doubled and by default is wrapped in single quotes. Example: " O'Hara " gives 'O''Hara'.
    ''' Input whose text is NULL also stays bare, and a Nothing argument throws inside Try, which
    ''' returns DBNull.Value.
    ''' </summary>
    Public Function FormToDatabase(ByVal oValueToPass As Object, Optional ByVal bEncloseInSingleQuotes As Boolean = True) As Object
        Dim oSingleQuote As Object = DBNull.Value

        Try

            If oValueToPass.ToString.Trim = "" Then
                oSingleQuote = "NULL"
            Else
                oSingleQuote = oValueToPass.ToString.Replace("'", "''").Trim
            End If
            If oSingleQuote = "NULL" Then
            Else
                If bEncloseInSingleQuotes Then
                    oSingleQuote = "'" & oSingleQuote & "'"
                End If
            End If


        Catch ex As Exception
            WriteToErrorLog(msModuleName, "FormToDatabase", ex.Message, Erl)
        End Try

        Return oSingleQuote
    End Function

    ''' <summary>
    ''' ID is concatenated unquoted, so a text key needs its quotes from the caller; FormToDatabase
    ''' gives that form. Returns True once the statement runs, whether or not any row matched.
    ''' </summary>
    Public Function DeleteMyRow(ByVal sTableName As String, ByVal ID As String, Optional ByVal IdFieldName As String = "ID") As Boolean
        Dim myCommand As New OleDbCommand
        Dim sSQL As String = ""
        Dim bResults As Boolean = False

        Try

            sSQL = ""
            sSQL = sSQL & " Delete * From " & sTableName & "  "
            sSQL = sSQL & " WHERE " & IdFieldName & " = " & ID & "  "

            myCommand = New OleDbCommand(sSQL, db)
            myCommand.ExecuteNonQuery()

            bResults = True


        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DeleteMyRow", ex.Message, Erl)
        Finally
            myCommand.Dispose()
            myCommand = Nothing
        End Try


        Return bResults
    End Function
    ''' <summary>
    ''' Returns True at once when tblVersion holds the running assembly version. Otherwise it
    ''' updates the schema and stores the version, and RecordMyApplicationVersion decides the
    ''' result. A missing tblVersion makes GetApplicationVersion return an empty string, so this
    ''' path also creates that table.
    ''' </summary>
    Public Function VerifyApplicationVersion() As Boolean
        Dim bResults As Boolean = False          'Detail Declarations


        Try

            If My.Application.Info.Version.ToString = GetApplicationVersion Then
                'database is current
                bResults = True
                Exit Try
            End If

            'Verify Database
            VerifyDatabase()
            'add missing version information
            If RecordMyApplicationVersion() Then bResults = True


        Catch ex As Exception
            WriteToErrorLog(msModuleName, "VerifyApplicationVersion", ex.Message, Erl)
        End Try

        Return bResults
    End Function
    ''' <summary>
    ''' Reads every row. Each pass overwrites ID and the version, so with several rows the last one
    ''' read wins. ID is ByRef to hand the row key to RecordMyApplicationVersion. Errors such as a
    ''' missing table are logged and give an empty string.
    ''' </summary>
    Public Function GetApplicationVersion(Optional ByRef ID As Long = 0) As String
        Dim sResults As String = ""          'Detail Declarations
        Dim myCommand As New OleDbCommand
        Dim myDataReader As OleDbDataReader = Nothing

        Try

            Dim sSQL As String = ""
            sSQL += " SELECT * "
            sSQL += " FROM tblVersion  "

            myCommand = New OleDbCommand(sSQL, db)
            myDataReader = myCommand.ExecuteReader

            If myDataReader.HasRows Then
                Do While myDataReader.Read
                    ID = MakeZeroIfNull(myDataReader("ID").ToString, "")
                    sResults = MakeBlankIfNull(myDataReader("MyVersion").ToString, "")
                Loop
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "GetApplicationVersion", ex.Message, Erl)
        Finally
            myCommand.Dispose()
            myCommand = Nothing
            If myDataReader IsNot Nothing Then myDataReader.Close()
            myDataReader = Nothing
        End Try

        Return sResults

    End Function
    ''' <summary>
    ''' Inserts a row when no version is stored; otherwise it updates the row whose ID
    ''' GetApplicationVersion returned. After an insert, success needs a positive identity. After an
    ''' update, the existing positive ID gives True as soon as the statement runs.
    ''' </summary>
    Public Function RecordMyApplicationVersion() As Boolean
        Dim bResults As Boolean = Nothing          'Detail Declarations
        Dim myCommand As New OleDbCommand

        Try
            'Get Original Version ID
            Dim MyVersionID As Long = 0

            Dim bAdd As Boolean = (GetApplicationVersion(MyVersionID) = "")
            Dim sSQL As String = ""

            If bAdd Then
                'INSERT
                sSQL += " INSERT INTO tblVersion "
                sSQL += "  ([MyVersion] )"
                sSQL += " VALUES (@MyVersion) "
            Else
                'UPDATE
                sSQL += " UPDATE tblVersion SET "
                sSQL += " [MyVersion] = @MyVersion "
                sSQL += " WHERE [ID]  =  " & MyVersionID & "  "
            End If

            'Execute Command Now
            myCommand = New OleDbCommand(sSQL, db)
            myCommand.Parameters.AddWithValue("@MyVersion", My.Application.Info.Version.ToString)
            myCommand.ExecuteNonQuery()

            If bAdd Then MyVersionID = GetIdFromCommand(myCommand)
            If MyVersionID > 0 Then bResults = True

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SaveMyCompany", ex.Message, Erl)
            bResults = False
        Finally
            myCommand.Dispose()
            myCommand = Nothing
        End Try

        Return bResults
    End Function
    Public Function GetIdFromCommand(ByRef MyCommand As Object) As Long
        Dim lResults As Long = 0
        Try

            MyCommand.CommandText = "Select @@Identity"

            lResults = MakeZeroIfNull(MyCommand.ExecuteScalar, "")

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

        Return lResults

    End Function
    ''' <summary>
    ''' Creates a table holding only an autonumber primary key named ID; AddColumnToTable adds the
    ''' other columns afterwards. For an existing table the CREATE fails, the error goes to
    ''' Debug.Print and False is returned, which lets VerifyDatabase run again.
    ''' </summary>
    Public Function CreateAccessTable(ByVal sTableName As String, Optional ByVal MyDatabase As OleDbConnection = Nothing) As Boolean
        Dim bResults As Boolean = False          'Detail Declarations

        Try

            If MyDatabase Is Nothing Then MyDatabase = db

            If ConnectToDatabase(MyDatabase) Then
                Using cmd As New OleDbCommand
                    cmd.Connection = MyDatabase
                    Dim sSQL As String = ""
                    sSQL = sSQL & " CREATE TABLE " & sTableName & " "
                    sSQL = sSQL & " ( "
                    sSQL = sSQL & " ID COUNTER PRIMARY KEY "
                    sSQL = sSQL & " ) "

                    cmd.CommandText = sSQL
                    cmd.ExecuteNonQuery()
                    bResults = True
                End Using

            End If

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

        Return bResults
    End Function
    ''' <summary>
    ''' sExtra is appended raw, so it can carry a size such as (50) or a clause such as DEFAULT
    ''' NOW() NOT NULL. The connection is not opened here, so it must already be open. A column that
    ''' already exists makes the statement fail; the error is only printed and False is returned.
    ''' </summary>
    Public Function AddColumnToTable(ByVal sTable As String, _
                            ByVal sFieldName As String, _
                            ByVal DataType As AccessDataType_e, _
                            Optional ByVal sExtra As String = "", _
                            Optional ByVal MyDatabase As OleDbConnection = Nothing) As Boolean
        Dim bResults As Boolean = False

        Try

            If MyDatabase Is Nothing Then MyDatabase = db

            Using cmd As New OleDbCommand
                cmd.Connection = MyDatabase
                Dim sSQL As String = ""
                sSQL = sSQL & " ALTER TABLE " & sTable & " ADD COLUMN " & sFieldName & " " & DataTypeName(DataType) & " " & sExtra
                cmd.CommandText = sSQL
                cmd.ExecuteNonQuery()
                bResults = True
            End Using

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

        Return bResults
    End Function
    ''' <summary>
    ''' ON DELETE CASCADE and ON UPDATE CASCADE are added only when their flags are set. All names
    ''' go in unbracketed, so each must be a valid bare identifier.
    ''' </summary>
    Public Function AddRelationshipToDatabase(ByVal ForeignTable As String,
                                              ByVal ReferenceTable As String,
                                              ByVal sRelationshipName As String,
                                              ByVal ForeignKeyField As String,
                                              ByVal ReferenceField As String,
                                              Optional ByVal CascadeDelete As Boolean = False,
                                              Optional ByVal CascadeUpdate As Boolean = False,
                                              Optional ByVal MyDatabase As OleDbConnection = Nothing) As Boolean

        'ALTER TABLE ForeignTable

        'ADD CONSTRAINT CONSTRAINTNAME
        'FOREIGN KEY ("KeyFieldName") REFERENCES ReferenceTable ("FieldName")

        'ON DELETE CASCADE
        'ON UPDATE CASCADE;
        Dim bResults As Boolean = False

        Try

            If MyDatabase Is Nothing Then MyDatabase = db

            If ConnectToDatabase(MyDatabase) Then
                Using cmd As New OleDbCommand
                    cmd.Connection = MyDatabase
                    Dim sSQL As String = ""
                    sSQL = sSQL & " ALTER TABLE " & ForeignTable & " "
                    sSQL = sSQL & " ADD CONSTRAINT " & sRelationshipName & " "
                    sSQL = sSQL & " FOREIGN KEY (" & ForeignKeyField & ") REFERENCES " & ReferenceTable & " (" & ReferenceField & ") "
                    If CascadeDelete Then sSQL = sSQL & " ON DELETE CASCADE "
                    If CascadeUpdate Then sSQL = sSQL & " ON UPDATE CASCADE "

                    sSQL = sSQL & ";"
                    cmd.CommandText = sSQL
                    cmd.ExecuteNonQuery()
                    bResults = True
                End Using

            End If


        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

        Return bResults
    End Function
    ''' <summary>
    ''' Example: bUnique True, table tblLog, field Process_ID and index idxProc give "CREATE UNIQUE
    ''' INDEX idxProc ON tblLog (Process_ID)". With bUnique False the keyword is simply left out.
    ''' </summary>
    Private Function AddIndexToTable(ByVal sTable As String, _
                                     ByVal sFieldName As String, _
                                     ByVal bUnique As Boolean, _
                                     ByVal sIndexName As String, _
                                     Optional ByVal MyDatabase As OleDbConnection = Nothing) As Boolean
        Dim bResults As Boolean = False

        Try
            If MyDatabase Is Nothing Then MyDatabase = db

            If ConnectToDatabase(MyDatabase) Then
                Using cmd As New OleDbCommand
                    cmd.Connection = MyDatabase
                    Dim sSQL As String = ""
                    sSQL = sSQL & " CREATE " & IIf(bUnique, "UNIQUE", "") & " INDEX " & sIndexName & " ON " & sTable & " (" & sFieldName & ") "
                    sSQL = sSQL & "  "
                    cmd.CommandText = sSQL
                    cmd.ExecuteNonQuery()
                    bResults = True
                End Using

            End If


        Catch ex As Exception
            WriteToErrorLog(msModuleName, "AddIndexToTable", ex.Message, Erl)
        End Try

        Return bResults
    End Function
    ''' <summary>
    ''' Creates the data folder if it is missing, then creates an empty database file through an
    ''' ADOX Catalog only when gsDatabasePath does not exist. An existing file returns True without
    ''' any check of its contents; VerifyDatabase adds the tables later.
    ''' </summary>
    Public Function CreateDatabase() As Boolean
        Dim bResults As Boolean = False

        Try
            'Create The Directory
            If Directory.Exists(gsDatabaseFolder) = True Then
            Else
                Directory.CreateDirectory(gsDatabaseFolder)
            End If

            If File.Exists(gsDatabasePath) Then
                bResults = True
            Else
                Dim catDB As New ADOX.Catalog
                catDB.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gsDatabasePath _
                & ";Jet OLEDB:Engine Type=5")
                catDB = Nothing

                bResults = True
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CreateDatabase", ex.Message, Erl)
        End Try

        Return bResults
    End Function
End Module
