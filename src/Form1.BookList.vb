' Fills and manages the main form's book list. LoadBooksTHUMB reads books from the Jet database
' through OleDb and builds one ListViewItem per book, with the BookId in Tag and a cover key into
' ImageList2. The selection, double-click, drag, sort and owner-draw handlers read that Tag back
' and fetch the book's row again with GetBookRowbyID. The shared SORT flag sets the order of the
' SQL query and the direction of the next column sort, and each column sort is followed by
' SetItemsColors to restripe the rows. The file menu handlers create, open or copy the database
' file and switch to it through DBReload or a new connection string.
Imports System.Data.OleDb
Imports System.IO
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds all items into an array first and adds them with one AddRange between BeginUpdate and
    ''' EndUpdate, so the list repaints once. The items are appended to whatever ListView1 already
    ''' holds.
    ''' </summary>
    Private Sub LoadBooksTHUMB(ByVal CollectionID As Integer, Optional ByVal Query As String = "")
        Me.Cursor = Cursors.WaitCursor
        Dim sSQL As String = ""
        Dim da As OleDbDataAdapter
        Dim dt As DataTable
        Dim vSort As String
        ' SORT False gives ascending titles and True gives descending ones. listview1_ColumnClick
        ' flips the same flag.
        If Not SORT Then
            vSort = "ASC"
        Else
            vSort = "DESC"
        End If
        If Query = "" Then
            ' Only rows linked to the collection through Collection_Book and marked Active are
            ' read. For example, collection 3 with SORT False ends in "WHERE C.CollectionId = 3
            ' AND B.Active=True ORDER BY B.Title ASC".
            sSQL = "SELECT B.Title, B.CoverArt, B.BookId, B.Filename FROM Book B INNER JOIN Collection_Book C ON C.BookId = B.BookId WHERE C.CollectionId = " & CollectionID.ToString(CultureInfo.CurrentCulture) & " AND B.Active=True ORDER BY B.Title " & vSort

        Else
            ' A custom Query replaces the whole statement and CollectionID is ignored. It must
            ' return BookId, Title, CoverArt and Filename, which the loop reads.
            sSQL = Query
        End If

        da = New OleDbDataAdapter(sSQL, myConnString)
        dt = New DataTable
        ' The table's string comparisons follow the invariant culture rather than the user's.
        dt.Locale = CultureInfo.InvariantCulture
        da.Fill(dt)
        da.Dispose()
        da = Nothing
        ' VB array bounds are inclusive, so this gives exactly Rows.Count slots. An empty result
        ' gives a zero-length array and adds nothing to the list.
        Dim ListArray(dt.Rows.Count - 1) As ListViewItem
        Dim vID As Integer
        Try

            For i = 0 To dt.Rows.Count - 1
                vID = CInt(dt.Rows(i)("BookId"))
                ListArray(i) = New ListViewItem
                With ListArray(i)
                    ' Tag holds the BookId that the other handlers read back with CInt.
                    .Tag = vID
                    If Not dt.Rows(i).IsNull("Title") Then
                        .Text = dt.Rows(i)("Title").ToString
                    Else
                        ' A book without a title is shown by its file name.
                        .Text = Path.GetFileNameWithoutExtension(dt.Rows(i)("Filename").ToString)
                    End If
                    If Not dt.Rows(i).IsNull("CoverArt") Then
                        GetPicFromBookIDAndPutInImageList(dt.Rows(i))
                        ' The key matches the one GetPicFromBookIDAndPutInImageList stores under,
                        ' so BookId 42 uses "Val42".
                        .ImageKey = "Val" & vID.ToString

                    Else
                        ' Books without a cover share the placeholder that SetImageListSIZE puts
                        ' into ImageList2.
                        .ImageKey = "images.jpg"
                    End If

                End With
            Next

        Catch ex As Exception
            ' The items not made are left out, and the user is told why.
            ListArray = Array.FindAll(ListArray, Function(Item) Item IsNot Nothing)
            MsgBox(ex.Message)
        Finally

            ' Finally also runs after the Catch, so any items made before a failure are still
            ' shown.
            ListView1.BeginUpdate()
            ListView1.Items.AddRange(ListArray)
            ListView1.EndUpdate()

            dt.Dispose()
            dt = Nothing
        End Try
        ' Counts every item in the list, not only the rows just read.
        ToolStripLabel1.Text = ListView1.Items.Count.ToString(CultureInfo.CurrentCulture) & " Books in Collection"
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Stripes rows by their current Index: rows 0 and 2 are white, rows 1 and 3 take the menu bar
    ''' colour. This only happens in Details view without a background image, and any error is
    ''' ignored. It is called after each column sort because sorting changes the indexes.
    ''' </summary>
    Sub SetItemsColors()
        Try
            If Me.ListView1.View = View.Details Then
                If Me.ListView1.BackgroundImage Is Nothing Then
                    Dim item As ListViewItem
                    For Each item In ListView1.Items
                        If item.Index Mod 2 = 0 Then
                            item.BackColor = Color.White
                        Else
                            item.BackColor = SystemColors.MenuBar
                        End If

                    Next
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
        ' DRAGGING is True only while DoDragDrop runs, which returns once the drop has ended.
        DRAGGING = True
        ' The tree's selection is saved here and put back after the drop, which undoes any change
        ' made while dragging over the tree.
        NodeBeforeDrag = TreeView1.SelectedNode
        DoDragDrop(e.Item, DragDropEffects.Copy Or DragDropEffects.Move)
        ' Mono's drag takes the button's release, which would reset the list's inner item control:
        ' it kept the dragged row as the pressed one, and the next click in the list focused that
        ' row's old place, past the end once the drop had taken the row off. It is reset here.
        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' GetField returns Nothing where ListView has no item_control field, and the reset is then
        ' skipped.
        Dim ItemControl As Reflection.FieldInfo = GetType(ListView).GetField("item_control", Flags)
        If ItemControl IsNot Nothing Then ItemControl.FieldType.GetMethod("ResetMouseState", Flags).Invoke(ItemControl.GetValue(ListView1), Nothing)
        TreeView1.SelectedNode = NodeBeforeDrag
        DRAGGING = False
    End Sub

    ''' <summary>
    ''' Only a single selection loads the book's labels and cover. With several items selected, the
    ''' labels and picture are left as they were.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        DeactivateComments()
        If ListView1.SelectedItems.Count = 1 Then
            Dim BKID As Integer
            Try
                BKID = CInt(ListView1.SelectedItems.Item(0).Tag)
                Dim tBR As DataRow = GetBookRowbyID(BKID)
                UpdateLabels(BKID, tBR)
                ' A failure in reading the row or decoding the cover only clears the picture.
                If Not tBR.IsNull("CoverArt") Then
                    Dim bmp As Bitmap = DirectCast(LoadImageFromBytes(DirectCast(tBR("CoverArt"), Byte())), Bitmap)
                    bmp = OptimizeImage(bmp)
                    PictureBox1.Image = bmp
                Else
                    PictureBox1.Image = Nothing
                End If
            Catch ex As Exception
                PictureBox1.Image = Nothing

            End Try
        End If
        If ListView1.SelectedItems.Count > 0 Then
            ' The first menu item's Enabled stands for the whole menu's state, so the items are
            ' switched only when the selection goes from none to some or back.
            If Not (Me.BookMenuStrip.Items.Item(0).Enabled) Then
                Dim MI As System.Windows.Forms.ToolStripItem
                For Each MI In BookMenuStrip.Items
                    MI.Enabled = True
                Next
                ' A negative ActualNodeSelected keeps the move and remove collection commands
                ' disabled.
                If ActualNodeSelected < 0 Then
                    MoveToCollectionToolStripMenuItem.Enabled = False
                    RemoveFromCollectionToolStripMenuItem.Enabled = False
                End If
            End If
        Else
            If Me.BookMenuStrip.Items.Item(0).Enabled Then
                Dim MI As System.Windows.Forms.ToolStripItem
                For Each MI In BookMenuStrip.Items
                    MI.Enabled = False
                Next
                ' With nothing selected, only the sort and column commands stay usable.
                SortByRatingToolStripMenuItem.Enabled = True
                SortAlphabeticallyToolStripMenuItem.Enabled = True
                ColumnsToolStripMenuItem.Enabled = True
                PictureBox1.BackgroundImage = Pict1BG
            End If
            CleanLabels()
        End If
        ' The background picture shows only behind an empty PictureBox1, so it never sits behind a
        ' cover.
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.BackgroundImage = Nothing
        Else
            PictureBox1.BackgroundImage = Pict1BG
        End If
    End Sub

    ''' <summary>
    ''' With vUseInternalViewer on, the book opens inside the form, chosen by its extension;
    ''' otherwise StartProcess opens it outside. Either way MarkAsRead records the read, and in
    ''' Details view the Last Read and Read Count cells of the selected row are updated in place.
    ''' </summary>
    Private Sub listview1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick

        If vUseInternalViewer Then
            Dim vfilepath = ""
            Dim bkID As Integer
            Dim tempBookPath As String = ""
            Try
                ' Any exception in this block, including having no selected item, is caught and
                ' ends the handler silently, before the read is recorded.
                bkID = CInt(ListView1.SelectedItems(0).Tag)
                Dim TMPROW As DataRow = GetBookRowbyID(bkID)
                vfilepath = TMPROW("Filename").ToString
                tempBookPath = IO.Path.GetExtension(vfilepath)
                If Not IO.File.Exists(vfilepath) Then
                    MsgBox("File not found.")
                    ' A missing file leaves the book unmarked.
                    Exit Sub
                End If

                Select Case tempBookPath.ToLower(CultureInfo.CurrentCulture)
                    Case ".chm"
                        StartProcess(vfilepath, True)
                        Me.WebBrowser1.Navigate("about:blank")

                    Case ".cbr", ".cbz"
                        cbFiles = Nothing
                        cbFiles = GetFilenamesCBArchive(vfilepath)
                        ' Only the first entry is extracted and shown. Its file lands in UsrTmpDir
                        ' under a folder named by the BookId, so book 7 gives UsrTmpDir\7\
                        ' followed by the entry name.
                        ExtractFileFromCBArchive(vfilepath, bkID, cbFiles(0))
                        CBZBox.ImageLocation = IO.Path.GetFullPath(UsrTmpDir & "\" & bkID & "\" & cbFiles(0).ToString)
                        CBZBox.Load()
                        Me.TabControl1.TabPages(1).ToolTipText = vfilepath
                        ' The page count is the upper bound plus one, so entries 0 to 9 give 10.
                        ShowCBZ(vfilepath, cbFiles.GetUpperBound(0) + 1)
                        ' CBZBox.Tag starts at 0, the index of the entry just shown.
                        CBZBox.Tag = 0
                        CBZControl.Tag = bkID
                        Me.TabControl1.SelectedTab = Me.TabControl1.TabPages.Item(1)
                        Me.CBZComboBox.Focus()
                        Me.WebBrowser1.Navigate("about:blank")
                    Case Else
                        WebBrowser1.Navigate(vfilepath)
                        ' Pumps messages until the browser shows the requested file, compared
                        ' case-insensitively. It also stops when the focus leaves the form and
                        ' its controls, or the browser is disposed. There is no other way out of
                        ' the loop.
                        While (Not WebBrowser1.IsDisposed)
                            My.Application.DoEvents()
                            If LCase(WebBrowser1.Url.LocalPath) = LCase(vfilepath) Then
                                HideCBZ()
                                Me.TabControl1.SelectedTab = Me.TabControl1.TabPages.Item(1)
                                WebBrowser1.Focus()
                                Me.TabControl1.TabPages(1).ToolTipText = Path.GetFileNameWithoutExtension(vfilepath)
                                Exit While
                            ElseIf Not Me.ContainsFocus Then
                                Exit While
                            End If
                        End While
                End Select
                UpdateLabels(bkID)
                MarkAsRead(bkID, CInt(TMPROW.Item("ReadCount")))

                If TreeView1.SelectedNode.Tag.ToString <> "-1" Then

                    Select Case ListView1.View
                        Case View.Details
                            ' In this branch the c_LastRead and c_ReadCount flags decide whether
                            ' the columns are updated, while the other branch asks
                            ' GetColumnIDbyText.
                            If c_LastRead = True Then
                                ListView1.SelectedItems(0).SubItems(GetColumnIDbyText("Last Read")).Text = DateTime.Now.ToString
                                ListView1.Columns(GetColumnIDbyText("Last Read")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                            End If
                            If c_ReadCount = True Then
                                ' One is added to the count held in TMPROW, so a stored 3 is shown
                                ' as 4.
                                ListView1.SelectedItems(0).SubItems(GetColumnIDbyText("Read Count")).Text = (CInt(TMPROW("ReadCount")) + 1).ToString(CultureInfo.CurrentCulture)
                            End If
                    End Select
                End If

            Catch ex As System.Exception

            End Try
        Else
            If ABookIsSelected() Then
                Dim vfilepath As String = ""
                Try
                    Dim SelItem As ListViewItem = ListView1.SelectedItems(0)
                    Dim bkID As Integer = CInt(SelItem.Tag)
                    Dim TMPROW As DataRow = GetBookRowbyID(bkID)
                    vfilepath = TMPROW("Filename").ToString
                    MarkAsRead(bkID, CInt(TMPROW.Item("ReadCount")))
                    UpdateLabels(bkID)
                    Select Case Me.ListView1.View
                        Case View.Details
                            ' A result of 0 is taken to mean the column is absent.
                            ' GetColumnIDbyText also returns 0 when no header matches.
                            If GetColumnIDbyText("Last Read") <> 0 Then
                                ListView1.SelectedItems(0).SubItems(GetColumnIDbyText("Last Read")).Text = DateTime.Now.ToString
                                ListView1.Columns(GetColumnIDbyText("Last Read")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                            End If
                            If GetColumnIDbyText("Read Count") <> 0 Then
                                ListView1.SelectedItems(0).SubItems(GetColumnIDbyText("Read Count")).Text = (CInt(TMPROW("ReadCount")) + 1).ToString

                            End If
                    End Select


                Catch ex As Exception

                Finally
                    ' Runs even if the bookkeeping above fails, and vfilepath stays empty if the
                    ' row could not be read.
                    StartProcess(vfilepath, False)
                End Try
            Else
                MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
            End If
        End If

    End Sub


    ''' <summary>
    ''' Searches the headers in order by exact, case-sensitive text. With no match, ColID keeps its
    ''' default of 0, the same as the first column's index.
    ''' </summary>
    Private Function GetColumnIDbyText(ByVal HeaderText As String) As Integer
        Dim ColID As Integer
        For Each CH As ColumnHeader In ListView1.Columns
            Dim ColText As String = CH.Text
            If ColText = HeaderText Then
                ColID = CH.Index
                Exit For
            End If
        Next
        Return ColID
    End Function

    ''' <summary>
    ''' Picks a comparer by the clicked column's header text, so renaming a header changes how that
    ''' column sorts. "Last Read" and "Last Added" both compare dates, and every column not named
    ''' here compares strings. Assigning ListViewItemSorter sorts the list at once.
    ''' </summary>
    Private Sub listview1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        Dim tStr As String
        With ListView1
            tStr = ListView1.Columns(e.Column).Text
            Select Case tStr
                Case "Size"
                    ColumnSort = "Size"
                    ' Each click flips SORT. When SORT is True the click sorts ascending,
                    ' otherwise descending.
                    If SORT Then
                        .ListViewItemSorter = New ListViewItemSortSizeASC(e.Column)
                        SORT = False
                    Else
                        .ListViewItemSorter = New ListViewItemSortSizeDESC(e.Column)
                        SORT = True
                    End If
                Case "Last Read"
                    ColumnSort = "Last Read"
                    If SORT Then
                        .ListViewItemSorter = New ListViewItemSortDateASC(e.Column)
                        SORT = False
                    Else
                        .ListViewItemSorter = New ListViewItemSortDateDESC(e.Column)
                        SORT = True
                    End If
                Case "Last Added"
                    ColumnSort = "Last Added"
                    If SORT Then
                        .ListViewItemSorter = New ListViewItemSortDateASC(e.Column)
                        SORT = False
                    Else
                        .ListViewItemSorter = New ListViewItemSortDateDESC(e.Column)
                        SORT = True
                    End If
                Case "Read Count"
                    ColumnSort = "Read Count"
                    If SORT Then
                        .ListViewItemSorter = New ListViewItemSortIntASC(e.Column)
                        SORT = False
                    Else
                        .ListViewItemSorter = New ListViewItemSortIntDESC(e.Column)
                        SORT = True
                    End If
                Case Else
                    ColumnSort = "String"
                    If SORT Then
                        .ListViewItemSorter = New ListViewItemSortStringASC(e.Column)
                        SORT = False
                    Else

                        .ListViewItemSorter = New ListViewItemSortStringDESC(e.Column)
                        SORT = True
                    End If
            End Select
        End With
        SetItemsColors()
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        ' Ctrl+A turns MultiSelect on before selecting, and each item's Selected change raises
        ' ListView1_SelectedIndexChanged.
        If e.KeyCode = Keys.A And e.Control Then
            ListView1.MultiSelect = True
            Dim LVITEM As ListViewItem
            For Each LVITEM In ListView1.Items
                LVITEM.Selected = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Owner-draws only the Rating cells in Details view. The cell is filled with the highlight
    ''' colour when its row is selected and the list has focus, light grey when selected without
    ''' focus, and the row's BackColor otherwise. The rating image is then drawn at the cell's
    ''' top-left corner. Every other cell is drawn by the system.
    ''' </summary>
    Private Sub ListView1_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles ListView1.DrawSubItem
        If ((ListView1.View = View.Details) And (ListView1.Columns(e.ColumnIndex).Text = "Rating")) Then
            Try
                If (e.Item.Selected And ListView1.Focused) Then
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
                ElseIf (e.Item.Selected And Not ListView1.Focused) Then
                    e.Graphics.FillRectangle(Brushes.LightGray, e.Bounds)
                Else
                    Using ItemBrush As New SolidBrush(e.Item.BackColor)
                        e.Graphics.FillRectangle(ItemBrush, e.Bounds)
                    End Using
                End If
                ' Draw the rating image.
                If Not e.SubItem.Text Is Nothing Then
                    Try
                        ' The text "n/5" picks the image from ToolStripMenuItem4 to
                        ' ToolStripMenuItem9: 5/5 uses item 4, down to 0/5 using item 9. Any other
                        ' text draws the 0/5 image.
                        Select Case e.SubItem.Text
                            Case "0/5"
                                e.Graphics.DrawImage(Me.ToolStripMenuItem9.Image, e.Bounds.Left, e.Bounds.Top)
                            Case "1/5"
                                e.Graphics.DrawImage(Me.ToolStripMenuItem8.Image, e.Bounds.Left, e.Bounds.Top)
                            Case "2/5"
                                e.Graphics.DrawImage(Me.ToolStripMenuItem7.Image, e.Bounds.Left, e.Bounds.Top)
                            Case "3/5"
                                e.Graphics.DrawImage(Me.ToolStripMenuItem6.Image, e.Bounds.Left, e.Bounds.Top)
                            Case "4/5"
                                e.Graphics.DrawImage(Me.ToolStripMenuItem5.Image, e.Bounds.Left, e.Bounds.Top)
                            Case "5/5"
                                e.Graphics.DrawImage(Me.ToolStripMenuItem4.Image, e.Bounds.Left, e.Bounds.Top)
                            Case Else
                                e.Graphics.DrawImage(Me.ToolStripMenuItem9.Image, e.Bounds.Left, e.Bounds.Top)
                        End Select
                    Catch
                    End Try
                End If

            Catch
            Finally
            End Try
        Else
            ' Copies the row's colours and font so the alternating colours from SetItemsColors
            ' reach every subitem.
            ' Each assignment repaints the item under Mono, so a value already in place is left
            ' alone; otherwise painting never ends.
            If e.SubItem.BackColor <> e.Item.BackColor Then e.SubItem.BackColor = e.Item.BackColor
            If e.SubItem.ForeColor <> e.Item.ForeColor Then e.SubItem.ForeColor = e.Item.ForeColor
            If Not e.SubItem.Font.Equals(e.Item.Font) Then e.SubItem.Font = e.Item.Font
            e.DrawDefault = True
        End If
    End Sub

    Private Sub ListView1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles ListView1.DrawItem
    End Sub

    ''' <summary>
    ''' Headers are left to the system drawing.
    ''' </summary>
    Private Sub ListView1_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles ListView1.DrawColumnHeader
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Sets ImageList2's size from the sW/sH, mW/mH, bW/bH or hW/hH pair, updates the button text
    ''' and checks only the matching menu item. The image list is then emptied down to the
    ''' placeholder, so every cached cover is dropped and must be added again at the new size by
    ''' GetPicFromBookIDAndPutInImageList.
    ''' </summary>
    Sub SetImageListSIZE(ByVal vSize As String)
        Dim NoImg As Bitmap = Nothing
        Select Case vSize
            Case "SMALL"
                ToolStripButton2.Text = "[Small]"
                ImageList2.ImageSize = New System.Drawing.Size(System.Convert.ToInt32(sW), System.Convert.ToInt32(sH))
                Me.SmallToolStripMenuItem.Checked = True
                Me.MediumToolStripMenuItem.Checked = False
                Me.BigToolStripMenuItem.Checked = False
                Me.HugeToolStripMenuItem.Checked = False
                NoImg = My.Resources.Resources.image128
            Case "MEDIUM"
                ToolStripButton2.Text = "[Medium]"
                ImageList2.ImageSize = New System.Drawing.Size(System.Convert.ToInt32(mW), System.Convert.ToInt32(mH))
                Me.SmallToolStripMenuItem.Checked = False
                Me.MediumToolStripMenuItem.Checked = True
                Me.BigToolStripMenuItem.Checked = False
                Me.HugeToolStripMenuItem.Checked = False
                NoImg = My.Resources.Resources.image128
            Case "BIG"
                ToolStripButton2.Text = "[Big]"
                ImageList2.ImageSize = New System.Drawing.Size(System.Convert.ToInt32(bW), System.Convert.ToInt32(bH))
                Me.SmallToolStripMenuItem.Checked = False
                Me.MediumToolStripMenuItem.Checked = False
                Me.BigToolStripMenuItem.Checked = True
                Me.HugeToolStripMenuItem.Checked = False
                NoImg = My.Resources.Resources.image128
            Case "HUGE"
                ToolStripButton2.Text = "[Huge]"
                ImageList2.ImageSize = New System.Drawing.Size(System.Convert.ToInt32(hW), System.Convert.ToInt32(hH))
                Me.SmallToolStripMenuItem.Checked = False
                Me.MediumToolStripMenuItem.Checked = False
                Me.BigToolStripMenuItem.Checked = False
                Me.HugeToolStripMenuItem.Checked = True
                NoImg = My.Resources.Resources.image128
        End Select
        ImageList2.Images.Clear()
        ImageList2.Images.Add("images.jpg", NoImg)
        ' Selecting the root node and then the saved node again makes the tree raise its selection
        ' change for the node already shown. Its selection handling therefore runs again with the
        ' emptied image list. This is done only in LargeIcon view.
        If ListView1.View = View.LargeIcon Then
            Dim SelNode = TreeView1.SelectedNode
            TreeView1.SelectedNode = TreeView1.Nodes("root")
            TreeView1.SelectedNode = SelNode
        End If
    End Sub

    ''' <summary>
    ''' Adds each cover once, under "Val" plus the BookId. A key already present is kept, so a
    ''' changed cover shows only after SetImageListSIZE has cleared the list.
    ''' </summary>
    Sub GetPicFromBookIDAndPutInImageList(ByVal BR As DataRow)
        If Not ImageList2.Images.ContainsKey("Val" & BR("BookId").ToString) Then
            Dim cbytes As Byte() = DirectCast(BR.Item("CoverArt"), Byte())
            Dim bmp As Bitmap = DirectCast(LoadImageFromBytes(cbytes), Bitmap)
            bmp = OptimizeImage(bmp)
            ImageList2.Images.Add("Val" & BR("BookId").ToString, bmp)
        End If
    End Sub


    ''' <summary>
    ''' Opens an existing .mdb or .dat library through DBReload. Any exception is shown as its stack
    ''' trace, and both Catch blocks do the same.
    ''' </summary>
    Private Sub OpenDatabasemdbToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenDatabasemdbToolStripMenuItem.Click
        Dim bError As Boolean
        Dim vError As String = ""

        Dim fd As OpenFileDialog = New OpenFileDialog()
        Try
            fd.AddExtension = True
            fd.Multiselect = False
            fd.Filter = "DB files (*.mdb;*.dat)|*.mdb;*.dat|All files (*.*)|*.*"
            Dim d As DialogResult = fd.ShowDialog()
            If d = DialogResult.OK Then
                ' CheckFileExists and CheckPathExists are the dialog's own options, true unless
                ' turned off. The dialog has already made those checks before returning OK.
                If fd.CheckFileExists And fd.CheckPathExists Then
                    DBReload(fd.FileName)
                End If
            End If
        Catch ex As AccessViolationException
            vError = ex.StackTrace.ToString
            bError = True
        Catch ex As Exception
            vError = ex.StackTrace.ToString
            bError = True
        Finally
            If bError Then MsgBox("Error : " & vError)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the empty database from the resources to the chosen file, replacing any file already
    ''' there, and loads it with DBReload. The dialog adds .dat when no extension is typed.
    ''' </summary>
    Private Sub NewCollectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCollectionToolStripMenuItem.Click
        Dim fd1 As SaveFileDialog = New SaveFileDialog()
        With fd1
            .Title = "Enter name of new collection"
            .Filter = "DB files (*.dat;*.mdb)|*.dat;*.mdb|All files (*.*)|*.*"
            .DefaultExt = "dat"
            .InitialDirectory = Application.StartupPath
            .AddExtension = True
            .FilterIndex = 1
            .RestoreDirectory = True
        End With
        If fd1.ShowDialog() = DialogResult.OK Then
            If fd1.FileName IsNot Nothing Or fd1.FileName IsNot "" Then
                IO.File.WriteAllBytes(fd1.FileName, My.Resources.DB_Empty)
                DBReload(fd1.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the open database to the chosen file and from then on works on the copy, since DBFile
    ''' and myConnString are set to the new path. The form is disabled during the copy so the user
    ''' cannot issue commands meanwhile.
    ''' </summary>
    Private Sub CollectionSaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollectionSaveAsToolStripMenuItem.Click
        Dim fd1 As SaveFileDialog = New SaveFileDialog()
        With fd1
            .Filter = "DB files (*.mdb;*.dat)|*.mdb;*.dat|All files (*.*)|*.*"
            .DefaultExt = "dat"
            .InitialDirectory = Application.StartupPath
            .AddExtension = True
            .FilterIndex = 1
            .RestoreDirectory = True
        End With
        If fd1.ShowDialog = DialogResult.OK Then
            If fd1.FileName IsNot Nothing Or fd1.FileName IsNot "" Then
                Cursor = Cursors.WaitCursor
                Enabled = False
                Try
                    ' Saved onto its own file, the library stays as it is: a copy onto itself
                    ' would empty it.
                    If IO.Path.GetFullPath(fd1.FileName) <> IO.Path.GetFullPath(ModDB.DBFile) Then IO.File.Copy(ModDB.DBFile, fd1.FileName, True)
                    ModDB.DBFile = IO.Path.GetFullPath(fd1.FileName)
                    ' Later OleDb adapters, such as the one in LoadBooksTHUMB, connect with this
                    ' string.
                    ModDB.myConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ModDB.DBFile
                Catch ex As Exception
                    ' The library stays on its file, e.g. when the file chosen is locked.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                End Try
                Enabled = True
                Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each of the four size menu items only passes its size name to SetImageListSIZE.
    ''' </summary>
    Private Sub SmallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SmallToolStripMenuItem.Click
        SetImageListSIZE("SMALL")
    End Sub

    Private Sub NormalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MediumToolStripMenuItem.Click
        SetImageListSIZE("MEDIUM")
    End Sub

    Private Sub BigToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BigToolStripMenuItem.Click
        SetImageListSIZE("BIG")
    End Sub

    Private Sub HugeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HugeToolStripMenuItem.Click
        SetImageListSIZE("HUGE")
    End Sub

    ''' <summary>
    ''' Toggles the collection panel, and ShowCollTab tracks whether it shows. Hiding sets the
    ''' splitter to 1 and showing puts back SplitDist2; errors are ignored.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Try
            If ShowCollTab Then
                SplitContainer1.Panel1.Hide()
                ShowCollTab = False
                SplitContainer1.SplitterDistance = 1
            Else
                SplitContainer1.Panel1.Show()
                ShowCollTab = True
                SplitContainer1.SplitterDistance = SplitDist2
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
