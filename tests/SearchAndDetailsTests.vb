Imports System.IO

Public Class SearchAndDetailsTests

    ''' <summary>
    ''' Sets field, operator and text in the toolbar, runs the search with ToolStripButton4, and
    ''' returns the listed book ids sorted, so results compare whatever the list order.
    ''' </summary>
    Private Shared Function Search(ByVal f As Form1, ByVal field As String, ByVal op As String, ByVal text As String) As List(Of Integer)
        f.ToolStripComboBox2.Text = field
        f.ToolStripComboBox1.Text = op
        f.ToolStripTextBox1.Text = text
        f.ToolStripButton4.PerformClick()
        Return f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) CInt(i.Tag)).OrderBy(Function(x) x).ToList()
    End Function

    <Fact>
    Public Sub SearchFindsBooksOnEveryFieldAndOperator()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "Alpha Book.pdf")
                   Dim b As Integer = Books.Add(folder, "Beta Book.pdf")
                   ' a gets ISBN, author and year 1988; b gets publisher, rating 4, year 1996 and
                   ' a description; each field is then searched with each of its operators.
                   ModDB.DB_Book_SetISBN(a, "9780131103627")
                   ModDB.DB_Book_SetAuthor(a, "Brian Kernighan")
                   ModDB.DB_Book_SetPublisher(b, "MIT Press")
                   ModDB.DB_Book_SetRating(b, 4)
                   ModDB.DB_Book_SetYear(a, "1988")
                   ModDB.DB_Book_SetYear(b, "1996")
                   ModDB.DB_Book_SetComment(b, "About Scheme")

                   Assert.Equal({a}, Search(f, "Title", "Contains", "Alpha"))
                   Assert.Equal({b}, Search(f, "Title", "Equals", "Beta Book"))
                   ' Both file names contain "Book", so both match.
                   Assert.Equal({a, b}, Search(f, "Filename", "Contains", "Book"))
                   ' Equals on Filename needs the whole stored path, not the bare file name.
                   Assert.Equal({a}, Search(f, "Filename", "Equals", Path.Combine(folder, "Alpha Book.pdf")))
                   Assert.Equal({a}, Search(f, "ISBN", "Contains", "0131"))
                   Assert.Equal({a}, Search(f, "ISBN", "Equals", "9780131103627"))
                   Assert.Equal({a}, Search(f, "Author", "Contains", "Kernig"))
                   Assert.Equal({a}, Search(f, "Author", "Equals", "Brian Kernighan"))
                   Assert.Equal({b}, Search(f, "Publisher", "Contains", "MIT"))
                   Assert.Equal({b}, Search(f, "Publisher", "Equals", "MIT Press"))
                   Assert.Equal({b}, Search(f, "Rating", "Equals", "4"))
                   Assert.Equal({b}, Search(f, "Rating", "Greater than", "3"))
                   ' a, never rated, matches Less than 1.
                   Assert.Equal({a}, Search(f, "Rating", "Less than", "1"))
                   Assert.Equal({a}, Search(f, "Year", "Equals", "1988"))
                   Assert.Equal({b}, Search(f, "Year", "Greater than", "1990"))
                   Assert.Equal({a}, Search(f, "Year", "Less than", "1990"))
                   ' The Description search finds the text DB_Book_SetComment stored.
                   Assert.Equal({b}, Search(f, "Description", "Contains", "Scheme"))
                   Assert.Equal({b}, Search(f, "Description", "Equals", "About Scheme"))
                   ' Results go under a tree node titled "Search Results", which is left selected.
                   Assert.Equal("Search Results", f.TreeView1.SelectedNode.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchWithoutTextOrWithAWrongNumberSaysSo()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   ' Three bad searches each show one message, in order: empty text, a rating that
                   ' is not a number, and a year that is not a number; the last two quote the text
                   ' given.
                   Ui.Seen.Clear()
                   Search(f, "Title", "Contains", "")
                   Search(f, "Rating", "Equals", "five")
                   Search(f, "Year", "Greater than", "soon")
                   Assert.Equal(3, Ui.Seen.Count)
                   Assert.Contains("one or more is missing", Ui.Seen(0))
                   Assert.Contains("rating parameter should be a number between 0 and 5 (and not: five)", Ui.Seen(1))
                   Assert.Contains("year parameter should be a number (and not: soon)", Ui.Seen(2))
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchBoxHasItsWidthOnceLaidOut()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   ' The toolbar is laid out first, and only then does the search box report its
                   ' width of 100.
                   f.ToolStrip1.PerformLayout()
                   Assert.Equal(100, f.ToolStripTextBox1.Width)
               End Sub)
    End Sub

    <Fact>
    Public Sub RatingColumnShowsWhileItsItemIsCheckedAlsoWhenNoColumnsWereSaved()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Books.Add(Books.NewFolder(), "Alpha Book.pdf")
                   If f.ListView1.View <> View.Details Then f.ToolStripButton3.PerformClick()
                   ' Rating is unchecked first, so the test starts with that column off.
                   If f.RatingToolStripMenuItem1.Checked Then f.RatingToolStripMenuItem1.PerformClick()
                   ' The start reads the columns back; with none saved it checks every item.
                   Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\eLIB", True).DeleteValue("ColTitle", False)
                   f.ReadRegValues()
                   ' ReadRegValues may change the view, so Details is chosen again before
                   ' checking.
                   If f.ListView1.View <> View.Details Then f.ToolStripButton3.PerformClick()
                   Assert.True(f.RatingToolStripMenuItem1.Checked)
                   Search(f, "Title", "Contains", "Alpha")
                   ' While its item is checked the Rating column is present after a search, and
                   ' clicking the item removes it.
                   Assert.True(f.ListView1.Columns.ContainsKey("Rating"))
                   f.RatingToolStripMenuItem1.PerformClick()
                   Assert.False(f.ListView1.Columns.ContainsKey("Rating"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SortAlphabeticallySortsAsItsMenuItemSays()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim g As Integer = Books.Add(folder, "Gamma.pdf")
                   Dim a As Integer = Books.Add(folder, "Alpha.pdf")
                   Dim b As Integer = Books.Add(folder, "Beta.pdf")
                   ' "a" is in all three titles; in thumbnail view the alphabetical sort gives
                   ' Alpha, Beta, Gamma, and with no ratings set Sort by Rating gives g, b, a.
                   Search(f, "Title", "Contains", "a")
                   If f.ListView1.View = View.Details Then f.ToolStripButton3.PerformClick()
                   f.SortAlphabeticallyToolStripMenuItem.PerformClick()
                   Assert.Equal({a, b, g}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) CInt(i.Tag)))
                   f.SortByRatingToolStripMenuItem.PerformClick()
                   Assert.Equal({g, b, a}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) CInt(i.Tag)))
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectingABookFillsTheDetailsAndStarsAndMenusRateIt()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   ' The 2500 given to Books.Add shows as 2.5 MB; ToString keeps the decimal
                   ' separator of the current culture.
                   Dim a As Integer = Books.Add(folder, "gamma.pdf", 2500)
                   ModDB.DB_Book_SetISBN(a, "0131103628")
                   ModDB.DB_Book_SetComment(a, "A classic")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)
                   Assert.Equal("PATH = " & Path.Combine(folder, "gamma.pdf"), f.Label1.Text)
                   Assert.Equal("NAME = gamma", f.Label2.Text)
                   Assert.Equal("SIZE = " & (2.5).ToString() & " MB", f.Label3.Text)
                   Assert.Equal("READ = 0 Times", f.Label5.Text)
                   Assert.Equal("ISBN : 0131103628", f.ISBNLabel.Text)
                   Assert.Equal("A classic", f.TextBox1.Text)
                   ' PictureBox2 holds a picture once the book is selected.
                   Assert.NotNull(f.PictureBox2.Image)

                   ' A star click rates the book shown; Set Rating rates the selection.
                   Books.Raise(f.PictureBoxStar3, "OnClick", EventArgs.Empty)
                   Assert.Equal(3, CInt(Books.Row(a)("Rating")))
                   f.ToolStripMenuItem4.PerformClick()
                   Assert.Equal(5, CInt(Books.Row(a)("Rating")))
                   Assert.Equal({a}, Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("toprated")))
                   ' The book is selected again so the next menu item acts on it.
                   Books.SelectBooks(f, a)
                   f.ToolStripMenuItem9.PerformClick()
                   Assert.Equal(0, CInt(Books.Row(a)("Rating")))
               End Sub)
    End Sub

    <Fact>
    Public Sub ColumnsSortAndCtrlASelectsAll()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim small As Integer = Books.Add(folder, "b.pdf", 2)
                   Dim big As Integer = Books.Add(folder, "a.pdf", 30)
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   ' A first click on a text header of New Books sorts it A..Z.
                   Books.Raise(f.ListView1, "OnColumnClick", New ColumnClickEventArgs(f.ListView1.Columns("Filename").Index))
                   Assert.Equal(big, CInt(f.ListView1.Items(0).Tag))
                   Dim sizeColumn As Integer = f.ListView1.Columns("Size").Index
                   ' The direction of the first Size click is not assumed; the second click must
                   ' bring the other book to the top.
                   Books.Raise(f.ListView1, "OnColumnClick", New ColumnClickEventArgs(sizeColumn))
                   Dim first As Integer = CInt(f.ListView1.Items(0).Tag)
                   Books.Raise(f.ListView1, "OnColumnClick", New ColumnClickEventArgs(sizeColumn))
                   Assert.Equal({small, big}.Except({first}).Single(), CInt(f.ListView1.Items(0).Tag))
                   ' Ctrl+A sent to OnKeyDown selects both items.
                   Books.Raise(f.ListView1, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.A))
                   Assert.Equal(2, f.ListView1.SelectedItems.Count)
               End Sub)
    End Sub

End Class
