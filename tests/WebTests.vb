Imports System.IO

''' <summary>Auto-Update and Check for Update, through the proxy setting, against the stand-in sites.</summary>
Public Class WebTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own data folder and server.
    ''' </summary>
    Private ReadOnly Data As String = Books.NewFolder()
    Private ReadOnly Server As Net.Sockets.TcpListener

    Public Sub New()
        ' Working on copies lets CheckForUpdate rewrite version.txt without touching the sources
        ' or the next test's files.
        For Each name As String In {"books.tsv", "version.txt"}
            ' From the sources: the program's update check deletes version.txt beside the program.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "isbn-server", name), Path.Combine(Data, name))
        Next
        ' Port 0 makes the system pick a free port. The probe is stopped so the server can bind to
        ' that same port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Server = IsbnServer.Server.Start(port, Data)
        ' The program's proxy setting points at the local server's port, which is how its web
        ' requests reach it.
        ModNet.UseProxy = True
        ModNet.ProxyAddress = "127.0.0.1"
        ModNet.ProxyPort = port
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The proxy is turned off before the server stops, so later tests do not send requests to
        ' a closed port.
        ModNet.UseProxy = False
        Server.Stop()
    End Sub

    <Fact>
    Public Sub AutoUpdateStoresWhatTheSitesSay()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim comic As String = Path.Combine(folder, "kr.cbz")
                   Comics.WriteCbz(comic, Comics.Pages("/"))
                   Dim a As Integer = Comics.AddFile(comic)
                   ' Its pages unpacked, as the scan does when it makes the covers.
                   ModBitmap.GenerateThumbnail(comic, a)
                   Dim b As Integer = Books.Add(folder, "pp.pdf")
                   Dim c As Integer = Books.Add(folder, "odd.pdf")
                   Dim d As Integer = Books.Add(folder, "unknown.pdf")
                   ' This book has an ISBN-10, so its lookup asks no question.
                   ModDB.DB_Book_SetISBN(b, "020161622X")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))

                   Ui.Seen.Clear()
                   Books.SelectBooks(f, a)
                   Ui.Answers.Enqueue("978-0-13-110362-7")
                   f.AutoUpdateToolStripMenuItem.PerformClick()
                   Dim row As DataRow = Books.Row(a)
                   Assert.Equal("The C Programming Language", row("Title"))
                   Assert.Equal("Brian W. Kernighan, Dennis M. Ritchie", row("Name"))
                   Assert.Equal("Prentice Hall", row("Publisher"))
                   Assert.Equal(1988, CInt(row("Year")))
                   Assert.StartsWith("The second edition of the classic guide to C", CStr(row("Blurb")))
                   ' The ISBN is kept exactly as typed, hyphens included.
                   Assert.Equal("978-0-13-110362-7", row("ISBN"))
                   Assert.Equal(New Size(150, 200), ModBitmap.LoadImageFromBytes(CType(row("CoverArt"), Byte())).Size)
                   Assert.Equal("NAME = The C Programming Language", f.Label2.Text)
                   ' Raise calls the list's protected OnDoubleClick, which opens the comic. Page
                   ' 1/3 counts the pages that GenerateThumbnail unpacked.
                   Books.Raise(f.ListView1, "OnDoubleClick", EventArgs.Empty)
                   Assert.Equal("Page 1/3", f.ToolStripLabel3.Text)

                   ' A book with an ISBN is looked up without a question, here by its ISBN-10.
                   Books.SelectBooks(f, b)
                   ' ToolStripButton10 performs the same lookup as the Auto Update menu item.
                   f.ToolStripButton10.PerformClick()
                   Assert.Equal("The Pragmatic Programmer", Books.Row(b)("Title"))
                   ' The only entry is the question asked for the first book, so book b raised no
                   ' box.
                   Assert.Equal(1, Ui.Seen.Count)

                   Books.SelectBooks(f, c)
                   ' Eleven digits fit neither ISBN length, so the check fails and the title stays
                   ' the file name.
                   Ui.Answers.Enqueue("12345678901")
                   f.AutoUpdateToolStripMenuItem.PerformClick()
                   Assert.StartsWith("ISBN Check failed: ", Ui.Seen.Last())
                   Assert.Equal("odd", Books.Row(c)("Title"))
                   ' Shorter than an ISBN-10: the same message.
                   ModDB.DB_Book_SetISBN(c, "NULL")
                   ' With its ISBN reset, the book is asked again, and five digits fail the same
                   ' way.
                   Ui.Answers.Enqueue("12345")
                   f.AutoUpdateToolStripMenuItem.PerformClick()
                   Assert.StartsWith("ISBN Check failed: ", Ui.Seen.Last())

                   Books.SelectBooks(f, d)
                   ' This number passes the check, but the server has no entry for it. The ISBN is
                   ' saved, while the title and cover stay as they were.
                   Ui.Answers.Enqueue("9781234567897")
                   f.AutoUpdateToolStripMenuItem.PerformClick()
                   row = Books.Row(d)
                   Assert.Equal("9781234567897", row("ISBN"))
                   Assert.Equal("unknown", row("Title"))
                   Assert.True(row.IsNull("CoverArt"))
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckForUpdateComparesWithTheSitesVersion()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   Ui.Seen.Clear()
                   ' version.txt is rewritten before each check, so every click compares against a
                   ' different version.
                   File.WriteAllText(Path.Combine(Data, "version.txt"), "9.9.9.9")
                   f.CheckForUpdateToolStripMenuItem.PerformClick()
                   File.WriteAllText(Path.Combine(Data, "version.txt"), "0.0.0.1")
                   f.CheckForUpdateToolStripMenuItem.PerformClick()
                   ' Versions compare part by part: 1.10 is after 1.3.2.0.
                   File.WriteAllText(Path.Combine(Data, "version.txt"), "1.10")
                   f.CheckForUpdateToolStripMenuItem.PerformClick()
                   ' One message per check, in click order.
                   Assert.Equal(3, Ui.Seen.Count)
                   Assert.StartsWith("New version: A new version is available (9.9.9.9)", Ui.Seen(0))
                   Assert.StartsWith("Strange ...: You have higher version", Ui.Seen(1))
                   ' The site's "1.10" is shown padded to four parts.
                   Assert.StartsWith("New version: A new version is available (1.10.0.0)", Ui.Seen(2))
               End Sub)
    End Sub

End Class
