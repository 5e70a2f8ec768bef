Imports System.IO

''' <summary>The comic viewer and the cover jobs.</summary>
Public Class ComicTests

    ''' <summary>
    ''' Page N is 100 + N pixels wide, so the image width tells which page is shown, alongside the
    ''' label.
    ''' </summary>
    Private Shared Sub Turn(ByVal f As Form1, ByVal button As ToolStripButton, ByVal label As String, ByVal width As Integer)
        button.PerformClick()
        Assert.Equal(label, f.ToolStripLabel3.Text)
        Assert.Equal(width, ModCBZCBR.CBZBox.Image.Width)
    End Sub

    ''' <summary>
    ''' The same steps run for a zip and for a RAR archive.
    ''' </summary>
    <Theory>
    <InlineData(".cbz")>
    <InlineData(".cbr")>
    Public Sub TheViewerShowsAndTurnsThePages(ByVal kind As String)
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim file As String = Path.Combine(Books.NewFolder(), "comic" & kind)
                   ' The subfolder page's name uses "/" in the zip and "\" in the RAR archive.
                   If kind = ".cbz" Then Comics.WriteCbz(file, Comics.Pages("/")) Else Comics.WriteCbr(file, Comics.Pages("\"))
                   Dim id As Integer = Comics.AddFile(file)
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, id)
                   ' A double click on the selected comic opens the viewer on the second tab.
                   Books.Raise(f.ListView1, "OnDoubleClick", EventArgs.Empty)
                   Assert.Same(f.TabControl1.TabPages(1), f.TabControl1.SelectedTab)
                   Assert.True(ModCBZCBR.CBZBox.Visible)
                   ' The archive has four entries, but the text entry is not counted as a page, so
                   ' there are 3 pages.
                   Assert.Equal("Page 1/3", f.ToolStripLabel3.Text)
                   Assert.Equal(101, ModCBZCBR.CBZBox.Image.Width)
                   ' Opening the book counts as one read.
                   Assert.Equal(1, CInt(Books.Row(id)("ReadCount")))
                   Turn(f, f.ToolStripButton7, "Page 2/3", 102)
                   Turn(f, f.ToolStripButton8, "Page 3/3", 103)
                   ' Going forward from the last page stays on page 3.
                   Turn(f, f.ToolStripButton7, "Page 3/3", 103)
                   Turn(f, f.ToolStripButton6, "Page 2/3", 102)
                   Turn(f, f.ToolStripButton5, "Page 1/3", 101)
                   ' Going back from the first page stays on page 1.
                   Turn(f, f.ToolStripButton6, "Page 1/3", 101)
                   ' The page box; each archive goes to another page, as Mono's box reports no
                   ' change for the number chosen last time.
                   Dim page As Integer = If(kind = ".cbz", 3, 2)
                   ' Typing a number into the page box jumps to that page: page 3 for the zip and
                   ' page 2 for the RAR archive.
                   f.CBZComboBox.Text = page.ToString()
                   Assert.Equal("Page " & page & "/3", f.ToolStripLabel3.Text)
                   Assert.Equal(100 + page, ModCBZCBR.CBZBox.Image.Width)
               End Sub)
    End Sub

    <Fact>
    Public Sub CoversAreGeneratedAndCleared()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Comics.WriteCbz(Path.Combine(folder, "a.cbz"), Comics.Pages("/"))
                   Comics.WriteCbr(Path.Combine(folder, "b.cbr"), Comics.Pages("\"))
                   Comics.WritePdf(Path.Combine(folder, "c.pdf"))
                   ' Skip(3) keeps only notes.txt, so d.cbz has no page to make a cover from.
                   Comics.WriteCbz(Path.Combine(folder, "d.cbz"), Comics.Pages("/").Skip(3).ToList())
                   Dim ids As List(Of Integer) = {"a.cbz", "b.cbr", "c.pdf", "d.cbz"}.Select(Function(n) Comics.AddFile(Path.Combine(folder, n))).ToList()
                   Dim shelf As Integer
                   ModDB.DB_AddCollection("Covers", 0, 0)
                   shelf = ModDB.GetCollectionIDbyName("Covers")
                   For Each id As Integer In ids
                       ModDB.DB_AddCollectionBook(shelf, id)
                   Next
                   f.FillTreeviewWithCollections()
                   ' With no page in the archive, GetCBThumb returns Nothing for d.cbz.
                   Assert.Null(ModCBZCBR.GetCBThumb(Path.Combine(folder, "d.cbz"), ids(3)))
                   For Each thumbnails As Boolean In {True, False}
                       ' The loop runs once in the LargeIcon view and once outside it, and
                       ' ToolStripButton3 switches between the two as needed.
                       If (f.ListView1.View = View.LargeIcon) <> thumbnails Then f.ToolStripButton3.PerformClick()
                       Books.Show(f, Books.Node(f, shelf))
                       Books.SelectBooks(f, ids.ToArray())
                       f.GenerateCoverArtToolStripMenuItem.PerformClick()
                       For Each id As Integer In ids.Take(3)
                           Assert.False(Books.Row(id).IsNull("CoverArt"))
                           Dim item As ListViewItem = f.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) CInt(i.Tag) = id)
                           ' In the LargeIcon view the row shows an image keyed "Val" plus the
                           ' book id. In the other view it shows state image 4.
                           If thumbnails Then Assert.Equal("Val" & id, item.ImageKey) Else Assert.Equal(4, item.StateImageIndex)
                       Next
                       ' The comic without a page gets no cover.
                       Assert.True(Books.Row(ids(3)).IsNull("CoverArt"))
                       Assert.NotNull(f.PictureBox1.Image)
                       Books.SelectBooks(f, ids(0), ids(1), ids(2))
                       ' Clearing the covers empties the CoverArt column of the selected rows, so
                       ' the second pass starts again without covers.
                       f.ClearCoverArtToolStripMenuItem.PerformClick()
                       Assert.True(Books.Row(ids(0)).IsNull("CoverArt"))
                   Next
               End Sub)
    End Sub

End Class
