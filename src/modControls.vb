' Helper routines for Windows Forms controls: filling combo boxes with value/text pairs from a
' database query or a DataTable, finding and selecting entries in combo boxes and list views,
' sorting list views by column, copying selected list view rows to the clipboard as tab-separated
' text, tinting check boxes, and fading an image. Combo box items are ComboBoxItem objects, so the
' lookup routines that read .Text or .Value expect items of that type, while
' ToolStripComboEntryExists only relies on ToString. Column sorting goes through
' ListViewItemComparer, which carries both the column and the direction. Most routines catch their
' own errors and either log them through WriteToErrorLog with msModuleName, print them, or return
' False.
Imports System.Drawing.Imaging

Module modControls

    Public gbShowHistoryForAllUsers As Boolean = False

    ''' <summary>
    ''' Passed to WriteToErrorLog as the first argument by the routines here, so logged errors show
    ''' which module raised them.
    ''' </summary>
    Private msModuleName As String = "modControls"

    Public Sub ShowOrHidePassword(MyTextBox As TextBox)
        Try
            ' A Char compared with Nothing is the null character, so a box with no mask gets "*"
            ' and a masked one is set back to the null character, which shows plain text.
            If MyTextBox.PasswordChar = Nothing Then
                MyTextBox.PasswordChar = "*"
            Else
                MyTextBox.PasswordChar = vbNullChar
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    Public Function PopulateComboBox(ByRef MyComboBox As ComboBox, db As OleDb.OleDbConnection, sTable As String, sIDField As String, sTextField As String) As Boolean
        Try
            Dim sSQL As String = ""
            ' Field names are wrapped in square brackets, and any "]" inside a name is doubled so
            ' it stays part of the bracketed name.
            sSQL &= "SELECT     [" & sIDField.Replace("]", "]]") & "], [" & sTextField.Replace("]", "]]") & "] "
            sSQL &= "FROM       " & sTable & " "
            ' Rows whose display text is null are left out, so every item added has text to show.
            sSQL &= "WHERE       [" & sTextField.Replace("]", "]]") & "] is not null "
            Dim cmdItems As New OleDb.OleDbCommand(sSQL, db)
            Dim drItems As OleDb.OleDbDataReader = cmdItems.ExecuteReader()
            ' The list is cleared only after ExecuteReader succeeds, so if the query fails the
            ' combo keeps its old items and the function returns False.
            MyComboBox.Items.Clear()
            If drItems.HasRows Then
                While drItems.Read()
                    ' The ID column becomes the item's Value and the text column its displayed
                    ' Text; both are turned into strings.
                    Dim ni As New ComboBoxItem(drItems.Item(sIDField).ToString(), drItems.Item(sTextField).ToString())
                    MyComboBox.Items.Add(ni)

                End While
            End If
            drItems.Close()
            cmdItems.Dispose()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' MyComboBox is late-bound, so any object with an Items collection that accepts ComboBoxItem
    ''' works; the DataTable must contain both named columns, or the exception makes it return
    ''' False.
    ''' </summary>
    Public Function PopulateComboBoxFromDataTable(ByRef MyComboBox As Object, dt As DataTable, sIDField As String, sTextField As String) As Boolean
        Try
            '*** Clear first
            MyComboBox.Items.Clear()
            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    Dim ni As New ComboBoxItem(dr.Item(sIDField).ToString(), dr.Item(sTextField).ToString())
                    MyComboBox.Items.Add(ni)
                Next
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' ChecksToGreen
    ''' </summary>
    Public Sub CheckBoxToGreen(MyCheckBox As Object)
        Try
            ' Late-bound: the argument must expose Checked and BackColor. A typed CheckBox
            ' argument resolves to the CheckBox overload further down, which uses ButtonFace
            ' instead of Control for the unchecked colour.
            If MyCheckBox.Checked = True Then
                MyCheckBox.BackColor = Color.LightGreen
            Else
                MyCheckBox.BackColor = System.Drawing.SystemColors.Control
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' SelectUnselectListViewItems
    ''' </summary>
    Public Sub SelectUnselectListViewItems(ByRef MyListView As ListView, DoSelect As Boolean)
        Dim i As Integer = 0
        For i = 0 To MyListView.Items.Count - 1
            MyListView.Items(i).Selected = DoSelect
        Next
    End Sub

    ''' <summary>
    ''' ListViewBoldMyRow
    ''' </summary>
    Public Sub ListViewBoldMyRow(ByRef MyListView As ListView)
        ' Every row is reset to a regular font first, so only one row is bold at a time; only the
        ' first selected item is made bold.
        If MyListView.SelectedItems.Count > 0 Then
            Dim lvwItem As ListViewItem
            lvwItem = MyListView.SelectedItems(0)
            For i As Integer = 0 To MyListView.Items.Count - 1
                MyListView.Items(i).Font = New Font(MyListView.Font, FontStyle.Regular)
            Next
            lvwItem.Font = New Font(MyListView.Font, FontStyle.Bold)
        End If
    End Sub

    ''' <summary>
    ''' ListViewBoldMyColumn
    ''' </summary>
    Public Sub ListViewBoldMyColumn(ByRef MyListView As ListView, iColumn As Integer)
        Try
            Dim lvi As ListViewItem
            For Each lvi In MyListView.Items
                ' Sub-item fonts are ignored while the item's own style is applied to its
                ' sub-items, so this must be turned off before the column font can change.
                lvi.UseItemStyleForSubItems = False
                ' An item with fewer sub-items than iColumn + 1 throws here, which stops the loop
                ' and is logged.
                lvi.SubItems(iColumn).Font = New Font(MyListView.Font, FontStyle.Bold)
            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ListViewBoldMyColumn", ex.Message, Erl)
        End Try
    End Sub

    Public Function ComboEntryExists(MyComboBox As Object, sText As String) As Boolean
        Try
            For i As Integer = 0 To MyComboBox.Items.Count
                ' Case-insensitive comparison on the item's Text property, so items must be
                ' ComboBoxItem or another type with Text.
                If MyComboBox.Items(i).Text.ToString.ToUpper = sText.ToUpper Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ToolStripComboEntryExists(MyComboBox As Object, sText As String) As Boolean
        Try
            For i As Integer = 0 To MyComboBox.Items.Count
                ' Uses ToString instead of Text, so plain string items work as well as
                ' ComboBoxItem, whose ToString returns its text.
                If MyComboBox.Items(i).ToString.ToUpper = sText.ToUpper Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' derived from code at: http://www.dreamincode.net/forums/topic/85765-give-combobox-the-ability-to-accept-input/
    ''' </summary>
    Public Sub AutoCompleteCombo(MyCombobox As ComboBox, KeyCode As KeyEventArgs, Optional SendTabOnCR As Boolean = False)
        ' Any failing statement is skipped and execution goes on with the next one.
        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim startPoint As Integer
        Dim typedInput As String


        If KeyCode.KeyCode = Keys.Back Then
            ' Backspace moves the caret back one, so the prefix is measured one character shorter.
            startPoint = MyCombobox.SelectionStart - 1
        Else
            startPoint = MyCombobox.SelectionStart
        End If

        ' At the very start of the text, or on Left/Right arrows, nothing is completed; only
        ' Return with SendTabOnCR does anything, moving focus on by a simulated Tab.
        If startPoint < 1 Or KeyCode.KeyCode = Keys.Left Or KeyCode.KeyCode = Keys.Right Then

            If KeyCode.KeyCode = Keys.Return And SendTabOnCR = True Then
                '*** Simulate a Tab
                SendKeys.Send(vbTab)
                Wait(0)
            Else
                Exit Sub
            End If
        Else
            ' The typed prefix is kept in the control's Tag, overwriting anything else stored
            ' there.
            MyCombobox.Tag = Left(MyCombobox.Text, startPoint)

            ' After a Backspace the prefix is stored but no completion runs, so the deleted text
            ' is not put straight back.
            If KeyCode.KeyCode = Keys.Back Then Exit Sub

            With MyCombobox
                For i = 0 To .Items.Count
                    ' Case-insensitive prefix match: with items "Apple" and "Banana" and "ba"
                    ' typed (startPoint 2), Left("Banana", 2) gives "BA", which equals
                    ' UCase("ba"), so this item is chosen.
                    typedInput = UCase(Left(MyCombobox.Items(i).text, startPoint))
                    If typedInput = UCase(.Tag) Then
                        ' In that example the text becomes "Banana"; the selection below then
                        ' starts at 2 and covers "nana".
                        MyCombobox.Text = MyCombobox.Items(i).text
                        If KeyCode.KeyCode = Keys.Return Then
                            ' Return also commits the match as the selected item, not just the
                            ' displayed text.
                            MyCombobox.SelectedIndex = i
                            If SendTabOnCR = True Then
                                '*** Simulate a Tab
                                SendKeys.Send(vbTab)
                                Wait(0)
                            End If
                        End If

                        If startPoint = 0 Then
                            MyCombobox.SelectionStart = 1
                        Else
                            MyCombobox.SelectionStart = startPoint
                        End If
                        MyCombobox.SelectionLength = Len(.Text)
                        ' Pushes the counter past the end so the first match wins and the loop
                        ' stops.
                        i = .Items.Count              ' terminate the loop
                    End If
                Next
            End With
        End If
        Exit Sub
ErrorHandler:

        Resume Next
    End Sub

    ''' <summary>
    ''' ReselectListViewItem
    ''' </summary>
    Public Sub ReselectListViewItem(ByRef MyListView As ListView, sText As String, iColumn As Integer)
        Try
            '*** Unselect all
            SelectUnselectListViewItems(MyListView, False)

            '*** Select the item
            Dim MySubItem As ListViewItem.ListViewSubItem
            For Each MyItem As ListViewItem In MyListView.Items
                For Each MySubItem In MyItem.SubItems
                    ' Case-insensitive whole-text match on any column; the first matching row is
                    ' selected and scrolled into view.
                    If MySubItem.Text.ToUpper = sText.ToUpper Then
                        MyItem.Selected = True
                        MyItem.EnsureVisible()
                        Exit Sub
                    End If
                Next
            Next
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' To Sort a ListView MyListView by column SortColumn.  Or use ForceAscending to force sort order to Asc for that column.
    ''' </summary>
    Public Sub SortMyListViewByColumn(MyListView As ListView, SortColumn As Integer, Optional ForceAscending As Boolean = False)
        Try
            ' Without ForceAscending each call on the same list flips the direction, so clicking a
            ' header twice gives ascending, then descending.
            If ForceAscending = True Then
                MyListView.Sorting = SortOrder.Ascending
            Else
                '*** Toggle sort order
                If MyListView.Sorting = SortOrder.Ascending Then
                    MyListView.Sorting = SortOrder.Descending
                Else
                    MyListView.Sorting = SortOrder.Ascending
                End If
            End If
            ' The comparer carries the column and the direction, so this sorter decides the final
            ' order.
            MyListView.ListViewItemSorter = New ListViewItemComparer(SortColumn, MyListView.Sorting)
            MyListView.Sort()
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    Public Sub SortMyListViewForceDesc(MyListView As ListView, SortColumn As Integer)
        Try
            '*** Force
            MyListView.Sorting = SortOrder.None
            ' The result is always descending, whatever the previous Sorting value was.
            MyListView.Sorting = SortOrder.Descending

            MyListView.ListViewItemSorter = New ListViewItemComparer(SortColumn, MyListView.Sorting)
            MyListView.Sort()
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CopyListViewToClipBoard - dumps selected values of a ListView to a clipboard
    ''' </summary>
    Public Function CopyListViewToClipBoard(ByRef MyList As ListView) As Boolean
        ' Stays False unless the clipboard write completes.
        CopyListViewToClipBoard = False

        '*** Copy the headers into the clipboard
        Dim ClipString As String = ""
        Dim iColumnCount As Integer
        Dim i As Integer

        Try
            iColumnCount = MyList.Columns.Count
            '*** Add highlighted column headings with formatting chars
            For i = 0 To iColumnCount - 1
                ClipString &= MyList.Columns(i).Text & vbTab
            Next
            ClipString &= vbCrLf
            '*** Draw a line under the headers (just to make it cleaner)
            For i = 0 To iColumnCount - 1
                ' A row of "=" the same length as each header, e.g. "Name" gives "====", so the
                ' headings appear underlined in the pasted text.
                ClipString &= Space(MyList.Columns(i).Text.Length()).Replace(" ", "=") & vbTab
            Next
            ClipString &= vbCrLf

            '*** Now copy the selected items into the clipboard -
            '*** Iterate through all the rows
            For Each MyListRow As ListViewItem In MyList.Items
                If MyListRow.Selected Then
                    For i = 0 To iColumnCount - 1
                        ' Every field is followed by a tab, including the last, and each row must
                        ' have at least as many sub-items as there are columns, or the exception
                        ' is logged and nothing is copied.
                        ClipString &= MyListRow.SubItems(i).Text & vbTab
                    Next
                    ClipString &= vbCrLf
                End If
            Next
            '*** Now there is a string to copy to the clipboard
            Clipboard.SetText(ClipString)
            CopyListViewToClipBoard = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CopyListViewToClipBoard", ex.Message, Erl)
        End Try
    End Function

    ''' <summary>
    ''' Same as CopyListViewToClipBoard but with no underline row, and line breaks inside cells are
    ''' flattened.
    ''' </summary>
    Public Function CopyListViewToClipBoard2(ByRef MyList As ListView) As Boolean
        CopyListViewToClipBoard2 = False

        '*** Copy the headers into the clipboard
        Dim ClipString As String = ""
        Dim iColumnCount As Integer
        Dim i As Integer

        Try
            iColumnCount = MyList.Columns.Count
            '*** Add highlighted column headings with formatting chars
            For i = 0 To iColumnCount - 1
                ClipString &= MyList.Columns(i).Text & vbTab
            Next
            ClipString &= vbCrLf

            '*** Now copy the selected items into the clipboard -
            '*** Iterate through all the rows
            For Each MyListRow As ListViewItem In MyList.Items
                If MyListRow.Selected Then
                    For i = 0 To iColumnCount - 1
                        ' A cell holding "a" CRLF "b" is copied as "a, b", so each list row stays
                        ' on one pasted line.
                        ClipString &= MyListRow.SubItems(i).Text.Replace(vbCrLf, ", ") & vbTab
                    Next
                    ClipString &= vbCrLf
                End If
            Next
            '*** Now there is a string to copy to the clipboard
            Clipboard.SetText(ClipString)
            CopyListViewToClipBoard2 = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CopyListViewToClipBoard2", ex.Message, Erl)
        End Try
    End Function

    Public Function ChangeOpacity(img As Image, opacityvalue As Single) As Bitmap
        '*** uses the argument img to make a bitmap bmp with opacity
        Dim bmp As New System.Drawing.Bitmap(img.Width, img.Height)
        Try
            Dim oGraphics As Graphics = Graphics.FromImage(bmp)
            Dim colormatrix As New ColorMatrix()
            ' Matrix33 scales the alpha channel, so 0.5 halves every pixel's opacity and 1 leaves
            ' it unchanged; the other diagonal entries of a new ColorMatrix are already 1, so
            ' colour is kept.
            colormatrix.Matrix33 = opacityvalue
            Dim imgAttribute As New ImageAttributes()
            imgAttribute.SetColorMatrix(colormatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
            oGraphics.DrawImage(img, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, img.Width, img.Height, _
           GraphicsUnit.Pixel, imgAttribute)
            oGraphics.Dispose()
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ChangeOpacity", ex.Message, Erl)
        End Try
        Return bmp
    End Function

    Public Sub CheckToGreenOnCheck(ByRef oCheckBox As Object)
        Try
            ' Late-bound: the argument must expose Checked and BackColor.
            If oCheckBox.Checked Then
                oCheckBox.BackColor = Color.LightGreen
            Else
                oCheckBox.BackColor = SystemColors.Control
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CheckToGreenOnCheck", ex.Message, Erl)
        End Try
    End Sub
    Public Sub TabToGreenOnChange(ByRef oObject As TabControl)
        Try
            Dim oTabPage As TabPage
            For Each oTabPage In oObject.TabPages
            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CheckToGreenOnCheck", ex.Message, Erl)
        End Try
    End Sub

    Public Sub Wait(WaitInSeconds As Integer)
        Try
            Dim sw As Stopwatch = New Stopwatch
            sw.Start()
            ' Busy-waits while pumping the message queue so the form keeps repainting and handling
            ' input; Wait(2) returns after 2000 ms, and Wait(0) meets the condition at once and
            ' pumps nothing.
            Do Until sw.ElapsedMilliseconds >= (WaitInSeconds * 1000)
                Application.DoEvents()
            Loop
            sw.Stop()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Design an item to put in a combo box which has a value and text
    ''' </summary>
    Public Class ComboBoxItem
        ''' <summary>
        ''' The displayed text, returned by ToString so combo boxes show it.
        ''' </summary>
        Private mText As String
        ''' <summary>
        ''' The hidden key, such as a database ID, that SelectComboItemByValue matches.
        ''' </summary>
        Private mValue As String

        Public Sub New(pValue As String, pText As String)
            mText = pText
            mValue = pValue
        End Sub

        Public ReadOnly Property Text() As String
            Get
                Return mText
            End Get
        End Property
        Public ReadOnly Property Value() As String
            Get
                Return mValue
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return mText
        End Function
    End Class

    ''' <summary>
    '''  Implements the manual sorting of items by columns.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer

        ''' <summary>
        ''' Index of the sub-item compared; every item being sorted must have a sub-item at this
        ''' index.
        ''' </summary>
        Private col As Integer
        ''' <summary>
        ''' Direction applied inside Compare; only Descending reverses the result.
        ''' </summary>
        Private order As SortOrder

        ''' <summary>
        ''' Class constructor. Initializes various elements
        ''' </summary>
        Public Sub New()
            col = 0
            order = SortOrder.Ascending
        End Sub

        ''' <summary>
        '''  Class constructor. Initializes various elements
        ''' </summary>
        Public Sub New(column As Integer, order As SortOrder)
            col = column
            Me.order = order
        End Sub

        Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
            Compare = -1
            ' String.Compare with no options is culture-aware and case-sensitive, and numbers in
            ' the column compare as text, so "10" comes before "9".
            Compare = [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)

            If order = SortOrder.Descending Then
                ' Negating the result reverses the order without a second comparison path.
                Compare *= -1
            End If
        End Function
    End Class

    Public Sub ToggleCheckBox(ByRef MyCheckBox As Object)
        ' Late-bound flip of Checked; setting it raises the control's CheckedChanged event as if
        ' the user clicked.
        If MyCheckBox.Checked Then
            MyCheckBox.Checked = False
        Else
            MyCheckBox.Checked = True
        End If
    End Sub

    Public Sub ShowHideItemsInControl(ByRef MyControl As Object, bShow As Boolean)
        Try
            ' Late-bound: each item in the control's Items collection must have a settable Visible
            ' property, or the loop stops and the error is logged.
            For Each loItem As Object In MyControl.Items
                loItem.Visible = bShow
            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ShowHideItemsInControl", ex.Message, Erl)
        End Try
    End Sub

    Public Function SelectComboItemByValue(MyComboBox As Object, sValue As String) As Boolean
        SelectComboItemByValue = False
        Try
            For i As Integer = 0 To MyComboBox.Items.Count
                ' Case-insensitive match on the item's Value, so items must be ComboBoxItem or
                ' another type with Value.
                If MyComboBox.Items(i).Value.ToString.ToUpper = sValue.ToUpper Then
                    ' Setting SelectedIndex raises the combo's selection-changed events.
                    MyComboBox.SelectedIndex = i
                    SelectComboItemByValue = True
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' ListView Search Mod 1.6.- Searches a listview and returns value of first found
    ''' </summary>
    Public Function FindNextInListView(ByRef MyListView As ListView, sTextToFind As String) As Boolean
        FindNextInListView = False

        Dim iStart As Integer
        Try
            ' -1 means no selection, so the search begins with the first row.
            iStart = -1
            If MyListView.SelectedItems.Count > 0 Then
                ' The search starts after the first selected row: with row 3 selected, rows 4 and
                ' later are checked.
                iStart = MyListView.SelectedItems(0).Index
                '*** Unselect all
                SelectUnselectListViewItems(MyListView, False)
            End If

            '*** Search for the item
            For Each itm As ListViewItem In MyListView.Items
                If itm.Index > iStart Then
                    For i As Integer = 0 To MyListView.Columns.Count - 1
                        ' Substring match, ignoring case; the search text is trimmed but the cell
                        ' text is not.
                        If itm.SubItems(i).Text.ToUpper.Contains(sTextToFind.ToUpper.Trim) Then
                            itm.Selected = True
                            itm.EnsureVisible()
                            MyListView.Focus() 'also set focus if needed
                            FindNextInListView = True
                            Exit Function
                        End If
                    Next
                End If
            Next
            '*** If we got here, no match was found
            If MsgBox("Reach the end. Start from the top?", vbYesNo) = vbYes Then
                ' Clearing the selection makes the recursive call start again at -1, i.e. from the
                ' top; if there is still no match the question is asked again on each pass.
                SelectUnselectListViewItems(MyListView, False)
                FindNextInListView = FindNextInListView(MyListView, sTextToFind)
            Else
                Exit Function
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "FindNextInListView", ex.Message, Erl)
        End Try
    End Function

    Public Sub CheckBoxToGreen(ByRef MyCheckBox As CheckBox)
        Try
            If MyCheckBox.Checked Then
                MyCheckBox.BackColor = Color.LightGreen
            Else
                MyCheckBox.BackColor = SystemColors.ButtonFace
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CheckBoxToGreen", ex.Message, Erl)
        End Try
    End Sub

    Public Function IsListViewItemInsideVisibleListView(ByRef MyListViewItem As ListViewItem) As Boolean
        IsListViewItemInsideVisibleListView = False
        Try
            ' Item bounds and the client rectangle share client coordinates, so any overlap, even
            ' a partly shown row, counts as visible; an item not in a ListView throws and returns
            ' False.
            IsListViewItemInsideVisibleListView = MyListViewItem.Bounds.IntersectsWith(MyListViewItem.ListView.ClientRectangle)
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "IsListViewItemInsideVisibleListView", ex.Message, Erl)
        End Try
    End Function

    ''' <summary>
    ''' SelectItemInListViewByID - searches for the item with a matching ID number and selects it
    ''' </summary>
    Public Function SelectItemInListViewByID(ByRef MyList As ListView, sID As String, Optional IdColumnNumber As Integer = 0) As Boolean
        SelectItemInListViewByID = False

        Try
            '*** Unselect all
            SelectUnselectListViewItems(MyList, False)

            '*** Select the item
            For Each li As ListViewItem In MyList.Items
                ' Exact, case-sensitive text comparison in the chosen column; the first match
                ' wins.
                If sID = li.SubItems(IdColumnNumber).Text Then
                    li.Selected = True
                    ' Also giving the item focus makes keyboard navigation continue from the found
                    ' row.
                    li.Focused = True
                    li.EnsureVisible()
                    SelectItemInListViewByID = True
                    Exit Function
                End If
            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SelectItemInListViewByID", ex.Message, Erl)
        End Try
    End Function

    Public Sub MouseWait(ByRef MyForm As Form)
        Try
            ' Pair with MouseGo to put the default cursor back once the work is done.
            MyForm.Cursor = Cursors.WaitCursor
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "MouseWait", ex.Message, Erl)
        End Try
    End Sub

    Public Sub MouseGo(ByRef MyForm As Form)
        Try
            MyForm.Cursor = Cursors.Default
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "MouseGo", ex.Message, Erl)
        End Try
    End Sub

    Public Function SecondsFromSnoozeSelection(ByRef MyCombo As ComboBox) As Double
        SecondsFromSnoozeSelection = 0
        Try

            ' Maps list positions to snooze lengths in seconds; for example index 4 (1.5 hours)
            ' gives 60 * 90 = 5400, and any other index, including -1 for no selection, leaves 0.
            Select Case MyCombo.SelectedIndex
                Case 0 'Five Minutes
                    SecondsFromSnoozeSelection = 60 * 5
                Case 1 'Fifteen Minutes
                    SecondsFromSnoozeSelection = 60 * 15
                Case 2 'Half an Hour
                    SecondsFromSnoozeSelection = 60 * 30
                Case 3 'One Hour
                    SecondsFromSnoozeSelection = 60 * 60
                Case 4 '1.5 Hours
                    SecondsFromSnoozeSelection = 60 * 90
                Case 5 'Two Hours
                    SecondsFromSnoozeSelection = 60 * 120
                Case 6 'Three Hours
                    SecondsFromSnoozeSelection = 60 * 180
                Case 7 'Six Hours
                    SecondsFromSnoozeSelection = 60 * 360
                Case 8 'Twelve Hours
                    SecondsFromSnoozeSelection = 60 * 720
                Case 9 'OneDay
                    SecondsFromSnoozeSelection = 60 * 1440
                Case 10 '2 days
                    SecondsFromSnoozeSelection = 60 * 2880
                Case 11 '3 Days
                    SecondsFromSnoozeSelection = 60 * 4320
                Case 12 '4 Days
                    SecondsFromSnoozeSelection = 60 * 5760
                Case 13 '7 Days
                    SecondsFromSnoozeSelection = 60 * 10080
                Case Else
            End Select
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SecondsFromSnoozeSelection", ex.Message, Erl)
        End Try
    End Function

    Public Function SetBackColorOfListviewItems(ByRef MyList As ListView, MyColor As Color) As Boolean
        SetBackColorOfListviewItems = False

        Try
            For Each oItem As ListViewItem In MyList.Items
                oItem.BackColor = MyColor
            Next
            ' True only once every item has been coloured.
            SetBackColorOfListviewItems = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetBackColorOfListviewItems", ex.Message, Erl)
        End Try
    End Function
End Module
