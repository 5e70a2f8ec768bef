' Handles the rating stars, the tree sort commands and the right-click menu of the book list. Each
' handler gets a book id, either from a ListView1 item's Tag or, for the stars, from Label1's
' text. It then reads or writes that book through ModDB and changes the visible ListView1 item
' directly instead of reloading the list. In Details view, columns are found by their header text
' through GetColumnIDbyText. Cover thumbnails are kept in ImageList2 under keys made of "Val" plus
' the book id. Every right-click handler calls ABookIsSelected first, and most of them swallow
' exceptions, so a failure can leave the list only partly updated.
Imports System.Globalization
Imports System.Data.OleDb
Imports System.IO
Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing
Imports ICSharpCode
Imports System.Threading.Thread

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Main Variables"

#End Region

#Region "Events"

    ''' <summary>
    ''' Saves a rating of 3 for the book whose id comes from Label1's text and does nothing while
    ''' Label8 is empty. It sets CurrentStar to match. A selected list item is changed only if its
    ''' Tag equals that id and the list is in Details view.
    ''' </summary>
    Private Sub PictureBoxStar3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxStar3.Click
        If Label8.Text <> "" Then
            ' Drops the first seven characters of Label1's text before GetBookIdFromFilename looks
            ' up the id. If the text is shorter than seven characters, the length argument is
            ' negative and Substring throws.
            Dim CurrentLoadedBookId As Integer = GetBookIdFromFilename(Label1.Text.Substring(7, Len(Label1.Text) - 7))
            ModDB.DB_Book_SetRating(CurrentLoadedBookId, "3")
            CurrentStar = 3
            Dim FoundItem As ListViewItem
            For Each FoundItem In ListView1.SelectedItems
                If CInt(FoundItem.Tag) = CurrentLoadedBookId Then
                    If ListView1.View = View.Details Then
                        ' The rating is written as stars over five, so this click shows "3/5".
                        ' Other views have no Rating cell and are left as they are.
                        FoundItem.SubItems(GetColumnIDbyText("Rating")).Text = "3/5"
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the three-star handler but stores "4", sets CurrentStar to 4 and shows
    ''' "4/5".
    ''' </summary>
    Private Sub PictureBoxStar4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxStar4.Click


        If Label8.Text <> "" Then
            Dim CurrentLoadedBookId As Integer = GetBookIdFromFilename(Label1.Text.Substring(7, Len(Label1.Text) - 7))
            ModDB.DB_Book_SetRating(CurrentLoadedBookId, "4")

            CurrentStar = 4
            Dim FoundItem As ListViewItem
            For Each FoundItem In ListView1.SelectedItems
                If CInt(FoundItem.Tag) = CurrentLoadedBookId Then
                    If ListView1.View = View.Details Then
                        FoundItem.SubItems(GetColumnIDbyText("Rating")).Text = "4/5"
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Works the same way as the three-star handler but stores "5", sets CurrentStar to 5 and shows
    ''' "5/5".
    ''' </summary>
    Private Sub PictureBoxStar5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxStar5.Click

        If Label8.Text <> "" Then
            Dim CurrentLoadedBookId As Integer = GetBookIdFromFilename(Label1.Text.Substring(7, Len(Label1.Text) - 7))
            ModDB.DB_Book_SetRating(CurrentLoadedBookId, "5")
            CurrentStar = 5
            Dim FoundItem As ListViewItem
            For Each FoundItem In ListView1.SelectedItems
                If CInt(FoundItem.Tag) = CurrentLoadedBookId Then
                    If ListView1.View = View.Details Then
                        FoundItem.SubItems(GetColumnIDbyText("Rating")).Text = "5/5"
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Installs the comparer from ModSort.myAlphabeticalClass and re-sorts the whole tree. The
    ''' comparer stays on TreeView1, so later Sort calls keep using it until another sort command
    ''' replaces it.
    ''' </summary>
    Private Sub Sort_Alphabetically_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sort_Alphabetically.Click
        TreeView1.TreeViewNodeSorter = New ModSort.myAlphabeticalClass
        TreeView1.Sort()
    End Sub

    ''' <summary>
    ''' Same pattern as the alphabetical sort but with ModSort.myReverserClass as the comparer.
    ''' </summary>
    Private Sub Sort_AlphabeticallyInversed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sort_AlphabeticallyInversed.Click
        TreeView1.TreeViewNodeSorter = New ModSort.myReverserClass
        TreeView1.Sort()
    End Sub

    ''' <summary>
    ''' Same pattern, using ModSort.myIDInverseSortingClass for the tree order.
    ''' </summary>
    Private Sub Sort_Newly_Created_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sort_Newly_Created.Click
        TreeView1.TreeViewNodeSorter = New ModSort.myIDInverseSortingClass
        TreeView1.Sort()
    End Sub

    ''' <summary>
    ''' Same pattern, using ModSort.myIDSortingClass for the tree order.
    ''' </summary>
    Private Sub Sort_by_First_Created_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sort_by_First_Created.Click
        TreeView1.TreeViewNodeSorter = New ModSort.myIDSortingClass
        TreeView1.Sort()
    End Sub

#End Region

#Region "Right clk of Listview"

    ''' <summary>
    ''' Every handler below checks this first and indexes SelectedItems, so with no selection they
    ''' would fail. They show the shared warning box instead.
    ''' </summary>
    Private Function ABookIsSelected() As Boolean
        If (ListView1.SelectedItems.Count > 0) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Opens only the first selected book with StartProcess, using the Filename stored in its
    ''' database row. It first calls ModDB.MarkAsRead and updates the Last Read and Read Count cells
    ''' when the list is in Details view.
    ''' </summary>
    Private Sub OpenWithToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenWithToolStripMenuItem.Click
        If ABookIsSelected() Then
            Dim BookPath As String = ""
            Try
                Dim LV As ListViewItem = ListView1.SelectedItems(0)
                Dim CurrentLoadedBookId As Integer = CInt(LV.Tag)
                Dim CurrentBookRow As DataRow = ModDB.GetBookRowbyID(CurrentLoadedBookId)
                BookPath = CurrentBookRow.Item("Filename").ToString
                ' Passes the ReadCount value read before this call, so the row fetched above still
                ' holds the old count.
                ModDB.MarkAsRead(CurrentLoadedBookId, CurrentBookRow.Item("ReadCount"))
                Select Case ListView1.View
                    Case View.Details
                        ' A column id of 0 is treated as "column not shown", so the first column
                        ' is never rewritten here.
                        If GetColumnIDbyText("Last Read") <> 0 Then
                            ListView1.SelectedItems(0).SubItems(GetColumnIDbyText("Last Read")).Text = System.DateTime.Now.ToString
                            ListView1.Columns.Item(GetColumnIDbyText("Last Read")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                        End If
                        If GetColumnIDbyText("Read Count") <> 0 Then
                            ' Shows the stored count plus one, so a row holding 4 displays "5"
                            ' without reading the row again.
                            ListView1.SelectedItems(0).SubItems(GetColumnIDbyText("Read Count")).Text = (CInt(CurrentBookRow.Item("ReadCount")) + 1).ToString
                        End If
                End Select
            Catch ex As Exception
            Finally
                ' Sits in Finally, so the process starts even if the database or list update above
                ' threw. If the row lookup failed before BookPath was set, the empty string is
                ' passed.
                StartProcess(BookPath, False)
            End Try
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
        
    End Sub

    ''' <summary>
    ''' Shows the first selected book inside the form: WebBrowser1 navigates to its file and the
    ''' second tab is brought forward. The read bookkeeping is the same as for opening the book
    ''' externally. Any exception stops the remaining steps silently.
    ''' </summary>
    Private Sub OpenInViewerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenInViewerToolStripMenuItem.Click
        If ABookIsSelected() Then
            Dim CurrentLoadedBookId As Integer
            Dim BookPath As String = ""
            Try
                CurrentLoadedBookId = CInt(ListView1.SelectedItems(0).Tag)
                Dim CurrentBookRow As DataRow = ModDB.GetBookRowbyID(CurrentLoadedBookId)
                BookPath = CurrentBookRow.Item("Filename").ToString
                WebBrowser1.Navigate(BookPath)
                WebBrowser1.Focus()
                ModDB.MarkAsRead(CurrentLoadedBookId, CurrentBookRow.Item("ReadCount"))
                Select Case ListView1.View
                    Case View.Details
                        If GetColumnIDbyText("Last Read") <> 0 Then
                            ListView1.SelectedItems(0).SubItems(GetColumnIDbyText("Last Read")).Text = System.DateTime.Now.ToString
                            ListView1.Columns.Item(GetColumnIDbyText("Last Read")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                        End If
                        If GetColumnIDbyText("Read Count") <> 0 Then
                            ListView1.SelectedItems(0).SubItems(GetColumnIDbyText("Read Count")).Text = (CInt(CurrentBookRow.Item("ReadCount")) + 1).ToString
                        End If
                End Select
                ' The tab is switched only after the read data is updated. Its tooltip becomes the
                ' file name without extension, so "x.pdf" gives "x".
                TabControl1.SelectedTab = TabControl1.TabPages.Item(1)
                TabControl1.TabPages.Item(1).ToolTipText = Path.GetFileNameWithoutExtension(BookPath)
            Catch ex As Exception
            End Try
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Opens Explorer on the first selected book. It selects the file when the file exists,
    ''' otherwise it opens just its folder, and it warns only when the folder is also missing.
    ''' </summary>
    Private Sub OpenContainingFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenContainingFolderToolStripMenuItem.Click
        If ABookIsSelected() Then
            Dim CurrentLoadedBookId As Integer
            Dim BookPath As String = ""
            Try
                CurrentLoadedBookId = CInt(ListView1.SelectedItems(0).Tag)
                Dim CurrentBookRow As DataRow = ModDB.GetBookRowbyID(CurrentLoadedBookId)
                BookPath = CurrentBookRow.Item("Filename").ToString
                If System.IO.File.Exists(BookPath) Then
                    ' Builds arguments that open an Explorer window on the folder with the file
                    ' highlighted. For Books\x.pdf the result is /e,"Books",/select,"Books\x.pdf",
                    ' with quotes so paths containing spaces or commas stay intact.
                    Dim myComsp As String = "/e,""" + Path.GetDirectoryName(BookPath).ToString(System.Globalization.CultureInfo.CurrentCulture) + """,/select,""" + BookPath + """"
                    Dim myProcess As System.Diagnostics.Process = New System.Diagnostics.Process()
                    With myProcess.StartInfo
                        .FileName = "explorer"
                        .Arguments = myComsp
                        .ErrorDialog = False
                        .RedirectStandardError = False
                        .RedirectStandardOutput = False
                    End With
                    myProcess.Start()
                Else
                    If Directory.Exists(Path.GetDirectoryName(BookPath).ToString(System.Globalization.CultureInfo.CurrentCulture)) Then
                        ' Without /select, Explorer only opens the folder, because the file itself
                        ' is no longer there.
                        Dim myComsp As String = "/e,""" + Path.GetDirectoryName(BookPath).ToString(System.Globalization.CultureInfo.CurrentCulture) + """"
                        Dim myProcess As System.Diagnostics.Process = New System.Diagnostics.Process()
                        With myProcess.StartInfo
                            .FileName = "explorer"
                            .Arguments = myComsp
                            .ErrorDialog = False
                            .RedirectStandardError = False
                            .RedirectStandardOutput = False
                        End With
                        myProcess.Start()
                    Else
                        MsgBox(BookPath + " not found !", MsgBoxStyle.Exclamation, "Error, file not found")
                    End If
                End If
            Catch ex As Exception
            End Try
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' For every selected book, stores the file name without extension as the title, both in the
    ''' database and in the visible item. After the loop, the labels are refreshed for the last book
    ''' handled.
    ''' </summary>
    Private Sub GenerateTitleFromFilenameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateTitleFromFilenameToolStripMenuItem.Click
        Dim CurrentLoadedBookId As Integer
        If ABookIsSelected() Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                'modify the title accordingly to the filename
                Dim LV As ListViewItem
                For Each LV In ListView1.SelectedItems
                    CurrentLoadedBookId = CInt(LV.Tag)
                    Dim CurrentBookRow As DataRow = ModDB.GetBookRowbyID(CurrentLoadedBookId)
                    Dim BookPath As String = CurrentBookRow.Item("Filename").ToString
                    ModDB.DB_Book_SetTitle(CurrentLoadedBookId, Path.GetFileNameWithoutExtension(BookPath))
                    If ListView1.View = View.Details Then
                        If GetColumnIDbyText("Title") <> 0 Then
                            ' In Details view the title lives in its own column. Other views show
                            ' the title as the item text, which the Else branch sets.
                            LV.SubItems(GetColumnIDbyText("Title")).Text = Path.GetFileNameWithoutExtension(BookPath)
                        End If
                    Else
                        LV.Text = Path.GetFileNameWithoutExtension(BookPath)
                    End If
                Next
            Catch ex As Exception
            Finally
                ' Runs in Finally with the last id reached. If nothing ran before an exception,
                ' this is the default 0.
                UpdateLabels(CurrentLoadedBookId)
                If ListView1.View = View.Details AndAlso GetColumnIDbyText("Title") <> 0 Then
                    ListView1.Columns.Item(GetColumnIDbyText("Title")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                End If
            End Try
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub


    ''' <summary>
    ''' Asks once per selected book for a new title, offering the current title as the default.
    ''' InputBox returns an empty string on Cancel, so that book is skipped. A title equal to the
    ''' old one is also skipped, so unchanged items cause no database write.
    ''' </summary>
    Private Sub ModifyTitleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModifyTitleToolStripMenuItem.Click
        If ABookIsSelected() Then
            Dim CurrentLoadedBookId As Integer
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            My.Application.DoEvents()
            Dim CurrentBookRow As DataRow = Nothing
            Dim LV As ListViewItem
            Dim FnScr As String
            Dim NewTitle As String
            For Each LV In ListView1.SelectedItems
                CurrentLoadedBookId = CInt(LV.Tag)
                CurrentBookRow = ModDB.GetBookRowbyID(CurrentLoadedBookId)
                FnScr = CurrentBookRow.Item("Title").ToString
                NewTitle = ""
                Try
                    NewTitle = InputBox("Please enter new Title:", "Modify Title..", FnScr)
                Catch ex As Exception
                    NewTitle = ""
                End Try
                If (Not NewTitle = "") And (Not NewTitle = FnScr) And (Not NewTitle = Nothing) Then
                    Try
                        ModDB.DB_Book_SetTitle(CurrentLoadedBookId, NewTitle)
                    Catch ex0002 As Exception
                    Finally
                        ' The list cell is updated in Finally, so it shows the new title even when
                        ' DB_Book_SetTitle threw.
                        If ListView1.View = View.Details Then
                            If GetColumnIDbyText("Title") <> 0 Then
                                LV.SubItems(GetColumnIDbyText("Title")).Text = NewTitle
                                ListView1.Columns.Item(GetColumnIDbyText("Title")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                            End If
                        Else
                            LV.Text = NewTitle
                        End If
                    End Try
                End If
            Next
            ' Refreshes the labels for the last selected book only, whether or not its title was
            ' changed.
            UpdateLabels(CurrentLoadedBookId)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub


    ''' <summary>
    ''' Turns the clipboard picture into a 150 by 200 thumbnail and stores it as the cover of every
    ''' selected book. The thumbnail replaces that book's image in ImageList2. Any exception, for
    ''' example when no image is on the clipboard, ends the loop silently.
    ''' </summary>
    Private Sub AddClipboardPictureAsCoverToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddClipboardPictureAsCoverToolStripMenuItem.Click
        If ABookIsSelected() Then
            Dim CurrentLoadedBookId As Integer
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try

                Dim MySmallPic As Bitmap = Nothing
                Dim myLI As ListViewItem

                For Each myLI In ListView1.SelectedItems
                    CurrentLoadedBookId = CInt(myLI.Tag)

                    ' The clipboard is decoded again for each selected book, so every book gets
                    ' its own Bitmap and no thumbnail is shared between image list entries.
                    Dim FullPic As Bitmap = CType(ModBitmap.LoadImageFromBytes(ModBitmap.GetBytesFromImageInClipboard()), Bitmap)
                    MySmallPic = CType(FullPic.GetThumbnailImage(150, 200, Nothing, IntPtr.Zero), Bitmap)
                    FullPic.Dispose()
                    ModDB.DB_Book_SetCoverArt(CurrentLoadedBookId, ModBitmap.GetBytesFromImage(MySmallPic))
                    ' An ImageList key can be held by one image only, so the old thumbnail is
                    ' removed before the new one is added under the same key.
                    If ImageList2.Images.ContainsKey("Val" & CurrentLoadedBookId) Then
                        ImageList2.Images.RemoveByKey("Val" & CurrentLoadedBookId)
                    End If
                    ImageList2.Images.Add("Val" & CurrentLoadedBookId, MySmallPic)
                    If ListView1.View = View.LargeIcon Then
                        myLI.ImageKey = "Val" & CurrentLoadedBookId
                    Else
                        ' Views other than LargeIcon use state image 4, the same index
                        ' GenerateCoverArt uses in Details view for a book that has a cover.
                        myLI.StateImageIndex = 4
                    End If
                Next
                ' Only the thumbnail of the last selected book is shown in PictureBox1.
                PictureBox1.Image = MySmallPic
            Catch ex As Exception
            End Try
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Builds a cover thumbnail from each selected book's file with ModBitmap.GenerateThumbnail.
    ''' Each item has its own Try, so one bad file marks only that item with the no-cover image
    ''' (state 5 or "images.jpg") and the loop continues.
    ''' </summary>
    Private Sub GenerateCoverArtToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateCoverArtToolStripMenuItem.Click
        If ABookIsSelected() Then
            Dim CurrentLoadedBookId As Integer
            Dim BookPath As String
            Dim currExt As String
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Dim CurrentBookRow As DataRow = Nothing
            Dim LV As ListViewItem
            ListView1.BeginUpdate()
            For Each LV In ListView1.SelectedItems
                Try
                    CurrentLoadedBookId = CInt(LV.Tag)
                    CurrentBookRow = ModDB.GetBookRowbyID(CurrentLoadedBookId)
                    BookPath = CurrentBookRow.Item("Filename").ToString
                    currExt = Path.GetExtension(CurrentBookRow.Item("Filename").ToString).ToLower(CultureInfo.CurrentCulture)
                    ' A missing file is skipped without changing the item's image and without
                    ' reporting anything.
                    If File.Exists(BookPath) Then
                        ModBitmap.GenerateThumbnail(BookPath, CurrentLoadedBookId, True, True)
                        If ListView1.View = View.Details Then
                            LV.StateImageIndex = 4
                        Else
                            ' Uses the "Val" plus id key, under which the rest of this file keeps
                            ' cover thumbnails in ImageList2.
                            LV.ImageKey = "Val" + CurrentLoadedBookId.ToString
                        End If
                    End If
                Catch ex As Exception
                    If ListView1.View = View.Details Then
                        LV.StateImageIndex = 5
                    Else
                        LV.ImageKey = "images.jpg"
                    End If
                End Try
                ' Lets the window repaint and handle input between books, since each thumbnail can
                ' take a while to make.
                My.Application.DoEvents()
            Next

            ListView1.EndUpdate()
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
        
    End Sub


    ''' <summary>
    ''' Removes the stored cover of every selected book from the database and from ImageList2. It
    ''' then shows the no-cover image on each item and resets PictureBox1 to the Pict1BG background.
    ''' </summary>
    Private Sub ClearCoverArtToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearCoverArtToolStripMenuItem.Click

        If ABookIsSelected() Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            My.Application.DoEvents()
            Try
                ListView1.BeginUpdate()
                Dim LV As ListViewItem
                For Each LV In ListView1.SelectedItems
                    Dim CurrentBookRow As DataRow = ModDB.GetBookRowbyID(CInt(LV.Tag))
                    ModDB.DB_Book_ClearCoverArt(CInt(LV.Tag))
                    ' Removing a key that ImageList2 does not hold is harmless, so books that
                    ' never had a cover pass through this line.
                    ImageList2.Images.RemoveByKey("Val" + LV.Tag.ToString)
                    If ListView1.View = View.Details Then
                        LV.StateImageIndex = 5
                    Else
                        LV.ImageKey = "images.jpg"
                    End If
                Next
                PictureBox1.Image = Nothing
                PictureBox1.BackgroundImage = Pict1BG
            Catch ex As Exception
            Finally
                ' EndUpdate sits in Finally so that the list is redrawn again even if clearing a
                ' cover failed partway.
                ListView1.EndUpdate()
            End Try
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Copies only the first selected book's cover to the clipboard. A book whose CoverArt field is
    ''' null leaves the clipboard untouched.
    ''' </summary>
    Private Sub CopyCoverInClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyCoverInClipboardToolStripMenuItem.Click
        If ABookIsSelected() Then
            Try
                Dim CurrentLoadedBookId As Integer = CInt(ListView1.SelectedItems(0).Tag)
                Dim CurrentBookRow As DataRow = ModDB.GetBookRowbyID(CurrentLoadedBookId)
                If (CurrentBookRow.IsNull("CoverArt") = False) Then
                    Dim CoverBMP As Bitmap = CType(ModBitmap.LoadImageFromBytes(CType(CurrentBookRow.Item("CoverArt"), Byte())), Bitmap)
                    Clipboard.Clear()
                    Clipboard.SetImage(CoverBMP)
                End If
            Catch ex As Exception
            End Try
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If


    End Sub

#Region "Collections"

    ''' <summary>
    ''' Disables this form and shows FrmMoveToColl non-modally with this form as its owner, passing
    ''' "Add" as its mode. This code does not re-enable the form.
    ''' </summary>
    Private Sub AddToCollectionToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToCollectionToolStripMenuItem1.Click
        If ABookIsSelected() Then
            Dim NewFrm As New FrmMoveToColl("Add")
            Me.Enabled = False
            NewFrm.Show(Me)
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmMoveToColl in "Add" mode when the selected tree node's Tag is "newbooks" and in
    ''' "Move" mode for any other node.
    ''' </summary>
    Private Sub MoveToCollectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveToCollectionToolStripMenuItem.Click
        If ABookIsSelected() Then
            Dim TreeItemx As TreeNode = TreeView1.SelectedNode
            If TreeItemx.Tag.ToString = "newbooks" Then

                Dim NewFrm As New FrmMoveToColl("Add")
                Me.Enabled = False
                NewFrm.Show(Me)
            Else
                Dim NewFrm As New FrmMoveToColl("Move")
                Me.Enabled = False
                NewFrm.Show(Me)
            End If
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If

    End Sub

    ''' <summary>
    ''' Removes every selected book from the collection whose id is the selected tree node's Tag,
    ''' both in the database and from the list.
    ''' </summary>
    Private Sub RemoveFromCollectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveFromCollectionToolStripMenuItem.Click
        If ABookIsSelected() Then
            Try

                ListView1.BeginUpdate()
                ' The tree node Tag is read once, so every selected book is removed from the same
                ' collection.
                Dim CurrentLoadedBookCollectionId As Integer = CInt(TreeView1.SelectedNode.Tag)

                Dim LV As ListViewItem
                For Each LV In ListView1.SelectedItems
                    ListView1.BeginUpdate()
                    ModDB.DB_RemoveBookFromCollection(CInt(LV.Tag), CurrentLoadedBookCollectionId)
                    LV.Remove()
                    ListView1.EndUpdate()
                Next
            Catch ex As Exception
            Finally
                ' Sits in Finally, so the list is redrawn, the form enabled and the item colors
                ' reapplied by SetItemsColors even after a failure. Reapplying the colors matters
                ' because removing items changes the remaining rows.
                ListView1.EndUpdate()
                Me.Enabled = True
                SetItemsColors()
            End Try
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

#End Region

#End Region

End Class
