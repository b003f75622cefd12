''' <summary>
''' Checks the list view lookups: FindNextInListView matches " SECOND " to "second" despite case and
''' spaces and selects that row, and SelectItemInListViewByID then moves the selection to row 0
''' alone.
''' </summary>
Public Class ControlsTests

    <Fact>
    Public Sub ListViewLookupsReportTheRowTheyFind()
        Using lst As New ListView
            lst.Columns.Add("ID")
            lst.Columns.Add("Name")
            For Each sName As String In {"first", "second"}
                lst.Items.Add(New ListViewItem({(lst.Items.Count + 1).ToString, sName}))
            Next

            Assert.True(FindNextInListView(lst, " SECOND "))
            Assert.True(lst.Items(1).Selected)

            Assert.True(SelectItemInListViewByID(lst, "1"))
            Assert.True(lst.Items(0).Selected)
            Assert.False(lst.Items(1).Selected)
        End Using
    End Sub

End Class
