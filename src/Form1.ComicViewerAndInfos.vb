' Drives several parts of the main form: switching the comment box between editing and read-only,
' a page-by-page viewer for comic archives, a check for books whose files are missing on disk, and
' bulk editing of author, year, publisher and ISBN for the selected list items. The viewer's
' handlers share state: cbFiles holds the archive's page names, CBZBox.Tag holds the current
' zero-based page index, CBZControl.Tag holds the book id, and CBZLOAD mutes the page combo's
' TextChanged handler while its list is rebuilt. Each page is read from a per-book folder under
' UsrTmpDir and is extracted from the archive named in the second tab's tooltip only when it is
' not already there. Edits are written through ModDB first, then copied into the list cells with
' SetSubItemValue, and UpdateLabels runs last.
Imports System.IO
Partial Public Class Form1
  Inherits System.Windows.Forms.Form

#Region "Declarations"

#Region "Events"

  ''' <summary>
  ''' Saves the comment for the book whose id is shown in Label8. The editing controls are switched
  ''' off first, so if Label8 is not numeric or the save throws, the error is swallowed, nothing is
  ''' stored, and the box still ends up read-only.
  ''' </summary>
  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    DeactivateComments()
    With Me
      Try
        Dim BookID As Integer = CInt(.Label8.Text)
        ModDB.DB_Book_SetComment(BookID, .TextBox1.Text)
      Catch ex As Exception
      End Try
      .TextBox1.ReadOnly = True
    End With
  End Sub


  ''' <summary>
  ''' Puts the comment box into edit mode by disabling Button1 and enabling Button2 and Button3.
  ''' DeactivateComments below sets exactly the opposite states.
  ''' </summary>
  Public Sub ActivateComments()
    With Me
      .Button1.Enabled = False
      .Button2.Enabled = True
      .Button3.Enabled = True
      .TextBox1.ReadOnly = False
    End With
  End Sub

  Public Sub DeactivateComments()
    With Me
      .Button1.Enabled = True
      .Button2.Enabled = False
      .Button3.Enabled = False
      .TextBox1.ReadOnly = True
    End With
  End Sub

  ''' <summary>
  ''' Swaps the web browser for the comic viewer and resets the page label to "Page 1/N" and the
  ''' page combo. It loads no image and does not set CBZBox.Tag, and the navigation handlers below
  ''' read that Tag as the current page index.
  ''' </summary>
  Private Sub ShowCBZ(Optional ByVal Filename As String = "", Optional ByVal NumPages As Integer = 0)
    With Me
      .WebBrowser1.Visible = False
      .ToolStripLabel4.Text = Filename
      .ToolStripLabel3.Text = "Page 1/" & NumPages.ToString(Globalization.CultureInfo.InvariantCulture)
      LoadPages(NumPages)
      .CBZControl.Visible = True
      CBZBox.Visible = True
      CBZBox.BringToFront()
    End With
  End Sub

  Private Sub HideCBZ()
    With Me
      .CBZControl.Visible = False
      .WebBrowser1.Visible = True
      CBZBox.Visible = False
    End With
  End Sub

  ''' <summary>
  ''' Refills the page combo with the numbers 1 to Numpages; with zero pages it is left empty.
  ''' CBZLOAD stays True for the whole rebuild so the placeholder text does not reach
  ''' CBZComboBox_TextChanged, where CInt of that text would fail and that handler's catch would
  ''' call LoadPages again.
  ''' </summary>
  Private Sub LoadPages(ByVal Numpages As Integer)
    CBZLOAD = True
    With Me
      .CBZComboBox.Items.Clear()
      For i As Integer = 1 To Numpages
        .CBZComboBox.Items.Add(i.ToString)
      Next
      .CBZComboBox.Text = "Goto page ..."
    End With
    CBZLOAD = False
  End Sub

  Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
    ' Moves forward only while the current index is below the last index. Example: with 10 pages
    ' the upper bound is 9, so from Tag 8 it loads index 9 and shows "Page 10/10", and from Tag 9
    ' it does nothing.
    If CInt(CBZBox.Tag) < cbFiles.GetUpperBound(0) Then
      'Selected book id
      Dim BookID As Integer = CInt(CBZControl.Tag)
      'Page id
      Dim PEXID As Integer = CInt(CBZBox.Tag) + 1
      'Page filename
      Dim Page As String = UsrTmpDir & "\" & BookID & "\" & cbFiles(PEXID).ToString
      ' A page that was extracted earlier is reused from the temp folder. Otherwise it is
      ' extracted from the archive, and the path that call returns is loaded instead.
      If Not File.Exists(Page) Then Page = ExtractFileFromCBArchive(TabControl1.TabPages(1).ToolTipText, BookID, cbFiles(PEXID))
      ' GetFullPath makes the location absolute before Load reads the image synchronously.
      CBZBox.ImageLocation = IO.Path.GetFullPath(Page)
      CBZBox.Load()
      CBZBox.Tag = PEXID
      ToolStripLabel3.Text = "Page " & (PEXID + 1).ToString(Globalization.CultureInfo.CurrentCulture) & "/" & (cbFiles.GetUpperBound(0) + 1).ToString()
    End If
  End Sub

  Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
    ' Moves back only while the current index is above zero, so the first page stays put.
    If (CBZBox.Tag > 0) Then
      'Selected book id
      Dim BookID As Integer = CInt(CBZControl.Tag)
      'Page id
      Dim PEXID As Integer = CInt(CBZBox.Tag) - 1
      'Page filename
      Dim Page As String = UsrTmpDir & "\" & BookID & "\" & cbFiles(PEXID).ToString
      If Not File.Exists(Page) Then Page = ExtractFileFromCBArchive(TabControl1.TabPages(1).ToolTipText, BookID, cbFiles(PEXID))
      CBZBox.ImageLocation = IO.Path.GetFullPath(Page)
      CBZBox.Load()
      ' The label uses the old Tag before it is updated on the next line. The old zero-based index
      ' equals the new one-based page number: going from Tag 3 to index 2 shows "Page 3/N".
      ToolStripLabel3.Text = "Page " & CBZBox.Tag.ToString & "/" & (cbFiles.GetUpperBound(0) + 1).ToString
      CBZBox.Tag = PEXID
    End If
  End Sub

  ''' <summary>
  ''' Jumps to index 0 with no bounds check, so cbFiles must hold at least one entry or the indexing
  ''' throws.
  ''' </summary>
  Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
    '1st page
    'Selected book id
    Dim BookID As Integer = CInt(CBZControl.Tag)
    'Page filename
    Dim Page As String = UsrTmpDir & "\" & BookID & "\" & cbFiles(0).ToString
    If Not File.Exists(Page) Then Page = ExtractFileFromCBArchive(TabControl1.TabPages(1).ToolTipText, BookID, cbFiles(0))
    CBZBox.ImageLocation = IO.Path.GetFullPath(Page)
    CBZBox.Load()
    ToolStripLabel3.Text = "Page 1/" & (cbFiles.GetUpperBound(0) + 1).ToString
    CBZBox.Tag = 0
  End Sub

  ''' <summary>
  ''' Jumps to the last index, GetUpperBound(0), and shows it as page N of N.
  ''' </summary>
  Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
    'Last page
    'Selected book id
    Dim BookID As Integer = CInt(CBZControl.Tag)
    'Page filename
    Dim Page As String = UsrTmpDir & "\" & BookID & "\" & cbFiles(cbFiles.GetUpperBound(0)).ToString
    If Not File.Exists(Page) Then Page = ExtractFileFromCBArchive(TabControl1.TabPages(1).ToolTipText, BookID, cbFiles(cbFiles.GetUpperBound(0)))
    CBZBox.ImageLocation = IO.Path.GetFullPath(Page)
    CBZBox.Load()
    CBZBox.Tag = cbFiles.GetUpperBound(0)
    ToolStripLabel3.Text = "Page " & (cbFiles.GetUpperBound(0) + 1).ToString(Globalization.CultureInfo.CurrentCulture) & "/" & (cbFiles.GetUpperBound(0) + 1).ToString()
  End Sub

  ''' <summary>
  ''' Treats the combo text as a one-based page number. For example, "5" loads index 4 and shows
  ''' "Page 5/N". Text that is not a number, or is out of range such as "0" (index -1), throws, and
  ''' the catch rebuilds the list, which puts the placeholder back under CBZLOAD.
  ''' </summary>
  Private Sub CBZComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBZComboBox.TextChanged
    If CBZLOAD = False Then
      Try
        'Selected book id
        Dim BookID As Integer = CInt(CBZControl.Tag)
        'Page id
        Dim PEXID As Integer = CInt(CBZComboBox.Text) - 1
        'Page filename
        Dim Page As String = UsrTmpDir & "\" & BookID & "\" & cbFiles(PEXID).ToString
        If Not File.Exists(Page) Then Page = ExtractFileFromCBArchive(TabControl1.TabPages(1).ToolTipText, BookID, cbFiles(PEXID))
        CBZBox.ImageLocation = IO.Path.GetFullPath(Page)
        CBZBox.Load()
        CBZBox.Tag = PEXID
        ToolStripLabel3.Text = "Page " & (PEXID + 1).ToString(Globalization.CultureInfo.CurrentCulture) & "/" & (cbFiles.GetUpperBound(0) + 1).ToString()
      Catch ex As Exception
        LoadPages(cbFiles.GetUpperBound(0) + 1)
      End Try
    End If
  End Sub


  ''' <summary>
  ''' Looks for missing files and updates the GUI.
  ''' </summary>
  Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
    ' The progress bar counts list items, and each item in the loop below adds one.
    Me.ToolStripProgressBar1.Maximum = ListView1.Items.Count
    Me.ToolStripProgressBar1.Minimum = 0
    Me.ToolStripProgressBar1.Style = ProgressBarStyle.Continuous
    Me.ToolStripProgressBar1.Value = 0
    Me.Cursor = Cursors.WaitCursor
    Dim DontAskLost As Boolean = False
    Dim saved As Boolean = False
    Dim FLost As Integer = 0
    Dim cnode As TreeNode = TreeView1.SelectedNode
    Dim cbID As Integer
    Try
      If ListView1.Items.Count > 0 Then
        ' Yes removes missing books from every collection and marks them inactive. No only colours
        ' them orange and counts them. Cancel leaves before any book is checked.
        Dim MSGBXREP As Microsoft.VisualBasic.MsgBoxResult = MsgBox("Remove entries for files not found on disk ?" & vbCrLf & "WARNING! Ensure your network drives are connected, otherwise you could delete unwanted files !", MsgBoxStyle.YesNoCancel, "Question")
        If MSGBXREP = MsgBoxResult.Yes Then
          DontAskLost = True
        ElseIf MSGBXREP = MsgBoxResult.Cancel Then
          Me.Cursor = Cursors.Default
          Exit Sub
        End If
        For Each LI As ListViewItem In ListView1.Items
          Me.ToolStripProgressBar1.Increment(1)
          cbID = CInt(LI.Tag)
          ' In Details view with a Filename column (id above zero), the path is taken from that
          ' list cell. Otherwise it is read from the book's database row.
          If ListView1.View = View.Details And Me.GetColumnIDbyText("Filename") > 0 Then
            If Not File.Exists(LI.SubItems(GetColumnIDbyText("Filename")).Text) Then
              If DontAskLost Then
                ' Missing books are not deleted here. They are taken out of all collections and
                ' flagged inactive, and saved records that the tree needs refreshing.
                ModDB.DB_RemoveBookFromAllCollections(cbID)
                ModDB.DB_Book_SetActive(cbID, False)
                saved = True
              Else
                LI.BackColor = Color.Orange
                FLost += 1
              End If
            End If
          Else
            Dim BRow As DataRow = ModDB.GetBookRowbyID(cbID)
            If Not File.Exists(BRow("Filename").ToString()) Then
              If DontAskLost Then
                ModDB.DB_RemoveBookFromAllCollections(cbID)
                ModDB.DB_Book_SetActive(cbID, False)
                saved = True
              Else
                LI.BackColor = Color.Orange
                FLost += 1
              End If
            End If
          End If
        Next
        If FLost > 0 Then MsgBox("There are " + FLost.ToString + " files not found (check them underlined in orange)", MsgBoxStyle.Exclamation, "Files not found :")
      Else
        MsgBox("There are no files to check", MsgBoxStyle.Exclamation, "Error")
      End If
    Catch ex As Exception
      ' The check stopped at this book.
      MsgBox(ex.Message)
    Finally
      ' Selecting the first node and then the saved node again raises the tree's selection change
      ' twice, so the view is reloaded after books were deactivated. This runs even when an
      ' exception stopped the loop part-way.
      If saved Then TreeView1.SelectedNode = TreeView1.Nodes(0) : TreeView1.SelectedNode = cnode
      Me.ToolStripProgressBar1.Value = 0
      Me.Cursor = Cursors.Default
    End Try
  End Sub


  ''' <summary>
  ''' The three toolbar buttons below only forward to their menu handlers, and only when a list item
  ''' is selected.
  ''' </summary>
  Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
    If ABookIsSelected() Then
      AutoUpdateToolStripMenuItem_Click(sender, e)
    Else
      MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
    End If

  End Sub

  Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
    If ABookIsSelected() Then
      ISBNLookupWebToolStripMenuItem_Click(sender, e)
    Else
      MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
    End If

  End Sub

  Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
    If ABookIsSelected() Then
      GenerateCoverArtToolStripMenuItem_Click(sender, e)
    Else
      MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
    End If

  End Sub


  Private Sub ClearEBookInfosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearEBookInfosToolStripMenuItem.Click
    If ABookIsSelected() Then
      Dim cbID As Integer
      Me.Cursor = Cursors.WaitCursor
      ListView1.BeginUpdate()
      ' After confirmation, each selected book's ISBN, author, publisher and year are set to
      ' "NULL" in the database and their cells are blanked. An exception skips the remaining
      ' fields of that book only, and the loop goes on with the next one.
      If MsgBox("WARNING ! This will erase all ISBN, Author, Publisher and Year data from selected books." + vbCrLf + "Do you really want to continue ?", MsgBoxStyle.OkCancel, "Erase all infos") = MsgBoxResult.Ok Then
        For Each lvitem As ListViewItem In ListView1.SelectedItems
          Try
            cbID = CInt(lvitem.Tag)
            ModDB.DB_Book_SetISBN(cbID, "NULL")
            SetSubItemValue(lvitem, "ISBN", "")
            ModDB.DB_Book_SetAuthor(cbID, "NULL")
            SetSubItemValue(lvitem, "Author", "")
            ModDB.DB_Book_SetPublisher(cbID, "NULL")
            SetSubItemValue(lvitem, "Publisher", "")
            ModDB.DB_Book_SetYear(cbID, "NULL")
            SetSubItemValue(lvitem, "Year", "")
          Catch ex As Exception
          Finally
          End Try
        Next
      End If
      ' EndUpdate pairs with the BeginUpdate above, whether the user confirmed or cancelled.
      ListView1.EndUpdate()
      Me.Enabled = True
      Me.Cursor = Cursors.Default
    Else
      MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
    End If
  End Sub

  ''' <summary>
  ''' Changes a cell only in Details view and only when the named column exists (its id is not 0).
  ''' An empty value shrinks the column to its header width, and any other value widens it to fit
  ''' its content.
  ''' </summary>
  Private Sub SetSubItemValue(ByVal Item As ListViewItem, ByVal Column As String, ByVal Value As String)
    With Me
      If .ListView1.View = View.Details AndAlso .GetColumnIDbyText(Column) <> 0 Then
        Item.SubItems(.GetColumnIDbyText(Column)).Text = Value
        If Value = "" Then
          .ListView1.Columns(.GetColumnIDbyText(Column)).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        Else
          .ListView1.Columns(.GetColumnIDbyText(Column)).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
      End If
    End With
  End Sub

  Private Sub AuthorToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuthorToolStripMenuItem1.Click
    ' The database column compared here is "Name", while the list column updated is "Author".
    Dim col As String = "Name"
    Dim cbID As Integer
    If ABookIsSelected() Then
      Try
        Me.Cursor = Cursors.WaitCursor
        My.Application.DoEvents()
        Dim BRow As DataRow = Nothing
        Dim Title, New_Value, Old_Value As String
        ' One prompt supplies the value for every selected book. A cancelled prompt changes
        ' nothing.
        New_Value = InputBox("Please enter Author " & col & " for selected book(s)", "Author " & col & " ...", "")
        If Not IsInputCancelled(New_Value) Then
          For Each lvitem As ListViewItem In ListView1.SelectedItems
            cbID = CInt(lvitem.Tag)
            BRow = ModDB.GetBookRowbyID(cbID)
            Old_Value = BRow(col).ToString()
            Title = BRow("Title").ToString()
            ' Books that already hold the entered value are skipped, so neither the database nor
            ' the cell is touched.
            If New_Value <> Old_Value Then
              Dim Cell As String = New_Value
              ' Blank or whitespace-only input stores "NULL" instead of the text.
              If Trim(New_Value) = "" Or New_Value = vbNullString Then
                ModDB.DB_Book_SetAuthor(cbID, "NULL")
              Else
                Try
                  ModDB.DB_Book_SetAuthor(cbID, New_Value)
                Catch ex As Exception
                  ' A failed write shows "ERROR !" in this book's list cell; the next books still
                  ' get the value entered.
                  Cell = "ERROR !"
                End Try
              End If
              SetSubItemValue(lvitem, "Author", Cell)
            End If
          Next
        End If
      Catch ex As Exception
      Finally
        ' UpdateLabels receives the id of the last book handled, or 0 if the loop never set one.
        UpdateLabels(cbID)
        Me.Cursor = Cursors.Default
      End Try
    Else
      MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
    End If
  End Sub

  ''' <summary>
  ''' Follows the same pattern as the author editor, with "Year" used as both the database column
  ''' and the list column.
  ''' </summary>
  Private Sub YearToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YearToolStripMenuItem1.Click
    Dim col As String = "Year"
    Dim cbID As Integer
    If ABookIsSelected() Then
      Try
        Me.Cursor = Cursors.WaitCursor
        My.Application.DoEvents()
        Dim BRow As DataRow = Nothing
        Dim Title, New_Value, Old_Value As String
        New_Value = InputBox("Please enter " & col & " for selected book(s).", col & " ...", "")
        If Not IsInputCancelled(New_Value) Then
          For Each lvitem As ListViewItem In ListView1.SelectedItems
            cbID = CInt(lvitem.Tag)
            BRow = ModDB.GetBookRowbyID(cbID)
            Old_Value = BRow(col).ToString()
            Title = BRow("Title").ToString()
            If New_Value <> Old_Value Then
              Dim Cell As String = New_Value
              If Trim(New_Value) = "" Or New_Value = vbNullString Then
                ModDB.DB_Book_SetYear(cbID, "NULL")
              Else
                Try
                  ModDB.DB_Book_SetYear(cbID, New_Value)
                Catch ex As Exception
                  ' Only this book's cell shows the error; the remaining books are still written
                  ' with the value entered.
                  Cell = "ERROR !"
                End Try
              End If
              SetSubItemValue(lvitem, col, Cell)
            End If
          Next
        End If
      Catch ex As Exception
      Finally
        UpdateLabels(cbID)
        Me.Cursor = Cursors.Default
      End Try
    Else
      MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
    End If
  End Sub

  ''' <summary>
  ''' Follows the same pattern as the author editor, with "Publisher" used as both the database
  ''' column and the list column.
  ''' </summary>
  Private Sub PublisherToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PublisherToolStripMenuItem1.Click
    Dim col As String = "Publisher"
    Dim cbID As Integer
    If ABookIsSelected() Then
      Try
        Me.Cursor = Cursors.WaitCursor
        My.Application.DoEvents()
        Dim BRow As DataRow = Nothing
        Dim Title, New_Value, Old_Value As String
        New_Value = InputBox("Please enter " & col & " for selected book(s)", col & " ...", "")
        If Not IsInputCancelled(New_Value) Then
          For Each lvitem As ListViewItem In ListView1.SelectedItems
            cbID = CInt(lvitem.Tag)
            BRow = ModDB.GetBookRowbyID(cbID)
            Old_Value = BRow(col).ToString()
            Title = BRow("Title").ToString()
            If New_Value <> Old_Value Then
              Dim Cell As String = New_Value
              If Trim(New_Value) = "" Or New_Value = vbNullString Then
                ModDB.DB_Book_SetPublisher(cbID, "NULL")
              Else
                Try
                  ModDB.DB_Book_SetPublisher(cbID, New_Value)
                Catch ex As Exception
                  Cell = "ERROR !"
                End Try
              End If
              SetSubItemValue(lvitem, col, Cell)
            End If
          Next
        End If
      Catch ex As Exception
      Finally
        UpdateLabels(cbID)
        Me.Cursor = Cursors.Default
      End Try
    Else
      MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
    End If
  End Sub

  ''' <summary>
  ''' Unlike the other editors, this one prompts separately for each selected book, with its title
  ''' shown and its current ISBN as the default. Cancelling one prompt skips only that book.
  ''' </summary>
  Private Sub ISBNToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ISBNToolStripMenuItem1.Click
    Dim col As String = "ISBN"
    Dim cbID As Integer
    If ABookIsSelected() Then
      Try
        Me.Cursor = Cursors.WaitCursor
        My.Application.DoEvents()
        Dim BRow As DataRow = Nothing
        Dim Title, New_Value, Old_Value As String
        For Each lvitem As ListViewItem In ListView1.SelectedItems
          cbID = CInt(lvitem.Tag)
          BRow = ModDB.GetBookRowbyID(cbID)
          Old_Value = BRow(col).ToString()
          Title = BRow("Title").ToString()
          New_Value = InputBox("Please enter " & col & " for book :" & vbCrLf & Title, col & " ...", Old_Value)
          If Not IsInputCancelled(New_Value) Then
            If New_Value <> Old_Value Then
              If Trim(New_Value) = "" Or New_Value = vbNullString Then
                ModDB.DB_Book_SetISBN(cbID, "NULL")
              Else
                Try
                  ModDB.DB_Book_SetISBN(cbID, New_Value)
                Catch ex As Exception
                  ' The error text replaces New_Value only for this book's cell. The next
                  ' iteration prompts again, so it is not carried over to other books.
                  New_Value = "ERROR !"
                End Try
              End If
              SetSubItemValue(lvitem, col, New_Value)
            End If
          End If
        Next
      Catch ex As Exception
      Finally
        UpdateLabels(cbID)
        Me.Cursor = Cursors.Default
      End Try
    Else
      MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
    End If
  End Sub


#End Region


#End Region

End Class
