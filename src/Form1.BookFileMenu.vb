' Handles the book-list menu commands that act on the files behind the selected books: move,
' rename, repoint, remove, delete, copy path or folder, rescan a folder, web ISBN lookup and
' online metadata refresh. It also handles the column-visibility and sort toggles. Each file
' command reads a book ID from a ListView item's Tag and fetches the row with
' ModDB.GetBookRowbyID. It then acts on disk, writes the result back through ModDB and patches the
' visible item rather than reloading the whole list. Before a file is renamed, moved or deleted,
' WebBrowser1 is sent to the file's folder and messages are pumped until it gets there. Column
' toggles set a flag and call ReloadListview, which rebuilds the list by reselecting the current
' tree node.
#Region "Imports"
Imports System.Data
Imports System.IO

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "ListView - events"


    ''' <summary>
    ''' Moves every selected book's file into one folder, chosen once for the whole batch. For each
    ''' item it builds the target from that folder plus the file's own name and skips the book if
    ''' the target resolves to its current path. It asks before overwriting an existing target, then
    ''' renames on disk and stores the new path. An error on one book is shown and the loop goes on
    ''' with the next book.
    ''' </summary>
    Private Sub MoveFileToDirectoryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFileToDirectoryToolStripMenuItem.Click
        Dim BKID As Integer
        If ABookIsSelected() = True Then
            Me.Cursor = Cursors.WaitCursor
            ' Pumps messages so the wait cursor is drawn before the modal folder dialog blocks the
            ' UI thread.
            System.Windows.Forms.Application.DoEvents()
            Dim currentRow As DataRow = Nothing
            Dim FBD As New FolderBrowserDialog
            ' The dialog result is ignored here; a cancel is detected later per book through an
            ' empty SelectedPath.
            FBD.ShowDialog()
            For Each selectedItem As ListViewItem In Me.ListView1.SelectedItems
                ' The Tag holds the book ID that keys every ModDB call below; CType throws if the
                ' Tag is not numeric.
                BKID = CType(selectedItem.Tag, Integer)
                currentRow = ModDB.GetBookRowbyID(BKID)

                Dim DstDir As String
                Dim DstFile As String
                ' The stored Filename is a full path. Only its folder changes in a move; the name
                ' part is kept.
                Dim FName As String = System.IO.Path.GetFileName(currentRow("Filename").ToString)
                Dim CurDir As String = System.IO.Path.GetDirectoryName(currentRow("Filename").ToString)
                DstDir = "" : DstFile = ""
                Try
                    DstDir = FBD.SelectedPath
                Catch ex As Exception
                    DstDir = ""
                End Try

                ' Adds a separator only when the folder lacks one. A drive root such as "D:\"
                ' gives "D:\book.pdf", while "D:\Books" gives "D:\Books\book.pdf".
                If DstDir.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    DstFile = DstDir + FName
                Else
                    DstFile = DstDir & "\" & FName
                End If

                ' A cancelled folder dialog leaves SelectedPath empty, so this book is skipped
                ' without touching disk or database; so is a book already in that folder, whose
                ' file would otherwise be deleted as the "old file" it is to replace.
                If DstDir <> "" And DstDir <> Nothing AndAlso Path.GetFullPath(DstFile) <> Path.GetFullPath(currentRow("Filename").ToString) Then
                    'on force le changement de dossier de la webBrowser
                    Try
                        ' If the browser shows this file, it is navigated to the file's folder and
                        ' the loop spins until it reports that folder, so the file is no longer
                        ' displayed when it moves. A browser with no Url throws, and the empty
                        ' Catch ignores that.
                        If Me.WebBrowser1.Url.LocalPath = currentRow("Filename").ToString Then
                            WebBrowser1.Navigate(CurDir)
                            Do Until Me.WebBrowser1.Url.LocalPath = CurDir
                                System.Windows.Forms.Application.DoEvents()
                            Loop
                        End If
                    Catch ex As Exception
                    End Try
                    '---------------------------------------------------------
                    Try
                        If System.IO.File.Exists(currentRow("Filename").ToString) Then
                            System.Windows.Forms.Application.DoEvents()
                            ' The attribute is reset to Normal only when GetAttributes equals
                            ' exactly ReadOnly. A file that also has other flags, such as Archive,
                            ' keeps its attributes.
                            If System.IO.File.GetAttributes(currentRow("Filename").ToString) = IO.FileAttributes.ReadOnly Then System.IO.File.SetAttributes(currentRow("Filename").ToString, IO.FileAttributes.Normal)
                            If System.IO.File.Exists(DstFile) Then
                                ' Only Yes replaces the target. No falls out of the Select Case,
                                ' so this book keeps its old file and stored path.
                                Select Case (MsgBox("Do you want to replace old file ?", MsgBoxStyle.YesNo))
                                    Case MsgBoxResult.Yes
                                        ' The old target is deleted before the rename. The
                                        ' database and the list are updated only if the rename
                                        ' succeeds, because any exception skips to the
                                        ' Catch.
                                        FileSystem.Kill(DstFile)
                                        FileSystem.Rename(currentRow("Filename").ToString, DstFile)
                                        ModDB.DB_Book_SetFilename(BKID, DstFile)
                                        If Me.ListView1.View = View.Details Then
                                            ' A column ID of 0 is taken to mean there is no
                                            ' Filename column, so the subitem is written only when
                                            ' a later column has that header.
                                            If Me.GetColumnIDbyText("Filename") <> 0 Then
                                                selectedItem.SubItems(Me.GetColumnIDbyText("Filename")).Text = DstFile
                                            End If
                                        End If
                                End Select
                            Else
                                FileSystem.Rename(currentRow("Filename").ToString, DstFile)
                                ModDB.DB_Book_SetFilename(BKID, DstFile)
                                If Me.ListView1.View = View.Details Then
                                    If Me.GetColumnIDbyText("Filename") <> 0 Then
                                        selectedItem.SubItems(Me.GetColumnIDbyText("Filename")).Text = DstFile
                                    End If
                                End If
                            End If
                        Else
                            ' A missing source file is reported, and the loop continues with the
                            ' next selected book.
                            MsgBox("Error : File you're trying to move cannot be located on disk.")
                        End If
                    Catch ex As Exception
                        ' The file stays where it was.
                        MsgBox(ex.Message)
                    End Try
                End If
            Next
            ' Labels are refreshed once, for the last book the loop processed.
            UpdateLabels(BKID)
            Me.Cursor = Cursors.Default
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Renames the file of each selected book within its own folder, asking for a new name per
    ''' book. The disk rename comes first and the database update second. If Rename throws, the
    ''' stored path still matches the file on disk. Books whose file is missing are reported and
    ''' skipped.
    ''' </summary>
    Private Sub RenameFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RenameFileToolStripMenuItem.Click
        If ABookIsSelected() = True Then
            Me.Cursor = Cursors.WaitCursor
            Dim CurrentRow As DataRow = Nothing
            Dim BKID As Integer
            For Each SelectedItem As ListViewItem In Me.ListView1.SelectedItems
                Dim NEWFILE As String
                NEWFILE = ""
                BKID = CType(SelectedItem.Tag, Integer)
                CurrentRow = ModDB.GetBookRowbyID(BKID)
                If System.IO.File.Exists(CurrentRow("Filename").ToString) Then

                    Dim FileName As String = System.IO.Path.GetFileName(CurrentRow("Filename").ToString)

                    Dim DIR As String = System.IO.Path.GetDirectoryName(CurrentRow("Filename").ToString)
                    Dim NewFNAME As String
                    NewFNAME = ""
                    Try
                        ' The current name is offered as the default. Cancelling InputBox returns
                        ' an empty string, which the next test treats as no change.
                        NewFNAME = InputBox("Please enter new filename (with extension):", "Rename file..", FileName)
                    Catch ex As Exception
                        NewFNAME = ""
                    End Try
                    If NewFNAME <> "" And NewFNAME <> FileName And NewFNAME <> Nothing Then
                        ' The new name is joined to the old folder. For example, folder "C:\Books"
                        ' and input "b.epub" give "C:\Books\b.epub".
                        NEWFILE = DIR + "\" + NewFNAME
                        '---------------------------------------------------------
                        'on force le changement de dossier de la webBrowser
                        Try
                            ' The browser is moved off the file before renaming, in the same way
                            ' as in the move command.
                            If Me.WebBrowser1.Url.LocalPath = CurrentRow("Filename").ToString Then
                                WebBrowser1.Navigate(DIR)
                                Do Until Me.WebBrowser1.Url.LocalPath = DIR
                                    System.Windows.Forms.Application.DoEvents()
                                Loop
                            End If
                        Catch ex As Exception

                        End Try
                        '---------------------------------------------------------
                        Try
                            FileSystem.Rename(CurrentRow("Filename").ToString, NEWFILE)
                            ModDB.DB_Book_SetFilename(BKID, NEWFILE)
                            If Me.ListView1.View = View.Details Then
                                If Me.GetColumnIDbyText("Filename") <> 0 Then
                                    SelectedItem.SubItems(Me.GetColumnIDbyText("Filename")).Text = NEWFILE
                                    ' The column is re-fitted because the new path can be longer
                                    ' or shorter than the widest entry.
                                    Me.ListView1.Columns(Me.GetColumnIDbyText("Filename")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                                End If
                            Else
                                ' In views other than Details the item caption is the bare file
                                ' name, so it is replaced with the new name.
                                SelectedItem.Text = System.IO.Path.GetFileName(NEWFILE)
                            End If

                        Catch ex As Exception
                            ' The file keeps its old name.
                            MsgBox(ex.Message)
                        End Try
                    End If
                Else
                    ' A missing file is reported with its stored path, and that book is skipped.
                    MsgBox("Error : file " + CurrentRow("Filename").ToString + ControlChars.CrLf + "cannot be located.")
                End If
            Next
            UpdateLabels(BKID)
            Me.Cursor = Cursors.Default
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Repoints the selected books at a folder where their files already are, without touching the
    ''' disk. Each book keeps its file name and takes the chosen folder as prefix. Nothing checks
    ''' that the file exists at the new location.
    ''' </summary>
    Private Sub ChangeFilePathToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChangeFilePathToolStripMenuItem.Click
        If ABookIsSelected() = True Then
            Select Case (MsgBox("Change path of selected books ?", MsgBoxStyle.YesNo, "Warning"))
                Case MsgBoxResult.Yes
                    Try
                        Dim FB As New FolderBrowserDialog
                        Dim BKID As Integer
                        Dim CurrentRow As DataRow = Nothing

                        FB.Description = "Select path of existing files .."
                        FB.ShowDialog()
                        ' An empty SelectedPath means the dialog was cancelled, so no book is
                        ' changed.
                        If FB.SelectedPath <> "" Then
                            For Each SelectedItem As ListViewItem In Me.ListView1.SelectedItems
                                BKID = CType(SelectedItem.Tag, Integer)
                                CurrentRow = ModDB.GetBookRowbyID(BKID)
                                Dim NEWFILE As String
                                ' For example, folder "E:\Books" and stored path "C:\Old\a.epub"
                                ' give "E:\Books\a.epub".
                                NEWFILE = FB.SelectedPath + "\" + System.IO.Path.GetFileName(CurrentRow("Filename").ToString)
                                ModDB.DB_Book_SetFilename(BKID, NEWFILE)
                                If Me.ListView1.View = View.Details Then
                                    If Me.GetColumnIDbyText("Filename") <> 0 Then
                                        SelectedItem.SubItems(Me.GetColumnIDbyText("Filename")).Text = NEWFILE
                                        Me.ListView1.Columns(Me.GetColumnIDbyText("Filename")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    Finally
                        ' The list is refreshed even when an exception stops the loop, so updates
                        ' already written to items are shown.
                        Me.ListView1.Refresh()
                    End Try
            End Select
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected books from the library only. Each book is taken out of every collection
    ''' and marked inactive in the database, and its file on disk is left alone.
    ''' </summary>
    Private Sub RemoveFromLibraryToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveFromLibraryToolStripMenuItem1.Click
        Dim BKID As Integer
        ' The tree selection is saved because the list is rebuilt afterwards by reselecting this
        ' node.
        Dim N As TreeNode = TreeView1.SelectedNode 'temporary save selected node

        If ABookIsSelected() = True Then
            Select Case (MsgBox("Remove Books from Library ?", MsgBoxStyle.YesNo, "Warning"))
                Case MsgBoxResult.Yes
                    Me.Cursor = Cursors.WaitCursor
                    ' BeginUpdate suppresses repaints during the loop; the Finally always pairs it
                    ' with EndUpdate.
                    Me.ListView1.BeginUpdate()
                    Try
                        For Each SelectedItem As ListViewItem In Me.ListView1.SelectedItems
                            BKID = CType(SelectedItem.Tag, Integer)
                            ModDB.DB_RemoveBookFromAllCollections(BKID)
                            ModDB.DB_Book_SetActive(BKID, False)
                        Next
                    Catch ex As Exception
                    Finally
                        Me.ListView1.EndUpdate()
                        ' Selecting the first node and then the saved node makes the second
                        ' assignment a real selection change, so the list reloads for the same
                        ' node and the now inactive books can drop out.
                        TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                        TreeView1.SelectedNode = N
                    End Try
                    Me.Cursor = Cursors.Default
            End Select
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected books' files from disk after removing each book from its collections
    ''' and marking it inactive. The database steps come first, so a book leaves the library even if
    ''' its file cannot be deleted. The item is removed from the list in the Finally in either case.
    ''' </summary>
    Private Sub DeleteFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteFileToolStripMenuItem.Click

        If ABookIsSelected() = True Then
            Select Case (MsgBox("Are you sure you want to delete selected Books from your DISK ?", MsgBoxStyle.YesNo, "Warning"))
                Case MsgBoxResult.Yes
                    Try
                        Dim currentRow As DataRow
                        Dim BKID As Integer
                        Dim FNAME As String
                        Me.ListView1.BeginUpdate()
                        For Each SelectedItem As ListViewItem In Me.ListView1.SelectedItems
                            BKID = CType(SelectedItem.Tag, Integer)
                            currentRow = ModDB.GetBookRowbyID(BKID)
                            FNAME = currentRow("Filename").ToString
                            ModDB.DB_RemoveBookFromAllCollections(BKID)
                            ModDB.DB_Book_SetActive(BKID, False)
                            Try
                                Try
                                    ' The browser is moved off the file before deletion. A failure
                                    ' here is ignored so that the delete is still tried.
                                    If Me.WebBrowser1.Url.LocalPath = FNAME Then
                                        WebBrowser1.Navigate(System.IO.Path.GetDirectoryName(FNAME))
                                        Do Until Me.WebBrowser1.Url.LocalPath = System.IO.Path.GetDirectoryName(FNAME)
                                            System.Windows.Forms.Application.DoEvents()
                                        Loop
                                    End If
                                Catch ex As Exception
                                End Try
                                ' A file that is already missing is skipped. Kill errors are
                                ' absorbed by the surrounding Catch.
                                If System.IO.File.Exists(FNAME) Then FileSystem.Kill(FNAME)
                            Catch ex As Exception
                            Finally
                                ' The list item goes away whether or not the disk delete
                                ' succeeded, matching the database state set above.
                                SelectedItem.Remove()
                                If Me.ListView1.View = View.Details Then
                                    If Me.GetColumnIDbyText("Title") <> 0 Then Me.ListView1.Columns(Me.GetColumnIDbyText("Title")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                                    If Me.GetColumnIDbyText("Filename") <> 0 Then Me.ListView1.Columns(Me.GetColumnIDbyText("Filename")).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                                End If
                            End Try
                        Next SelectedItem
                    Catch ex As Exception
                    Finally
                        Me.ListView1.EndUpdate()
                        ' Labels are cleared because the book they showed may be gone, and item
                        ' colours are reapplied to the remaining items.
                        CleanLabels()
                        SetItemsColors()
                    End Try
            End Select
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Copies the stored full path of the first selected book only; other selected items are
    ''' ignored. Any failure, including a busy clipboard, is silently dropped.
    ''' </summary>
    Private Sub CopyPathToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyPathToClipboardToolStripMenuItem.Click
        If ABookIsSelected() = True Then
            Dim BKID As Integer
            Dim CurrentRow As DataRow = Nothing
            Dim LFN As String = ""
            Try
                BKID = CType(Me.ListView1.SelectedItems(0).Tag, Integer)
                CurrentRow = ModDB.GetBookRowbyID(BKID)
                LFN = CurrentRow("Filename").ToString
                Clipboard.Clear()
                Clipboard.SetText(LFN)
            Catch ex As Exception
            End Try
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Works like the path copy but keeps only the folder part. For example, "C:\Books\a.pdf" gives
    ''' "C:\Books".
    ''' </summary>
    Private Sub CopyContainingFolderToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyContainingFolderToClipboardToolStripMenuItem.Click
        If ABookIsSelected() = True Then
            Dim BKID As Integer
            Dim CurrentRow As DataRow = Nothing
            Dim LFN As String = ""
            Try
                BKID = CType(Me.ListView1.SelectedItems(0).Tag, Integer)
                CurrentRow = ModDB.GetBookRowbyID(BKID)
                LFN = CurrentRow("Filename").ToString
                Clipboard.Clear()
                Clipboard.SetText(System.IO.Path.GetDirectoryName(LFN))
            Catch ex As Exception
            End Try
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Opens the library update form with the first selected book's folder as its only list entry,
    ''' so the scan starts from that folder.
    ''' </summary>
    Private Sub ScanFromThisPathToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScanFromThisPathToolStripMenuItem.Click
        If ABookIsSelected() = True Then
            Dim BKID As Integer
            Dim CurrentRow As DataRow = Nothing
            Dim LFN As String = ""
            Try
                BKID = CType(Me.ListView1.SelectedItems(0).Tag, Integer)
                CurrentRow = ModDB.GetBookRowbyID(BKID)
                LFN = CurrentRow("Filename").ToString
                Dim EF As New FrmUpdateLibrary
                ' The main form is disabled before the update form is shown modeless with this
                ' form as owner. Nothing in this handler re-enables the main form.
                Me.Enabled = False
                EF.ListBox1.Items.Clear()
                EF.ListBox1.Items.Add(System.IO.Path.GetDirectoryName(LFN))
                EF.Button2.Visible = True : EF.Button2.Enabled = True
                ModDB.sSCAN = True
                EF.Show(Me)
            Catch ex As Exception
            End Try
        Else
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
        End If
    End Sub

    ''' <summary>
    ''' Shows a web ISBN lookup for the first selected book in WebBrowser1 and switches to the
    ''' browser tab. With no selection, SelectedItems(0) throws and the Catch swallows it, so the
    ''' command does nothing. An empty ISBN also does nothing.
    ''' </summary>
    Private Sub ISBNLookupWebToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISBNLookupWebToolStripMenuItem.Click
        Dim URL As String
        URL = ""
        Dim CURROW As DataRow
        Try
            Dim BKID As Integer = CType(Me.ListView1.SelectedItems(0).Tag, Integer)
            CURROW = ModDB.GetBookRowbyID(BKID)
            Dim CISBN As String = CURROW.Item("ISBN").ToString
            If CISBN <> "" Then
                ' The ISBN is appended to the query string as stored, without escaping.
                URL = "http://www.books-by-isbn.com/cgi-bin/isbn-lookup.pl?isbn=" & CISBN
                WebBrowser1.Navigate(URL)
                System.Windows.Forms.Application.DoEvents()
                ' HideCBZ runs before the tab switch, and DoEvents between the steps lets each UI
                ' change be processed in turn.
                HideCBZ()
                System.Windows.Forms.Application.DoEvents()
                TabControl1.SelectedTab = TabControl1.TabPages.Item(1)
                System.Windows.Forms.Application.DoEvents()
                WebBrowser1.Focus()
                System.Windows.Forms.Application.DoEvents()
                TabControl1.TabPages.Item(1).ToolTipText = System.IO.Path.GetFileNameWithoutExtension(URL)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills in a book's metadata from an online ISBN lookup. If the book has no ISBN, the user is
    ''' asked for one. Input of exactly one space stores "NULL" and stops, empty input stops, and
    ''' anything else is saved and used for the lookup. The cover, author, summary, publisher, title
    ''' and year from ModNetISBN.eBOOKnet are each written only when present. The visible item and
    ''' cover are then rebuilt from the reread row.
    ''' </summary>
    Private Sub AutoUpdateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoUpdateToolStripMenuItem.Click
        If Not ABookIsSelected() Then
            MsgBox("Please select an item in the list before using an option.", MsgBoxStyle.Exclamation, "Warning")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' Only the first selected item is refreshed, even when several are selected.
        Dim selectedItem As ListViewItem = Me.ListView1.SelectedItems.Item(0)
        Dim BKID As Integer = CType(selectedItem.Tag, Integer)
        Dim CURROW As DataRow = ModDB.GetBookRowbyID(BKID)
        Dim CISBN As String = CURROW.Item("ISBN").ToString
        If CISBN = "" Then
            Dim newFNAME As String = CURROW.Item("Filename").ToString
            Dim newEXT As String = IO.Path.GetExtension(newFNAME)

            Dim DefaultResponse As String = ""
            Dim newISBN As String = ""
            newISBN = ""
            Try
                newISBN = InputBox("Please enter ISBN :", "ISBN", DefaultResponse)
            Catch ex As Exception
                newISBN = ""
            End Try

            If newISBN <> "" And newISBN <> Nothing Then
                Try
                    ' A single space is the only input that writes the text "NULL" as the ISBN,
                    ' and it ends the command without a lookup.
                    If newISBN = " " Then
                        ModDB.DB_Book_SetISBN(BKID, "NULL")
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Else
                        ModDB.DB_Book_SetISBN(BKID, newISBN)
                        CISBN = newISBN
                        ' Both this GoTo and the Exit Sub above leave through the Finally. The
                        ' ISBN column therefore shows the typed text in either case, including the
                        ' single space.
                        GoTo ISBN_REFRESH
                    End If
                Catch ex As Exception
                Finally
                    If Me.ListView1.View = View.Details Then
                        If Me.GetColumnIDbyText("ISBN") <> 0 Then
                            selectedItem.SubItems(Me.GetColumnIDbyText("ISBN")).Text = newISBN
                        End If
                    End If
                End Try
            Else
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

ISBN_REFRESH:
        ' Constructing eBOOKnet performs the lookup, and its properties then hold the results that
        ' are copied field by field.
        Dim NET As ModNetISBN.eBOOKnet = New ModNetISBN.eBOOKnet(BKID, CISBN)

        If NET.Cover IsNot Nothing Then ModDB.DB_Book_SetCoverArt(BKID, NET.Cover)
        If NET.Author <> "" Then ModDB.DB_Book_SetAuthor(BKID, NET.Author)
        If NET.Summary <> "" Then ModDB.DB_Book_SetComment(BKID, NET.Summary)
        If NET.Publisher <> "" Then ModDB.DB_Book_SetPublisher(BKID, NET.Publisher)
        If NET.Title <> "" Then ModDB.DB_Book_SetTitle(BKID, NET.Title)
        If NET.Year <> "" Then
            ' A year is stored only when it is exactly four characters long. For example, "1999"
            ' is kept, while "99" or "1999-05" are dropped.
            If NET.Year.Length = 4 Then ModDB.DB_Book_SetYear(BKID, NET.Year)
        End If

        NET = Nothing

        Try
            ' The row is reread so the display shows the values as stored, including fields the
            ' lookup left unchanged.
            CURROW = ModDB.GetBookRowbyID(BKID)
            If Me.ListView1.View = View.Details Then
                ' The Author column is filled from the row's Name field.
                If Me.GetColumnIDbyText("Author") <> 0 Then selectedItem.SubItems(Me.GetColumnIDbyText("Author")).Text = CURROW("Name").ToString
                If Me.GetColumnIDbyText("Publisher") <> 0 Then selectedItem.SubItems(Me.GetColumnIDbyText("Publisher")).Text = CURROW("Publisher").ToString
                If Me.GetColumnIDbyText("Year") <> 0 Then selectedItem.SubItems(Me.GetColumnIDbyText("Year")).Text = CURROW("Year").ToString
                If Me.GetColumnIDbyText("Title") <> 0 Then selectedItem.SubItems(Me.GetColumnIDbyText("Title")).Text = CURROW("Title").ToString
                ' Cover images in ImageList2 are keyed "Val" plus the book ID. The old entry is
                ' removed first so that a lookup by key finds the new cover and not a duplicate.
                If Me.ImageList2.Images.ContainsKey("Val" + BKID.ToString) Then Me.ImageList2.Images.RemoveByKey("Val" + BKID.ToString)
                ' The cast to Byte() throws if CoverArt is null. The empty Catch then leaves the
                ' text columns as they were already updated.
                Dim Bmp As Bitmap = ModBitmap.LoadImageFromBytes(CType(CURROW("CoverArt"), Byte()))
                Me.ImageList2.Images.Add("Val" + BKID.ToString, Bmp)
                selectedItem.StateImageIndex = 4
                Me.PictureBox1.Image = Bmp
            Else
                selectedItem.Text = CURROW("Title").ToString
                If Me.ImageList2.Images.ContainsKey("Val" + BKID.ToString) Then Me.ImageList2.Images.RemoveByKey("Val" + BKID.ToString)
                Dim Bmp As Bitmap = ModBitmap.LoadImageFromBytes(CType(CURROW("CoverArt"), Byte()))
                Me.ImageList2.Images.Add("Val" + BKID.ToString, Bmp)
                selectedItem.ImageKey = "Val" + BKID.ToString
                Me.PictureBox1.Image = Bmp
            End If
        Catch ex As Exception
        End Try
        ' Labels and column widths are refreshed whether or not the display update above
        ' succeeded.
        UpdateLabels(BKID)
        ResizeListviewColumns()
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "SORT"
#End Region

#Region "Events ListView ColumnCheck"

    ''' <summary>
    ''' Each column toggle copies its checked state into the matching c_ flag and calls
    ''' ReloadListview, so the columns are rebuilt from the flags.
    ''' </summary>
    Private Sub TitleToolStripMenuItem1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TitleToolStripMenuItem1.CheckStateChanged
        ' CheckStateChanged also fires when the check is set in code, so setting these items in
        ' code also reloads the list.
        c_Title = TitleToolStripMenuItem1.Checked
        ReloadListview()
    End Sub

    Private Sub SizeToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SizeToolStripMenuItem.CheckStateChanged
        c_Size = SizeToolStripMenuItem.Checked
        ReloadListview()
    End Sub

    Private Sub ReadCountToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReadCountToolStripMenuItem.CheckStateChanged
        c_ReadCount = ReadCountToolStripMenuItem.Checked
        ReloadListview()
    End Sub

    Private Sub LastReadToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LastReadToolStripMenuItem.CheckStateChanged
        c_LastRead = LastReadToolStripMenuItem.Checked
        ReloadListview()
    End Sub

    Private Sub ExtensionToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExtensionToolStripMenuItem.CheckStateChanged
        c_Ext = ExtensionToolStripMenuItem.Checked
        ReloadListview()
    End Sub

    Private Sub YearToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles YearToolStripMenuItem.CheckStateChanged
        c_Year = YearToolStripMenuItem.Checked
        ReloadListview()
    End Sub

    Private Sub ISBNToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ISBNToolStripMenuItem.CheckStateChanged
        c_ISBN = ISBNToolStripMenuItem.Checked
        ReloadListview()
    End Sub

    Private Sub AuthorToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AuthorToolStripMenuItem.CheckStateChanged
        c_Author = AuthorToolStripMenuItem.Checked
        ReloadListview()
    End Sub

    Private Sub PublisherToolStripMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PublisherToolStripMenuItem.CheckStateChanged
        c_Publisher = PublisherToolStripMenuItem.Checked
        ReloadListview()
    End Sub

    Private Sub RatingToolStripMenuItem1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RatingToolStripMenuItem1.CheckStateChanged
        c_Rating = RatingToolStripMenuItem1.Checked
        ReloadListview()
    End Sub

    Private Sub FilenameToolStripMenuItem1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilenameToolStripMenuItem1.CheckStateChanged
        c_Filename = FilenameToolStripMenuItem1.Checked
        ReloadListview()
    End Sub

#End Region

#Region "Events ListView Sort"

    ''' <summary>
    ''' Sorts on column 0 with ModSort.ListViewItemSortStringDESC. The two sort commands keep their
    ''' menu checks mutually exclusive and record the choice in SORT: False here and True for
    ''' alphabetical.
    ''' </summary>
    Private Sub SortByRatingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortByRatingToolStripMenuItem.Click
        With Me.ListView1
            ColumnSort = "String"
            .Sorting = SortOrder.Ascending
            .ListViewItemSorter = New ModSort.ListViewItemSortStringDESC(0)
        End With
        SortByRatingToolStripMenuItem.Checked = True : SortAlphabeticallyToolStripMenuItem.Checked = False
        SORT = False
    End Sub

    ''' <summary>
    ''' Same setup as the rating sort, but with ModSort.ListViewItemSortStringASC on column 0.
    ''' </summary>
    Private Sub SortAlphabeticallyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortAlphabeticallyToolStripMenuItem.Click
        With Me.ListView1
            ColumnSort = "String"
            .Sorting = SortOrder.Ascending
            .ListViewItemSorter = New ModSort.ListViewItemSortStringASC(0)
        End With
        SortAlphabeticallyToolStripMenuItem.Checked = True : SortByRatingToolStripMenuItem.Checked = False
        SORT = True
    End Sub


    ''' <summary>
    ''' Rebuilds the list by reselecting the current tree node. It does nothing until FormIsLoaded
    ''' is set, and it acts only in Details view.
    ''' </summary>
    Private Sub ReloadListview()
        If Not FormIsLoaded Then Exit Sub
        If Me.ListView1.View = View.Details Then
            Dim e As System.Windows.Forms.TreeNode = Me.TreeView1.SelectedNode
            ' ActualNodeSelected is reset, and the selection makes a detour through the "root"
            ' node, so that reselecting the saved node is a real selection change.
            ActualNodeSelected = -100
            Me.TreeView1.SelectedNode = Me.TreeView1.Nodes("root")
            Me.TreeView1.SelectedNode = e
        End If
    End Sub

#End Region

End Class
