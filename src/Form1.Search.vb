' Drives searching and rating of books on the main form. RunSearch turns the field, operator and
' text chosen in the tool strip into a SQL SELECT over Book left-joined to Author. It stores the
' query in SQ and moves the tree selection. GetSearchResultsDetails runs a given query through
' OleDb and turns each returned row into a ListView1 item whose Tag holds the book id. The rating
' menu items write a rating to each selected item's cell and, through DB_Book_SetRating keyed by
' that Tag, to the database, then refresh the detail labels; the ToolStripComboBox2 handlers keep
' the operator list matched to the chosen field.
Imports System.IO
Imports System.Data.OleDb
Imports System.Globalization
Imports eLIB.ModDB

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Context menu for any book -> Mark book with rating X."
    ''' <summary>
    ''' The rating handlers share one pattern. The Rating cell is written only in Details view,
    ''' while the database write runs for every selected item, using the book id stored in its Tag.
    ''' Afterwards the first seven characters of Label1's text are dropped. The rest is mapped to a
    ''' book id through GetBookIdFromFilename and passed to UpdateLabels, so the detail panel shows
    ''' the new rating.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        If ABookIsSelected() = True Then
            Dim item As ListViewItem
            For Each item In ListView1.SelectedItems
                If ListView1.View = View.Details Then
                    ' GetColumnIDbyText gives the sub-item index of the column headed Rating. The
                    ' cell uses the same "n/5" form that GetSearchResultsDetails builds.
                    item.SubItems(GetColumnIDbyText("Rating")).Text = "5/5"
                End If
                ' The rating is passed as text holding just the digit, "5" here, so a later search
                ' fills the cell as 5/5 again.
                DB_Book_SetRating(item.Tag, "5")
            Next
            UpdateLabels(GetBookIdFromFilename(Me.Label1.Text.Substring(7, Len(Me.Label1.Text) - 7)))
        Else
            ' With nothing selected, no cell or database row is changed.
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the 5/5 handler, with 4 shown and stored.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        If ABookIsSelected() = True Then
            Dim item As ListViewItem
            For Each item In ListView1.SelectedItems
                If ListView1.View = View.Details Then
                    item.SubItems(GetColumnIDbyText("Rating")).Text = "4/5"
                End If
                DB_Book_SetRating(item.Tag, "4")
            Next
            UpdateLabels(GetBookIdFromFilename(Me.Label1.Text.Substring(7, Len(Me.Label1.Text) - 7)))
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the 5/5 handler, with 3 shown and stored.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        If ABookIsSelected() = True Then
            Dim item As ListViewItem
            For Each item In ListView1.SelectedItems
                If ListView1.View = View.Details Then
                    item.SubItems(GetColumnIDbyText("Rating")).Text = "3/5"
                End If
                DB_Book_SetRating(item.Tag, "3")
            Next
            UpdateLabels(GetBookIdFromFilename(Me.Label1.Text.Substring(7, Len(Me.Label1.Text) - 7)))
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the 5/5 handler, with 2 shown and stored.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        If ABookIsSelected() = True Then
            Dim item As ListViewItem
            For Each item In ListView1.SelectedItems
                If ListView1.View = View.Details Then
                    item.SubItems(GetColumnIDbyText("Rating")).Text = "2/5"
                End If
                DB_Book_SetRating(item.Tag, "2")
            Next
            UpdateLabels(GetBookIdFromFilename(Me.Label1.Text.Substring(7, Len(Me.Label1.Text) - 7)))
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the 5/5 handler, with 1 shown and stored.
    ''' </summary>
    Private Sub ToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        If ABookIsSelected() = True Then
            Dim item As ListViewItem
            For Each item In ListView1.SelectedItems
                If ListView1.View = View.Details Then
                    item.SubItems(GetColumnIDbyText("Rating")).Text = "1/5"
                End If
                DB_Book_SetRating(item.Tag, "1")
            Next
            UpdateLabels(GetBookIdFromFilename(Me.Label1.Text.Substring(7, Len(Me.Label1.Text) - 7)))
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub
    ''' <summary>
    ''' Sets the rating to 0 without the ABookIsSelected check the other rating handlers make. With
    ''' no selection the loop runs zero times, and only the detail labels are refreshed.
    ''' </summary>
    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        Dim item As ListViewItem
        For Each item In ListView1.SelectedItems
            If ListView1.View = View.Details Then
                item.SubItems(GetColumnIDbyText("Rating")).Text = "0/5"
            End If
            DB_Book_SetRating(item.Tag, "0")
        Next
        UpdateLabels(GetBookIdFromFilename(Me.Label1.Text.Substring(7, Len(Me.Label1.Text) - 7)))
    End Sub
#End Region
#Region "ToolStrip Dropdown and username"
    ''' <summary>
    ''' Runs when the field box loses focus, so text typed by hand is handled as well as picked
    ''' items. Text fields get Contains and Equals, with Contains preset. Rating and Year, which
    ''' RunSearch compares as integers, get Equals, Greater than and Less than, with Equals preset.
    ''' </summary>
    Private Sub ToolStripComboBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.LostFocus
        '####################################################################################################
        '# Sub updates available options for operators according to item chosen.(on leaving dropdownlist    #
        '####################################################################################################
        Dim str As String = ToolStripComboBox2.Text
        Select Case str
            Case "Title"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "Filename"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "Author"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "Publisher"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "ISBN"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "Rating"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Items.Add("Greater than")
                Me.ToolStripComboBox1.Items.Add("Less than")
                Me.ToolStripComboBox1.Text = "Equals"
            Case "Year"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Items.Add("Greater than")
                Me.ToolStripComboBox1.Items.Add("Less than")
                Me.ToolStripComboBox1.Text = "Equals"
            Case "Description"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            ' For unknown field text, the field list itself is rebuilt with seven entries,
            ' Description not among them. Both boxes then fall back to Title and Contains, so
            ' RunSearch is handed a listed field once focus has left the box.
            Case Else
                'if field not recognised => default to Title.
                Me.ToolStripComboBox2.Items.Clear()
                Me.ToolStripComboBox2.Items.Add("Title")
                Me.ToolStripComboBox2.Items.Add("Filename")
                Me.ToolStripComboBox2.Items.Add("ISBN")
                Me.ToolStripComboBox2.Items.Add("Author")
                Me.ToolStripComboBox2.Items.Add("Publisher")
                Me.ToolStripComboBox2.Items.Add("Rating")
                Me.ToolStripComboBox2.Items.Add("Year")
                Me.ToolStripComboBox2.Text = "Title"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
        End Select
    End Sub
    ''' <summary>
    ''' Applies the same mapping as the LostFocus handler on every text change. With no Case Else,
    ''' partial or unknown text leaves the operator list as it was until focus leaves the box.
    ''' </summary>
    Private Sub ToolStripComboBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.TextChanged
        '####################################################################################################
        '# Sub updates available options for operators according to item chosen.(on changed dropdownlist)   #
        '####################################################################################################
        Dim str As String = ToolStripComboBox2.Text
        Select Case str
            Case "Title"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "Filename"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "Author"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "Publisher"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "ISBN"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
            Case "Rating"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Items.Add("Greater than")
                Me.ToolStripComboBox1.Items.Add("Less than")
                Me.ToolStripComboBox1.Text = "Equals"
            Case "Year"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Items.Add("Greater than")
                Me.ToolStripComboBox1.Items.Add("Less than")
                Me.ToolStripComboBox1.Text = "Equals"
            Case "Description"
                Me.ToolStripComboBox1.Items.Clear()
                Me.ToolStripComboBox1.Items.Add("Contains")
                Me.ToolStripComboBox1.Items.Add("Equals")
                Me.ToolStripComboBox1.Text = "Contains"
        End Select
    End Sub
#End Region
#Region "Search"
    ''' <summary>
    ''' The query is run exactly as given, and an empty string returns at once with the cursor
    ''' unchanged. Results are appended to ListView1.Items, which this method does not clear. The
    ''' count reported at the end is the whole list's item count.
    ''' </summary>
    Public Sub GetSearchResultsDetails(ByVal Query As String, Optional ByVal Top As Boolean = False)
        '####################################################################################################
        '# Function that takes in a SQL query and return data to the listview based on it.                  #
        '# If optional boolean true is passed, the count of elements is reported to toolstriplabel1        #
        '# without the search parameters.                                                                   #
        '####################################################################################################

        If Query = "" Then Exit Sub
        Dim oConn As OleDbDataAdapter
        Dim OTable As DataTable
        'Reset Cursor.
        Me.Cursor = Cursors.WaitCursor

        'Execute Query.
        oConn = New OleDbDataAdapter(Query, myConnString)
        ' A new table is used for each call. It is disposed in the Finally below, once its rows
        ' have been copied into list items.
        OTable = New DataTable
        OTable.Locale = CultureInfo.InvariantCulture
        ' If Fill fails, the error text is shown, the cursor is reset and the method returns
        ' before any list change. The Finally still disposes the adapter before the return.
        Try : oConn.Fill(OTable) ' Fill With the rows of data, Provided from the Query
        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Cursor = Cursors.Default
            Exit Sub
        Finally
            oConn.Dispose()
            oConn = Nothing
        End Try

        'Handle output.
        Dim Res(OTable.Rows.Count - 1) As ListViewItem
        ' Counter is declared outside the loop so that the Catch below can tell which row failed.
        Dim Counter As Integer
        ' Any exception in a row stops filling: the Catch cuts the array before that row and
        ' says why, and the Finally block adds the rows before it.
        Try 'Populate the listview with requested information.
            ' With zero rows, Res is a zero-length array (upper bound -1). The loop is then
            ' skipped, and AddRange adds nothing.
            For Counter = 0 To OTable.Rows.Count - 1
                Res(Counter) = New ListViewItem

                ' Sub-items are added in ListView1's column order and chosen by header text, so
                ' each cell lines up under its header. A header with no case below adds no
                ' sub-item, which moves every later cell one column to the left.
                For Each col As ColumnHeader In ListView1.Columns
                    Select Case col.Text
                        ' The column with an empty header adds no sub-item. It sets the row's
                        ' state image instead: 5 when CoverArt is null, 4 otherwise.
                        Case ""
                            If OTable.Rows(Counter).IsNull("CoverArt") Then
                                Res(Counter).StateImageIndex = 5
                            Else
                                Res(Counter).StateImageIndex = 4
                            End If
                        Case "Title"
                            Res(Counter).SubItems.Add(OTable.Rows(Counter)("Title").ToString)
                        Case "Size"
                            'Just like the file list, we can format by size here.
                            Dim lvsi As New ListViewItem.ListViewSubItem
                            ' Size is read as an Integer and divided by powers of 1000, with the
                            ' unit coming from the branch. For example, 500 gives "500 KB", 2500
                            ' gives 2500/1000 = "2.5 MB", and 3000000 gives "3 GB". A null Size
                            ' makes CInt throw, which ends filling at this row.
                            Dim tempfsize As Integer = CInt(OTable.Rows(Counter)("Size"))
                            If tempfsize > 1000 Then
                                If tempfsize > 1000000 Then
                                    If tempfsize > 1000000000 Then
                                        Res(Counter).SubItems.Add((tempfsize / 1000000000).ToString(CultureInfo.CurrentCulture) + " TB")
                                    Else
                                        Res(Counter).SubItems.Add((tempfsize / 1000000).ToString(CultureInfo.CurrentCulture) + " GB")
                                    End If
                                Else
                                    Res(Counter).SubItems.Add((tempfsize / 1000).ToString(CultureInfo.CurrentCulture) + " MB")
                                End If
                            Else
                                Res(Counter).SubItems.Add(tempfsize.ToString(CultureInfo.CurrentCulture) + " KB")
                            End If
                        Case "Read Count"
                            Res(Counter).SubItems.Add(OTable.Rows(Counter)("ReadCount").ToString)
                        Case "Last Read"
                            Res(Counter).SubItems.Add(OTable.Rows(Counter)("LastRead").ToString)
                        Case "Ext"
                            ' ".pdf" becomes "PDF". A file name with no extension gives an empty
                            ' cell.
                            Res(Counter).SubItems.Add(Path.GetExtension(OTable.Rows(Counter)("Filename").ToString).TrimStart("."c).ToUpper(CultureInfo.CurrentCulture))
                        Case "Rating"
                            ' Rating is stored as a bare number, so a stored 3 shows as "3/5".
                            Res(Counter).SubItems.Add(OTable.Rows(Counter)("Rating").ToString & "/5")
                        Case "Filename"
                            Res(Counter).SubItems.Add(OTable.Rows(Counter)("Filename").ToString)
                        Case "Year"
                            Res(Counter).SubItems.Add(OTable.Rows(Counter)("Year").ToString)
                        Case "Author"
                            ' Name comes from the Author join. If the result set has no Name
                            ' column, the cell reads ERROR instead of ending the fill.
                            Try : Res(Counter).SubItems.Add(OTable.Rows(Counter)("Name").ToString)
                            Catch ex As Exception : Res(Counter).SubItems.Add("ERROR")
                            End Try
                        Case "Publisher"
                            Res(Counter).SubItems.Add(OTable.Rows(Counter)("Publisher").ToString)
                        Case "ISBN"
                            Res(Counter).SubItems.Add(OTable.Rows(Counter)("ISBN").ToString)
                        Case "Last Added"
                            ' A null Added still adds an empty cell, so the later cells stay under
                            ' their own headers.
                            If OTable.Rows(Counter).IsNull("Added") = False Then
                                Res(Counter).SubItems.Add(OTable.Rows(Counter)("Added").ToString)
                            Else
                                Res(Counter).SubItems.Add("")
                            End If
                    End Select
                Next

                ' The book id in Tag is how the rating handlers find the database row. A null or
                ' non-numeric BookId throws here and ends filling.
                Res(Counter).Tag = CType(OTable.Rows(Counter)("BookId"), Integer)
            Next 'Fill grid
        Catch ex As Exception
            ' Counter is the failing row's index, so keeping 0 to Counter-1 drops that half-built
            ' item. A failure on the first row leaves an empty array.
            ReDim Preserve Res(Counter - 1)
            MsgBox(ex.Message)
        Finally
            'Add items to the listview.
            ListView1.BeginUpdate()
            ' Adding all items between BeginUpdate and EndUpdate redraws the list once instead of
            ' once per item.
            ListView1.Items.AddRange(Res)
            ListView1.EndUpdate()

            ' Colouring and column sizing run after the add so that they include the new items.
            SetItemsColors()
            ResizeListviewColumns()
            OTable.Dispose()
            OTable = Nothing

            'As no book is selected on return from this function,
            ' ensure right-click menu is disabled.
            MoveToCollectionToolStripMenuItem.Enabled = False
            RemoveFromCollectionToolStripMenuItem.Enabled = False
        End Try

        ' Without Top, 12 items found for field Title, operator Contains and text war gives: 12
        ' Books found for "Title Contains war".
        If Top = True Then
            ToolStripLabel1.Text = ListView1.Items.Count.ToString(CultureInfo.CurrentCulture) & " Books found"
        Else
            ToolStripLabel1.Text = ListView1.Items.Count.ToString(CultureInfo.CurrentCulture) & " Books found for """ & _
                                    ToolStripComboBox2.Text & " " & ToolStripComboBox1.Text & " " & ToolStripTextBox1.Text & """"
        End If

        'Reset Cursor.
        Me.Enabled = True
        ' The form is re-enabled only on this path. The early return after a failed Fill resets
        ' the cursor alone.
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The search button and the Enter key both go through RunSearch.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        RunSearch()
    End Sub
    ''' <summary>
    ''' Only a carriage return starts a search; other keys type into the box as usual.
    ''' </summary>
    Private Sub ToolStripTextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress
        If e.KeyChar = ControlChars.Cr Then RunSearch()
    End Sub
    Private Sub RunSearch()
        '####################################################################################################
        '# Function that writes the sql search query according to selected options, then passes the search. #
        '####################################################################################################
        If ToolStripTextBox1.Text = "" Or ToolStripComboBox1.Text = "" Or ToolStripComboBox2.Text = "" Then
            ' All three boxes must be non-empty. The text is checked as typed, so text made only
            ' of spaces passes this test.
            MsgBox("Error : check you search parameters, one or more is missing.")
        Else
            Dim ts1replace As String = ToolStripTextBox1.Text
            ' Doubling each single quote keeps text such as it's inside the quoted SQL literal as
            ' a single value.
            ts1replace = ts1replace.Replace("'", "''")
            ' Removing ] keeps the field name from closing its [ ] bracket early. This name is
            ' used as a column of Book.
            Dim tsfield As String = ToolStripComboBox2.Text.Replace("]", "")
            ' The Try covers CInt on the search text. Non-integer text for Rating or Year
            ' equality, or for Greater than and Less than, throws and is reported by the Catch
            ' below without SQ being assigned.
            Try
                'first write sql query
                Select Case ToolStripComboBox1.Text
                    Case "Equals"
                        ' Rating and Year are compared as numbers, so the text goes through CInt
                        ' and is not quoted: "3" gives [Rating] = 3.
                        If (ToolStripComboBox2.Text) = "Rating" Or ToolStripComboBox2.Text = "Year" Then
                            SQ = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = " & _
                                 "Author.BookId WHERE [Active]=True AND [" & tsfield & "] = " & _
                                 CInt(ts1replace) & ";"
                        ElseIf (ToolStripComboBox2.Text) = "Author" Then
                            ' The select list is the other branches' one: a "*" over both tables
                            ' would name their two BookId columns after their tables.
                            SQ = "SELECT Book.*, Author.Name " & _
                                 "FROM Book LEFT JOIN Author ON Book.BookId = " & _
                                 "Author.BookId WHERE (((Book.[Active])=True) AND ((" & _
                                 "Author.Name)='" & ts1replace & "'));"
                        ElseIf (ToolStripComboBox2.Text) = "Description" Then
                            ' The Description field is searched in the Blurb column of Book.
                            SQ = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = " & _
                                 "Author.BookId WHERE Book.[Active] = True AND Book.[Blurb] = '" & ts1replace & "';"
                        Else
                            SQ = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = " & _
                                 "Author.BookId WHERE Book.[Active] = True AND Book.[" & _
                                 tsfield & "] = '" & ts1replace & "';"
                        End If
                    ' Percent signs on both sides match the text anywhere in the field: "war"
                    ' gives LIKE '%war%'.
                    Case "Contains"
                        If (ToolStripComboBox2.Text) = "Author" Then
                            SQ = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = " & _
                                 "Author.BookId WHERE (((Book.[Active])=True) AND ((" & _
                                 "Author.Name) LIKE '%" & ts1replace & "%'));"
                        ElseIf (ToolStripComboBox2.Text) = "Description" Then
                            SQ = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = " & _
                                 "Author.BookId WHERE (((Book.[Active])=True) AND ((Book.[Blurb]) LIKE '%" & ts1replace & "%'));"
                        Else
                            SQ = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = " & _
                                 "Author.BookId WHERE (((Book.[Active])=True) AND ((Book.[" & _
                                 tsfield & "]) LIKE '%" & ts1replace & "%'));"
                        End If
                    ' Greater than and Less than use the column named in tsfield, with the text
                    ' converted by CInt and left unquoted.
                    Case "Greater than"
                        SQ = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = " & _
                             "Author.BookId WHERE (((Book.[Active])=True) AND ((Book.[" & _
                             tsfield & "]) > " & CInt(ts1replace) & "));"
                    Case "Less than"
                        SQ = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = " & _
                             "Author.BookId WHERE (((Book.[Active])=True) AND ((Book.[" & _
                             tsfield & "]) < " & CInt(ts1replace) & "));"
                End Select
                'then, run
                Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                ' The query is not run in this method. Selecting the first root node and then the
                ' third makes the selection change even when the third node was already selected.
                ' EnsureVisible then scrolls the third node into view.
                Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(2) 'select collection section node
                Me.TreeView1.SelectedNode.EnsureVisible()
            Catch ex As Exception
                ' The message depends on the field. Any field other than Rating or Year gets the
                ' generic wording.
                Select Case ToolStripComboBox2.Text
                    Case "Rating"
                        MsgBox("You have entered an invalid value as search parameter, please correct." & vbNewLine & _
                               "For info, rating parameter should be a number between 0 and 5 (and not: " & ts1replace.ToString(CultureInfo.CurrentCulture) & ").", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning !")
                    Case "Year"
                        MsgBox("You have entered an invalid value as search parameter, please correct." & vbNewLine & _
                               "For info, year parameter should be a number (and not: " & ts1replace.ToString(CultureInfo.CurrentCulture) & ").", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning !")
                    Case Else
                        MsgBox("You have entered an invalid value as search parameter, please correct." & vbNewLine & _
                               ts1replace.ToString(CultureInfo.CurrentCulture) & " is a wrong value.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning !")
                End Select
                ' Only the cursor is reset; the list keeps its current items.
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub
#End Region
#Region "BookInfo add comment."
    ''' <summary>
    ''' Label8 holds the id of the book shown in the detail panel. An empty label does nothing. An
    ''' id of 0 shows a message instead of opening the comment box for editing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Label8.Text <> "" Then
            Dim editbookid As Integer = CInt(Label8.Text)
            Try
                If editbookid <> 0 Then
                    ActivateComments()
                    TextBox1.Focus()
                Else
                    MsgBox("No book is selected !", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error ...")
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Cancels editing by leaving comment mode and reloading the panel for the book id in Label8.
    ''' An empty or non-numeric Label8 makes CInt throw, and the reload is skipped without a
    ''' message.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        DeactivateComments()

        'Cancel edit => redisplay infos for selected book.
        Try : UpdateLabels(CInt(Label8.Text))
        Catch ex As Exception
        End Try

        ' TextBox1 is made read-only after the reload, whatever state DeactivateComments left it
        ' in.
        TextBox1.ReadOnly = True
    End Sub
#End Region

End Class
