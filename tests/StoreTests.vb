Imports System.IO

''' <summary>Tools > Compress Database, and Delete File on the disk.</summary>
Public Class StoreTests

    <Fact>
    Public Sub CompressDeletesRemovedBooksAndKeepsTheRest()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   ' Each of the six books gets a 150 by 200 cover, so removing some of them frees
                   ' space that the percentage can show.
                   Dim folder As String = Books.NewFolder()
                   Dim cover() As Byte
                   Using bmp As New Bitmap(150, 200)
                       cover = ModBitmap.GetBytesFromImage(bmp)
                   End Using
                   Dim ids As New List(Of Integer)
                   For i As Integer = 1 To 6
                       ids.Add(Books.Add(folder, i & ".pdf"))
                       ModDB.DB_Book_SetCoverArt(ids.Last(), cover)
                   Next
                   ' The first book goes into the "Kept" collection. The second stays active with
                   ' no collection, which shows an active book survives without one.
                   ModDB.DB_AddCollection("Kept", 0, 0)
                   Dim kept As Integer = ModDB.GetCollectionIDbyName("Kept")
                   ModDB.DB_AddCollectionBook(kept, ids(0))
                   ' Books three to six leave every collection and are made inactive. These are
                   ' the rows that compression removes.
                   For Each id As Integer In ids.Skip(2)
                       ModDB.DB_RemoveBookFromAllCollections(id)
                       ModDB.DB_Book_SetActive(id, False)
                   Next
                   ' Seen is cleared so Single holds only the compression message.
                   Ui.Seen.Clear()
                   f.CompressDBToolStripMenuItem.PerformClick()
                   ' The pattern needs a percentage of at least 1, since its first digit must be 1
                   ' to 9.
                   Assert.Matches("Compression done : [1-9][0-9]*% saved.", Ui.Seen.Single())
                   ' Row gives Nothing once the sixth book's row is gone.
                   Assert.Null(Books.Row(ids(5)))
                   Assert.Equal(cover, CType(Books.Row(ids(1))("CoverArt"), Byte()))
                   Assert.True(ModDB.IsAlreadyInCollection(ids(0), kept))
                   ' A second run finds nothing more to remove and returns 0.
                   Assert.Equal(0L, ModDB.CompressDB())
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveAsCopiesTheLibraryAndGoesOnInTheCopy()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   Dim library As String = Ui.NewLibrary()
                   f.DBReload(library)
                   Dim a As Integer = Books.Add(Books.NewFolder(), "a.pdf")
                   Dim copy As String = Path.Combine(Books.NewFolder(), "copy.dat")
                   ' The ticker types the queued path into the save dialog's file name box and
                   ' clicks its save button.
                   Ui.Answers.Enqueue(copy)
                   f.CollectionSaveAsToolStripMenuItem.PerformClick()
                   ' After Save As, DBFile points at the copy, so the title change below is
                   ' written there.
                   Assert.Equal(copy, ModDB.DBFile)
                   ModDB.DB_Book_SetTitle(a, "In the copy")
                   Assert.Equal("In the copy", Books.Row(a)("Title"))
                   ' Onto the library's own file: the library stays as it is, and the window goes on.
                   Ui.Answers.Enqueue(copy)
                   ' The second answer goes to the box that follows the dialog when the target is
                   ' the open library itself.
                   Ui.Answers.Enqueue("OK")
                   f.CollectionSaveAsToolStripMenuItem.PerformClick()
                   Assert.Equal(copy, ModDB.DBFile)
                   Assert.Equal("In the copy", Books.Row(a)("Title"))
                   ' Although nothing was copied, the window must be enabled again and the wait
                   ' cursor gone.
                   Assert.True(f.Enabled)
                   Assert.Equal(Cursors.Default, f.Cursor)
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteFileDeletesTheSelectedFilesOnlyWhenConfirmed()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "a.pdf")
                   Dim b As Integer = Books.Add(folder, "b.pdf")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   ' Both books are selected, so one confirmation covers both files.
                   Books.SelectBooks(f, a, b)
                   ' "No" is taken from the queue by the confirmation box, and neither the files
                   ' nor the list change.
                   Ui.Answers.Enqueue("No")
                   f.DeleteFileToolStripMenuItem.PerformClick()
                   Assert.True(File.Exists(Path.Combine(folder, "a.pdf")))
                   Assert.Equal(2, f.ListView1.Items.Count)
                   Ui.Answers.Enqueue("Yes")
                   f.DeleteFileToolStripMenuItem.PerformClick()
                   Assert.False(File.Exists(Path.Combine(folder, "a.pdf")))
                   Assert.False(File.Exists(Path.Combine(folder, "b.pdf")))
                   Assert.Empty(f.ListView1.Items)
                   ' The book stays in the library, now marked inactive rather than deleted.
                   Assert.False(ModDB.DB_Book_IsActive(b))
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenContainingFolderOpensTheFolderOrSaysItIsGone()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "a.pdf")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)
                   ' The first click has the file present. The second comes after the file is
                   ' deleted but while its folder remains.
                   f.OpenContainingFolderToolStripMenuItem.PerformClick()
                   File.Delete(Path.Combine(folder, "a.pdf"))
                   f.OpenContainingFolderToolStripMenuItem.PerformClick()
                   Directory.Delete(folder)
                   Ui.Seen.Clear()
                   ' Only once the folder itself is gone does the message appear instead.
                   f.OpenContainingFolderToolStripMenuItem.PerformClick()
                   Assert.Contains("a.pdf not found !", Ui.Seen.Single())
                   ' The count of 2 matches the first two clicks, which both opened the folder.
                   ' The third click did not.
                   Assert.Equal(2, Books.TimesOpened(folder, 2))
               End Sub)
    End Sub

End Class
