Imports System.IO

''' <summary>Book menu edits: titles, Advanced Infos, description, file name.</summary>
Public Class EditTests

    ''' <summary>
    ''' Drives the title and Advanced Infos menu items on one selected book, answering each input
    ''' box from Ui.Answers, and reads the stored values back through Books.Row.
    ''' </summary>
    <Fact>
    Public Sub TitlesAndAdvancedInfosAreStoredAndShown()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   ' Books.Add returns the new book's id, which the later Books.Row and
                   ' Books.SelectBooks calls use to reach the same row.
                   Dim a As Integer = Books.Add(folder, "some_file.pdf")
                   ' Showing the New Books node fills ListView1, so SelectBooks has an item to
                   ' select for the menu items that follow.
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)

                   ' Each answer must be queued before the click that opens its input box; the box
                   ' takes the next queued reply.
                   Ui.Answers.Enqueue("A Better Title")
                   f.ModifyTitleToolStripMenuItem.PerformClick()
                   Assert.Equal("A Better Title", Books.Row(a)("Title"))
                   ' The generated title drops the extension, so "some_file.pdf" gives
                   ' "some_file", and the NAME label is refreshed to match.
                   f.GenerateTitleFromFilenameToolStripMenuItem.PerformClick()
                   Assert.Equal("some_file", Books.Row(a)("Title"))
                   Assert.Equal("NAME = some_file", f.Label2.Text)

                   Ui.Answers.Enqueue("978-0-262-51087-5")
                   f.ISBNToolStripMenuItem1.PerformClick()
                   Ui.Answers.Enqueue("Harold Abelson")
                   f.AuthorToolStripMenuItem1.PerformClick()
                   Ui.Answers.Enqueue("1996")
                   f.YearToolStripMenuItem1.PerformClick()
                   Ui.Answers.Enqueue("MIT Press")
                   f.PublisherToolStripMenuItem1.PerformClick()
                   Dim row As DataRow = Books.Row(a)
                   Assert.Equal("978-0-262-51087-5", row("ISBN"))
                   Assert.Equal("Harold Abelson", row("Name"))
                   ' Year is stored as a number, so it is read back through CInt and not compared
                   ' as text.
                   Assert.Equal(1996, CInt(row("Year")))
                   Assert.Equal("MIT Press", row("Publisher"))

                   ' A year that is not a number is not stored; a cancelled box stores nothing.
                   Ui.Answers.Enqueue("next year")
                   ' The queued "next year" is not numeric, so the 1996 stored before remains.
                   f.YearToolStripMenuItem1.PerformClick()
                   Assert.Equal(1996, CInt(Books.Row(a)("Year")))
                   ' Nothing is queued for this click, so it is the cancelled case and the author
                   ' stays as it was.
                   f.AuthorToolStripMenuItem1.PerformClick()
                   Assert.Equal("Harold Abelson", Books.Row(a)("Name"))

                   ' Auto-Update with no book selected asks for one.
                   Books.SelectBooks(f)
                   ' Seen is cleared so that Single() fails unless exactly one message comes from
                   ' this click.
                   Ui.Seen.Clear()
                   f.AutoUpdateToolStripMenuItem.PerformClick()
                   Assert.Contains("Please select an item in the list", Ui.Seen.Single())
                   ' The book is selected again because the clear acts on the selection.
                   Books.SelectBooks(f, a)

                   ' "OK" answers the clear's question; afterwards the text fields hold empty
                   ' strings, while Year becomes DBNull.
                   Ui.Answers.Enqueue("OK")
                   f.ClearEBookInfosToolStripMenuItem.PerformClick()
                   row = Books.Row(a)
                   Assert.Equal("", row("ISBN"))
                   Assert.Equal("", row("Name"))
                   Assert.True(row.IsNull("Year"))
                   Assert.Equal("", row("Publisher"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Button1 opens the description for editing, Button2 saves it and locks the box again, and
    ''' Button3 drops the edit.
    ''' </summary>
    <Fact>
    Public Sub DescriptionIsEditedSavedOrCancelled()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim a As Integer = Books.Add(Books.NewFolder(), "d.pdf")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)
                   f.Button1.PerformClick()
                   Assert.False(f.TextBox1.ReadOnly)
                   f.TextBox1.Text = "Kept"
                   f.Button2.PerformClick()
                   Assert.True(f.TextBox1.ReadOnly)
                   ' The description is kept in the Blurb column of the book row.
                   Assert.Equal("Kept", Books.Row(a)("Blurb"))
                   f.Button1.PerformClick()
                   f.TextBox1.Text = "Dropped"
                   f.Button3.PerformClick()
                   ' After Button3 both the box and the row still hold "Kept", the text last
                   ' saved.
                   Assert.Equal("Kept", f.TextBox1.Text)
                   Assert.Equal("Kept", Books.Row(a)("Blurb"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Answering "new.pdf" renames the file within its folder, and the stored Filename must follow
    ''' it.
    ''' </summary>
    <Fact>
    Public Sub RenameFileRenamesOnDiskAndInTheLibrary()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "old.pdf")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)
                   Ui.Answers.Enqueue("new.pdf")
                   f.RenameFileToolStripMenuItem.PerformClick()
                   Assert.True(File.Exists(Path.Combine(folder, "new.pdf")))
                   Assert.False(File.Exists(Path.Combine(folder, "old.pdf")))
                   ' The stored Filename must resolve to the same full path as the renamed file.
                   Assert.Equal(Path.GetFullPath(Path.Combine(folder, "new.pdf")), Path.GetFullPath(CStr(Books.Row(a)("Filename"))))
               End Sub)
    End Sub

    ''' <summary>
    ''' The queued answer is the target folder; the file keeps its name and the row follows it
    ''' there.
    ''' </summary>
    <Fact>
    Public Sub MoveFileMovesItAndLeavesABookInTheFolderChosen()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim target As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "m.pdf")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)
                   Ui.Answers.Enqueue(target)
                   f.MoveFileToDirectoryToolStripMenuItem.PerformClick()
                   Assert.True(File.Exists(Path.Combine(target, "m.pdf")))
                   Assert.False(File.Exists(Path.Combine(folder, "m.pdf")))
                   Assert.Equal(Path.Combine(target, "m.pdf"), Path.GetFullPath(CStr(Books.Row(a)("Filename"))))
                   ' Into the folder it is in, with Yes to a question about replacing it, should one come.
                   Ui.Seen.Clear()
                   ' A second move into the folder the file is already in; "Yes" covers a replace
                   ' question should one come, and the queue is cleared afterwards so a leftover
                   ' answer cannot feed a later prompt.
                   Ui.Answers.Enqueue(target)
                   Ui.Answers.Enqueue("Yes")
                   f.MoveFileToDirectoryToolStripMenuItem.PerformClick()
                   Ui.Answers.Clear()
                   Assert.True(File.Exists(Path.Combine(target, "m.pdf")))
                   ' Seen staying empty shows that the move into the same folder brought up no
                   ' message.
                   Assert.Empty(Ui.Seen)
               End Sub)
    End Sub

    ''' <summary>
    ''' Both the Open with menu item and a double-click add one to ReadCount and set LastRead;
    ''' Books.TimesOpened checks the file reached the desktop opener.
    ''' </summary>
    <Fact>
    Public Sub OpeningABookMarksItReadAndHandsItToTheDesktop()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "read me.pdf")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)
                   f.OpenWithToolStripMenuItem.PerformClick()
                   ' A first open takes ReadCount from 0 to 1.
                   Assert.Equal(1, CInt(Books.Row(a)("ReadCount")))
                   Assert.False(Books.Row(a).IsNull("LastRead"))
                   ' With the internal viewer off, a double-click opens the default application.
                   f.vUseInternalViewer = False
                   Books.Raise(f.ListView1, "OnDoubleClick", EventArgs.Empty)
                   ' The flag is put back straight after, so the rest of this test and later tests
                   ' use the internal viewer again.
                   f.vUseInternalViewer = True
                   Assert.Equal(2, CInt(Books.Row(a)("ReadCount")))
                   ' The details label shows the new count of two.
                   Assert.Equal("READ = 2 Times", f.Label5.Text)
                   Assert.Equal(2, Books.TimesOpened(Path.Combine(folder, "read me.pdf"), 2))
                   ' Rename file and Move file to directory store the path joined with "\".
                   File.WriteAllBytes(Path.Combine(folder, "moved.pdf"), New Byte(99) {})
                   ' This book goes straight through ModDB with a "\"-joined path, the form the
                   ' two file menu items store, and opening it must still reach the file.
                   Assert.True(ModDB.DB_AddBook("moved", folder & "\moved.pdf", 1))
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, ModDB.GetBookIdFromFilename(folder & "\moved.pdf"))
                   f.OpenWithToolStripMenuItem.PerformClick()
                   Assert.Equal(1, Books.TimesOpened(Path.Combine(folder, "moved.pdf"), 1))
                   ' With no program to open it, the book is only marked read.
                   Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
                   ' With PATH holding only the book's folder, no opener can be found; the Finally
                   ' restores PATH so the stubs on it stay reachable for later tests even if the
                   ' click throws.
                   Environment.SetEnvironmentVariable("PATH", folder)
                   Try
                       f.OpenWithToolStripMenuItem.PerformClick()
                   Finally
                       Environment.SetEnvironmentVariable("PATH", searchPath)
                   End Try
                   ' ReadCount still rises to 2 although nothing could open the file.
                   Assert.Equal(2, CInt(Books.Row(ModDB.GetBookIdFromFilename(folder & "\moved.pdf"))("ReadCount")))
               End Sub)
    End Sub

End Class
