Imports System.IO

''' <summary>The library jobs: tree, lists, search, details, edits, collections and removal.</summary>
Public Class LibraryTests

    ''' <summary>
    ''' Three books of sizes 30, 20 and 10 are added; one goes into a collection, one is rated and
    ''' one is marked read, then each tree node is shown and the ids it lists are compared.
    ''' </summary>
    <Fact>
    Public Sub NewBooksCollectionsAndTopListsShowTheirBooks()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "alpha.pdf", 30)
                   Dim b As Integer = Books.Add(folder, "beta.pdf", 20)
                   Dim c As Integer = Books.Add(folder, "gamma.cbz", 10)
                   ModDB.DB_AddCollection("Fiction", 0, 0)
                   ' The collection's id comes from its name; Books.Node finds its tree node once
                   ' FillTreeviewWithCollections has rebuilt the tree.
                   Dim fiction As Integer = ModDB.GetCollectionIDbyName("Fiction")
                   ModDB.DB_AddCollectionBook(fiction, a)
                   ModDB.DB_Book_SetRating(b, 5)
                   ModDB.MarkAsRead(c, 0)
                   f.FillTreeviewWithCollections()

                   ' New Books lists b and c but not a, the book placed in a collection; OrderBy
                   ' is used wherever list order is not under test.
                   Assert.Equal({b, c}, Books.Show(f, f.TreeView1.Nodes("newbooks")).OrderBy(Function(x) x))
                   Assert.Equal(View.Details, f.ListView1.View)
                   Assert.Equal({a}, Books.Show(f, Books.Node(f, fiction)))
                   ' Only b has a rating, so Top Rated lists it alone.
                   Assert.Equal({b}, Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("toprated")))
                   ' Biggest and Most viewed each list all three, since there are fewer books than
                   ' those lists hold.
                   Assert.Equal({a, b, c}, Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("biggest")).OrderBy(Function(x) x))
                   Assert.Equal({a, b, c}, Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("mostviewed")).OrderBy(Function(x) x))
                   ' The other view lists the same books.
                   f.ToolStripButton3.PerformClick()
                   ' After ToolStripButton3 changes the view, the collection still lists a alone.
                   Assert.Equal({a}, Books.Show(f, Books.Node(f, fiction)))
               End Sub)
    End Sub

    <Fact>
    Public Sub ListsShowBooksWithoutExtensionOrTitleAndSayWhyTheyStopShort()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   ' Three books go into one collection: one whose file ends up with no extension,
                   ' one whose Title is NULL, and one whose Size is later set to NULL.
                   Dim noExt As Integer = Books.Add(folder, "b.pdf")
                   ' The file is renamed on disk and in the row, so the stored name really has no
                   ' extension.
                   File.Move(Path.Combine(folder, "b.pdf"), Path.Combine(folder, "README"))
                   ModDB.DB_Book_SetFilename(noExt, Path.Combine(folder, "README"))
                   Dim untitled As Integer = Books.Add(folder, "a.pdf")
                   ModDB.RunSQL("UPDATE Book SET Title = NULL WHERE BookId = " & untitled)
                   Dim last As Integer = Books.Add(folder, "c.pdf")
                   ModDB.DB_AddCollection("Shelf", 0, 0)
                   Dim shelf As Integer = ModDB.GetCollectionIDbyName("Shelf")
                   For Each id As Integer In {noExt, untitled, last}
                       ModDB.DB_AddCollectionBook(shelf, id)
                   Next
                   f.FillTreeviewWithCollections()
                   ' ToolStripButton3 switches between Details and thumbnails, so it is pressed
                   ' only when the view is not Details already; the Ext column is then turned on.
                   If f.ListView1.View <> View.Details Then f.ToolStripButton3.PerformClick()
                   f.ExtensionToolStripMenuItem.Checked = True
                   ' Details: the file without an extension has an empty Ext cell.
                   Dim ext As Func(Of Integer, String) = Function(id) f.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) CInt(i.Tag) = id).SubItems(f.ListView1.Columns("Ext").Index).Text
                   Assert.Equal({noExt, untitled, last}, Books.Show(f, Books.Node(f, shelf)).OrderBy(Function(x) x))
                   Assert.Equal("", ext(noExt))
                   f.ToolStripComboBox2.Text = "Filename"
                   f.ToolStripComboBox1.Text = "Contains"
                   ' Every stored path here contains "/", so a Filename search for it lists all
                   ' three, and the empty Ext cell holds for search results too.
                   f.ToolStripTextBox1.Text = "/"
                   f.ToolStripButton4.PerformClick()
                   Assert.Equal(3, f.ListView1.Items.Count)
                   Assert.Equal("", ext(noExt))
                   ' Thumbnails: the book without a title shows its file name.
                   f.ToolStripButton3.PerformClick()
                   Books.Show(f, Books.Node(f, shelf))
                   ' The untitled book's caption is its file name without extension, "a" for
                   ' a.pdf.
                   Assert.Equal("a", f.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) CInt(i.Tag) = untitled).Text)
                   ' A row that cannot be shown ends the list there, with a message.
                   f.ToolStripButton3.PerformClick()
                   ' A NULL Size makes the last book's row the one that cannot be shown; the list
                   ' keeps only the two before it.
                   ModDB.RunSQL("UPDATE Book SET Size = NULL WHERE BookId = " & last)
                   Ui.Seen.Clear()
                   Assert.Equal({noExt, untitled}, Books.Show(f, Books.Node(f, shelf)).OrderBy(Function(x) x))
                   f.ToolStripButton4.PerformClick()
                   Assert.Equal(2, f.ListView1.Items.Count)
                   ' Two messages: one from showing the collection and one from the search, each
                   ' stopping at the same row.
                   Assert.Equal(2, Ui.Seen.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub JetSqlIsTranslatedForSqlite()
        ' TOP becomes a LIMIT, UPDATE(Table) loses its parentheses, Collection.Order gets brackets,
        ' and none of it happens inside a string.
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim ids As New List(Of Integer)
                   ' Twenty-two books get sizes 1 to 22 and are marked read with 1 to 22 in turn,
                   ' so the first two ids are the smallest and least read.
                   For i As Integer = 1 To 22
                       ids.Add(Books.Add(folder, "b" & i & ".pdf", i))
                       ModDB.MarkAsRead(ids.Last(), i)
                   Next
                   ' The 20 biggest and the 20 most read leave out the first two books.
                   Assert.Equal(ids.Skip(2), Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("biggest")).OrderBy(Function(x) x))
                   Assert.Equal(ids.Skip(2), Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("mostviewed")).OrderBy(Function(x) x))
                   ' A non-zero id shows the name was stored and found again by the same text.
                   ModDB.DB_AddCollection("Collection.Order @x 'q'", 0, 0)
                   Dim id As Integer = ModDB.GetCollectionIDbyName("Collection.Order @x 'q'")
                   Assert.NotEqual(0, id)
                   ' Renaming to text shaped like an UPDATE statement must leave the collection
                   ' findable by its new name.
                   ModDB.DB_Collection_SetName(id, "UPDATE(Book) SET Collection.Order")
                   Assert.Equal(id, ModDB.GetCollectionIDbyName("UPDATE(Book) SET Collection.Order"))
               End Sub)
    End Sub

End Class
