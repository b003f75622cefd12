''' <summary>
''' Runs the program's database calls against a new database per test, made by StartWithNewDatabase,
''' and reads results back through Scalar and Execute. It covers the start's schema and version row,
''' repairs by VerifyDatabase, the table and column helpers, and the helpers that turn values into
''' SQL text. Two tests drive frmServer and frmLog directly, ticking frmServer's timer by hand.
''' COUNT results come back as Long, so expected counts are Long literals; an Integer 0 would not
''' equal them.
''' </summary>
Public Class DatabaseTests

    <Fact>
    Public Sub StartCreatesTheTablesAndRecordsTheVersion()
        StartWithNewDatabase()

        Assert.True(File.Exists(gsDatabasePath))
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM tblToKill"))
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM tblLog"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM tblVersion"))
        Dim sVersion As String = GetApplicationVersion()
        Assert.NotEqual("", sVersion)
        ' The next start finds the version current and leaves the schema alone.
        Assert.True(VerifyApplicationVersion())
    End Sub

    <Fact>
    Public Sub AnOlderVersionIsUpdatedInItsRow()
        StartWithNewDatabase()
        ' Writing an older version string makes the next VerifyApplicationVersion treat the
        ' database as out of date.
        Execute("UPDATE tblVersion SET MyVersion = '0.0.0.1'")

        Assert.True(VerifyApplicationVersion())

        ' Still one row: the newer version replaces the old row rather than adding a second.
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM tblVersion"))
        Assert.NotEqual("0.0.0.1", GetApplicationVersion())
    End Sub

    <Fact>
    Public Sub TheServerWindowKillsEachRequestAndLogsIt()
        StartWithNewDatabase()
        ' An earlier round's log row, so tblLog's IDs run ahead of tblToKill's.
        Assert.True(AddLogEntry(New Process_Struc With {.Process_ID = "1", .Session_ID = "1", .User_Name = "", .Process_Name = "earlier", .Title = "", .Kill_Result = ""}))
        Dim oSleeps As New List(Of Process)
        For i As Integer = 1 To 2
            ' Each sleep would last 60 seconds, far beyond the 5-second wait below, so only a kill
            ' can end it in time.
            Dim oSleep As Process = Process.Start(New ProcessStartInfo("sleep", "60") With {.UseShellExecute = False})
            Dim typRequest As New Process_Struc With {.Process_ID = oSleep.Id.ToString, .Session_ID = "1", .User_Name = "tester", .Process_Name = "sleep", .Title = "to kill"}
            Assert.True(AddProcessToBeKilled(typRequest))
            oSleeps.Add(oSleep)
        Next

        Using frm As New frmServer
            frm.Show()
            Assert.Equal(2, frm.lstKill.Items.Count)
            ' Rows are listed in the order the requests were added, with the process ID in the
            ' second column.
            Assert.Equal(oSleeps(0).Id.ToString, frm.lstKill.Items(0).SubItems(1).Text)
            Assert.Equal("2", frm.lblListCount.Text)

            ' Each Tick runs one timer event by hand; after three, both processes must have exited
            ' and every request be removed.
            For i As Integer = 1 To 3
                Tick(frm.Timer1)
            Next

            For Each oSleep As Process In oSleeps
                Assert.True(oSleep.WaitForExit(5000))
            Next
            Assert.Equal(0, frm.lstKill.Items.Count)
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM tblToKill"))

            ' More ticks with nothing left to kill must add no log rows, which the count of 3
            ' below checks.
            For i As Integer = 1 To 3
                Tick(frm.Timer1)
            Next
        End Using
        For Each oSleep As Process In oSleeps
            ' Log rows are found by Process_ID, not ID, since the earlier log row shifts tblLog's
            ' IDs.
            Assert.Equal("Successful", Scalar("SELECT Kill_Result FROM tblLog WHERE Process_ID = '" & oSleep.Id & "'"))
        Next
        ' Three rows: the earlier one plus one per killed process.
        Assert.Equal(3L, Scalar("SELECT COUNT(*) FROM tblLog"))
    End Sub

    <Fact>
    Public Sub TheLogWindowListsTheNewestFirst()
        StartWithNewDatabase()
        For Each sName As String In {"older", "newer"}
            Dim typEntry As New Process_Struc With {.Process_ID = "1", .Session_ID = "1", .User_Name = "tester", .Process_Name = sName, .Title = "", .Kill_Result = sName & " result"}
            Assert.True(AddLogEntry(typEntry))
            ' The pause gives the two entries different times, so the newest-first order has a
            ' single answer.
            Threading.Thread.Sleep(50)
        Next

        Using frm As New frmLog
            frm.Show()
            Assert.Equal("2", frm.lblListCount.Text)
            ' Column 4 holds the process name and column 7 the kill result.
            Assert.Equal("newer", frm.lstLog.Items(0).SubItems(4).Text)
            Assert.Equal("newer result", frm.lstLog.Items(0).SubItems(7).Text)
            Assert.Equal("older", frm.lstLog.Items(1).SubItems(4).Text)
        End Using
    End Sub

    <Fact>
    Public Sub VerifyDatabaseAddsBackAMissingColumn()
        StartWithNewDatabase()
        ' With Title gone the insert returns False instead of throwing; VerifyDatabase must then
        ' add the column back so the same insert succeeds.
        Execute("ALTER TABLE tblToKill DROP COLUMN Title")
        Dim typRequest As New Process_Struc With {.Process_ID = "1", .Session_ID = "1", .User_Name = "", .Process_Name = "", .Title = "back"}
        Assert.False(AddProcessToBeKilled(typRequest))

        Assert.True(VerifyDatabase())

        Assert.True(AddProcessToBeKilled(typRequest))
        Assert.Equal("back", Scalar("SELECT Title FROM tblToKill"))
    End Sub

    <Fact>
    Public Sub AnInsertWithAFieldLeftAsNothingFails()
        StartWithNewDatabase()
        ' Title is left as Nothing, and a command parameter whose value is Nothing throws, so the
        ' insert is reported as False with no row written.
        Dim typRequest As New Process_Struc With {.Process_ID = "1", .Session_ID = "1", .User_Name = "tester", .Process_Name = "x"}

        Assert.False(AddProcessToBeKilled(typRequest))
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM tblToKill"))
    End Sub

    <Fact>
    Public Sub TableAndColumnCallsWorkOnTheDatabase()
        StartWithNewDatabase()
        Assert.True(CreateAccessTable("tblTest"))
        ' A second create of the same table, or a second add of the same column, returns False.
        Assert.False(CreateAccessTable("tblTest"))
        Assert.True(AddColumnToTable("tblTest", "OldName", AccessDataType_e.TEXT_e, "(20)"))
        Assert.False(AddColumnToTable("tblTest", "OldName", AccessDataType_e.TEXT_e, "(20)"))
        Execute("INSERT INTO tblTest (OldName) VALUES ('kept')")
        Execute("INSERT INTO tblTest (OldName) VALUES ('deleted')")

        Assert.True(RenameFieldInTable("tblTest", "OldName", "NewName", AccessDataType_e.TEXT_e, "(20)"))
        ' Renaming keeps the rows' data; ID 1 is the first insert, so the new table has its own
        ' numbered ID column.
        Assert.Equal("kept", Scalar("SELECT NewName FROM tblTest WHERE ID = 1"))

        Assert.True(DeleteMyRow("tblTest", "2"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM tblTest"))
        Assert.False(AddRelationshipToDatabase("tblTest", "tblLog", "relTest", "NewName", "ID"))
    End Sub

    <Fact>
    Public Sub ValuesTurnIntoSQLText()
        ' A number passes through as the same Integer, not as text.
        Assert.Equal(42, ObjectToDatabase(42, True))
        Assert.Equal("42", ObjectToDatabase("42", True))
        Assert.Equal("", ObjectToDatabase("", True))
        Assert.Equal("""""""", ObjectToDatabase(Nothing, True, False, True))
        ' Dates, whether Date values or parseable text, come out as year-month-day with a 24-hour
        ' time.
        Assert.Equal("2026-03-04 05:06:07", ObjectToDatabase(New Date(2026, 3, 4, 5, 6, 7), True))
        Assert.Equal("2026-03-04 05:06:07", ObjectToDatabase("4 March 2026 5:06:07", True))
        ' Apostrophes are doubled; with the second argument True the result is wrapped in single
        ' quotes, with False in double quotes.
        Assert.Equal("'O''Neil'", ObjectToDatabase("O'Neil", True, True))
        Assert.Equal("""O''Neil""", ObjectToDatabase("O'Neil", False, True))

        ' FormToDatabase trims first, so blank text becomes NULL; passing False leaves the value
        ' unquoted.
        Assert.Equal("NULL", FormToDatabase("  "))
        Assert.Equal("'O''Neil'", FormToDatabase(" O'Neil "))
        Assert.Equal("O''Neil", FormToDatabase("O'Neil", False))
        Assert.Equal("7", FormToDatabase(7, False))

        ' StringToDB maps NULL, with spaces around it, to DBNull and returns other text untrimmed.
        Assert.Equal(DBNull.Value, StringToDB(" NULL "))
        Assert.Equal(" x ", StringToDB(" x "))
        Assert.Equal(New Date(2026, 3, 4), DateToDB("2026-03-04"))
        Assert.Equal(DBNull.Value, DateToDB("not a date"))
    End Sub

    <Fact>
    Public Sub TheFullSQLShowsEachParameterValue()
        ' With no connection the command never runs; ReturnFullSQLFromCommand only builds text
        ' from it.
        Dim oCommand As New OleDbCommand("INSERT INTO tblLog (Process_ID, Title, Date_Killed) VALUES (@Process_ID, @Title, @Date_Killed)", Nothing)
        oCommand.Parameters.AddWithValue("@Process_ID", 1234)
        oCommand.Parameters.AddWithValue("@Title", "Editor")
        oCommand.Parameters.AddWithValue("@Date_Killed", DateToDB("1990-01-02 15:04:05"))

        ' Numbers are written bare, text in double quotes, and the date from DateToDB unquoted in
        ' year-month-day form.
        Assert.Equal("INSERT INTO tblLog (Process_ID, Title, Date_Killed) VALUES (1234, ""Editor"", 1990-01-02 15:04:05)", ReturnFullSQLFromCommand(oCommand))
    End Sub

End Class
