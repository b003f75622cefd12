''' <summary>
''' Polls the tblToKill table for queued processes, shows them in lstKill, and on a timer countdown
''' kills each listed process, logs it and deletes its row. The list view is the only hand-off
''' between loading and processing: ProcessTheList reads back the columns by position in the order
''' LoadTheList writes them. Timer1 drives the cycle of countdown, then process, then reload. The
''' shared db connection must be open before the form loads.
''' </summary>
Public Class frmServer
    Private msModuleName As String = "frmServer"
    ''' <summary>
    ''' Countdown in timer ticks, reset to 3 after each processing pass.
    ''' </summary>
    Private miSeconds As Integer = 3
    ' ____________________________________________________________________________________________
    Private Sub frmServer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormPosition(Me, True, 0, 0)
        LoadTheList()
    End Sub
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        LoadTheList()
    End Sub
    ''' <summary>
    ''' Clears and refills the list from tblToKill, oldest first; on an error the failure is logged
    ''' and the list may be left partly filled.
    ''' </summary>
    Private Function LoadTheList() As Boolean
        Dim rc As Boolean = False
        Dim cmd As New OleDb.OleDbCommand
        Dim rd As OleDb.OleDbDataReader = Nothing
        Dim li As ListViewItem
        Dim sSQL As String
        Me.Cursor = Cursors.WaitCursor
        Try
5:          lstKill.Items.Clear()
            sSQL = ""
            sSQL &= " SELECT *  "
            sSQL &= " FROM tblToKill "
            sSQL &= " ORDER BY Date_Created "
10:         cmd = New OleDb.OleDbCommand(sSQL, db)
            rd = cmd.ExecuteReader()
20:         If rd.HasRows = True Then
                ' Subitem order here (ID, process, session, user, name, title, date) is what
                ' ProcessTheList reads back by index.
                Do While rd.Read
                    li = New ListViewItem
30:                 li.Text = rd.Item("ID").ToString
40:                 li.SubItems.Add(rd.Item("Process_ID").ToString) ' ProcessID
50:                 li.SubItems.Add(rd.Item("Session_ID").ToString) ' SessionID
60:                 li.SubItems.Add(rd.Item("User_Name").ToString)  ' UserName
70:                 li.SubItems.Add(rd.Item("Process_Name").ToString)  ' Name
80:                 li.SubItems.Add(rd.Item("Title").ToString) ' Title
90:                 li.SubItems.Add(rd.Item("Date_Created").ToString)
100:                lstKill.Items.Add(li)
                Loop
            End If
110:        lblListCount.Text = lstKill.Items.Count
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "LoadTheList_1", ex.Message, Erl())
        Finally
            Me.Cursor = Cursors.Default

            ' rd is still Nothing if ExecuteReader threw, hence the check.
            If rd IsNot Nothing Then rd.Close()
            rd = Nothing

            cmd.Dispose()
            cmd = Nothing

        End Try

        Return rc
    End Function
    ''' <summary>
    ''' An exception ends the loop, so rows not yet reached stay in the table for the next pass.
    ''' </summary>
    Private Sub ProcessTheList()
        Dim oItem As ListViewItem
        Try
            For Each oItem In lstKill.Items

                Dim typ As New Process_Struc

                typ.ID = oItem.SubItems(0).Text
                typ.Process_ID = oItem.SubItems(1).Text
                typ.Session_ID = oItem.SubItems(2).Text
                typ.User_Name = oItem.SubItems(3).Text
                typ.Process_Name = oItem.SubItems(4).Text
                typ.Title = oItem.SubItems(5).Text

                If KillMyProcess(typ) Then

                End If

                If AddLogEntry(typ) Then

                End If

                ' The row is deleted whatever the kill and log calls returned, so a process is
                ' attempted only once.
                DeleteMyRow("tblToKill", oItem.SubItems(0).Text, "ID")

            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ProcessTheList", ex.Message, Erl())
        End Try

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Starting at 3, ticks show 2, 1, then 0, which triggers a pass.
        Try
            miSeconds -= 1
            lblSeconds.Text = miSeconds
            If miSeconds <= 0 Then
                ' The timer is stopped during the pass so ticks cannot re-enter, and Finally
                ' restarts it even after an error.
                Timer1.Enabled = False
                miSeconds = 3
                ProcessTheList()
                LoadTheList()
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "Timer1_Tick", ex.Message, Erl())
        Finally
            Timer1.Enabled = True
        End Try
    End Sub
    Private Sub frmServer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPosition(Me)

    End Sub
End Class
