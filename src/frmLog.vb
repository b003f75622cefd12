''' <summary>
''' Shows the rows of tblLog in a list view, newest first, with the window's position restored when
''' it opens and saved when it closes. Both opening the form and clicking refresh run the same
''' query, which clears and refills the list and its count label. Failures go to the error log under
''' this form's name, and the cursor, reader and command are reset or released in every case.
''' </summary>
Public Class frmLog

    Private Sub frmLog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        modProgram.LoadFormPosition(Me, True, 0, 0)
        LoadTheList()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRefresh.Click
        LoadTheList()
    End Sub

    Private Sub frmLog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        modProgram.SaveFormPosition(Me)
    End Sub

    ''' <summary>
    ''' Passed to the error log so entries show which form failed.
    ''' </summary>
    Private msModuleName As String = "frmLog"
    Private Function LoadTheList() As Boolean
        Dim bResult As Boolean = False
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Me.Cursor = Cursors.WaitCursor
        Dim reader As OleDb.OleDbDataReader = Nothing

        Try
            ' Clearing first makes a refresh replace the rows rather than append to them.
            lstLog.Items.Clear()

            Dim sSQL As String = ""
            sSQL &= " SELECT *  "
            sSQL &= " FROM tblLog "
            sSQL &= " ORDER BY Date_Created DESC "

            cmd = New OleDb.OleDbCommand(sSQL, db)
            reader = cmd.ExecuteReader()

            If reader.HasRows Then
                Dim item As ListViewItem
                While reader.Read()
                    item = New ListViewItem()
                    ' ID becomes the item text and seven subitems follow in this fixed order, so
                    ' changing one shifts every later column.
                    item.Text = reader.Item("ID").ToString
                    item.SubItems.Add(reader.Item("Process_ID").ToString)
                    item.SubItems.Add(reader.Item("Session_ID").ToString)
                    item.SubItems.Add(reader.Item("User_Name").ToString)
                    item.SubItems.Add(reader.Item("Process_Name").ToString)
                    item.SubItems.Add(reader.Item("Title").ToString)
                    item.SubItems.Add(reader.Item("Date_Created").ToString)
                    item.SubItems.Add(reader.Item("Kill_Result").ToString)
                    lstLog.Items.Add(item)
                End While
            End If
            ' This is skipped when an error occurs, so the label keeps its previous count.
            lblListCount.Text = lstLog.Items.Count
        Catch ex As Exception
            modErrorHandling.WriteToErrorLog(msModuleName, "LoadTheList", ex.Message, 0)
        Finally
            Me.Cursor = Cursors.Default
            ' The reader is still Nothing if the query failed before ExecuteReader returned.
            If reader IsNot Nothing Then reader.Close()
            reader = Nothing
            cmd.Dispose()
            cmd = Nothing
        End Try

        Return bResult
    End Function

End Class
