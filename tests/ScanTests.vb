Imports System.IO

''' <summary>Tools > Scan for new files and the book menu's Scan from this path.</summary>
Public Class ScanTests

    ''' <summary>Presses Scan in the window the program opened, then closes it.</summary>
    Private Shared Function Scan(ByVal f As Form1, ByVal thumbnails As Boolean) As String
        ' The most recently opened FrmUpdateLibrary is taken; the main form stays disabled until
        ' it closes.
        Dim window As FrmUpdateLibrary = Application.OpenForms.OfType(Of FrmUpdateLibrary)().Last()
        Assert.False(f.Enabled)
        ' CheckBox1 chooses whether the scan makes thumbnails.
        window.CheckBox1.Checked = thumbnails
        ' Button2 is disabled when there is no folder to scan, and then the window is only closed.
        If window.Button2.Enabled Then window.Button2.PerformClick()
        ' Label2 holds the count message, so it is read before the window closes.
        Dim said As String = window.Label2.Text
        window.Close()
        Assert.True(f.Enabled)
        Return said
    End Function

    <Fact>
    Public Sub ScanAddsEachBookOnceAndBringsBackRemovedOnes()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Directory.CreateDirectory(Path.Combine(folder, "sub"))
                   ' One upper-case ".PDF" and one file in a subfolder are among them, and
                   ' notes.txt is not a book; "3 books added" shows case is ignored and subfolders
                   ' are searched.
                   For Each name As String In {"one.pdf", "two.PDF", "sub" & Path.DirectorySeparatorChar & "three.cbz", "notes.txt"}
                       File.WriteAllText(Path.Combine(folder, name), "book")
                   Next
                   f.gPATH1 = folder
                   ' gPATH2 names a folder that does not exist; the scan still adds the three
                   ' books from gPATH1.
                   f.gPATH2 = Path.Combine(folder, "missing")
                   f.gPATH3 = "" : f.gPATH4 = "" : f.gPATH5 = ""

                   f.UpdateLibraryToolStripMenuItem.PerformClick()
                   Assert.Equal("3 books added", Scan(f, True))
                   Dim added As List(Of Integer) = Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Assert.Equal(3, added.Count)
                   Dim one As Integer = ModDB.GetBookIdFromFilename(Path.Combine(folder, "one.pdf"))
                   Assert.Contains(one, added)
                   Assert.Equal("one", Books.Row(one)("Title"))
                   ' With thumbnails on, the scan stored CoverArt for the book.
                   Assert.False(Books.Row(one).IsNull("CoverArt"))
                   Assert.Equal(0, ModDB.GetBookIdFromFilename(Path.Combine(folder, "notes.txt")))

                   f.UpdateLibraryToolStripMenuItem.PerformClick()
                   ' A rescan finds all three already stored and adds none.
                   Assert.Equal("0 books added", Scan(f, False))
                   ' A deactivated book counts as added again and is made active, while New Books
                   ' still lists three, not four.
                   ModDB.DB_Book_SetActive(one, False)
                   f.UpdateLibraryToolStripMenuItem.PerformClick()
                   Assert.Equal("1 books added", Scan(f, False))
                   Assert.True(ModDB.DB_Book_IsActive(one))
                   Assert.Equal(3, Books.Show(f, f.TreeView1.Nodes("newbooks")).Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ScanFromThisPathScansOnlyTheBooksFolder()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim here As String = Books.NewFolder()
                   Dim elsewhere As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(here, "a.pdf")
                   File.WriteAllText(Path.Combine(here, "b.rtf"), "book")
                   File.WriteAllText(Path.Combine(elsewhere, "c.pdf"), "book")
                   f.gPATH1 = elsewhere
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)
                   ' Scan from this path lists only the selected book's folder, so c.pdf under
                   ' gPATH1 stays out; a.pdf is stored already and b.rtf is added, giving 1.
                   f.ScanFromThisPathToolStripMenuItem.PerformClick()
                   Dim window As FrmUpdateLibrary = Application.OpenForms.OfType(Of FrmUpdateLibrary)().Last()
                   Assert.Equal({here}, window.ListBox1.Items.Cast(Of String)())
                   Assert.Equal("1 books added", Scan(f, False))
                   Assert.NotEqual(0, ModDB.GetBookIdFromFilename(Path.Combine(here, "b.rtf")))
                   Assert.Equal(0, ModDB.GetBookIdFromFilename(Path.Combine(elsewhere, "c.pdf")))
               End Sub)
    End Sub

    <Fact>
    Public Sub ScanWithNoFolderOrAMissingOneAddsNothing()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   ' With every path empty Button2 is disabled, so Scan only closes the window and
                   ' its message is not checked.
                   f.gPATH1 = "" : f.gPATH2 = "" : f.gPATH3 = "" : f.gPATH4 = "" : f.gPATH5 = ""
                   f.UpdateLibraryToolStripMenuItem.PerformClick()
                   Dim window As FrmUpdateLibrary = Application.OpenForms.OfType(Of FrmUpdateLibrary)().Last()
                   Assert.False(window.Button2.Enabled)
                   Scan(f, False)
                   ' A path under a fresh folder that was never created leads to "0 books added".
                   f.gPATH1 = Path.Combine(Books.NewFolder(), "gone")
                   f.UpdateLibraryToolStripMenuItem.PerformClick()
                   Assert.Equal("0 books added", Scan(f, False))
                   Assert.Empty(Books.Show(f, f.TreeView1.Nodes("newbooks")))
               End Sub)
    End Sub

End Class
