Imports System.IO

''' <summary>
''' Each test hands its steps to Ui.Run, which waits until the first start has finished and then
''' runs them on the program's own thread against the single default Form1. Steps that need a
''' library load a fresh file from Ui.NewLibrary through DBReload.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartWithTheSplashEndsWithTheSplashClosedAndTheWindowTakingClicks()
        ' The tests' start is a first start with the splash on: the first start's questions were
        ' still open when the splash's time ran out.
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   ' StartSeen is the copy of Ui.Seen taken when the main window first showed with
                   ' the splash gone. These two questions are therefore the boxes of the first
                   ' start. With the answer queue empty, the ticker clicked OK or else the box's
                   ' last button.
                   Assert.Contains(Ui.StartSeen, Function(s) s.Contains("Check for new versions at startup ?"))
                   Assert.Contains(Ui.StartSeen, Function(s) s.Contains("do you want to perform a scan?"))
                   ' OpenForms lists every open form, hidden or not, so an empty result means the
                   ' splash was closed and not merely hidden.
                   Assert.Empty(Application.OpenForms.OfType(Of SplashScreen1)())
                   Assert.True(f.Enabled)
                   ' f.Enabled is only the managed flag. TakesClicks reads Mono's own window
                   ' record for each control, which decides whether a click gets through, so the
                   ' tree and the menu are each checked.
                   Assert.True(Ui.TakesClicks(f.TreeView1))
                   Assert.True(Ui.TakesClicks(f.MenuStrip1))
               End Sub)
    End Sub

    <Fact>
    Public Sub LaterStartWithTheSplashEndsWithTheWindowTakingClicks()
        ' The program started again in a process of its own.
        Dim tests As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "eLIB.Tests.exe")
        ' A second process is needed because this process already made its first start.
        ' Ui.LaterStart writes Split1 and CheckVersion to the registry before launching, so that
        ' run is a later start.
        Using start As Process = Process.Start(New ProcessStartInfo("mono", """" & tests & """ later-start") With {.UseShellExecute = False})
            ' WaitForExit returns False after 60 seconds if the run is still going, which fails
            ' the test instead of hanging it. Exit code 0 follows Ui.LaterStart: the splash is
            ' gone and the tree takes clicks.
            Assert.True(start.WaitForExit(60000))
            Assert.Equal(0, start.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub NewLibraryShowsTheFixedTree()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   ' The tree is kept in alphabetical order.
                   Assert.Equal({"My Collections", "New Books", "Search Results", "Top Books"}, f.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   ' "topbooks" is the node's key, not its text. Nodes(key) looks the child up by
                   ' name.
                   Assert.Equal({"Biggest Size", "Most Read", "Top Rated"}, f.TreeView1.Nodes("topbooks").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   Assert.StartsWith(Application.ProductName & " v", f.Text)
                   ' DBFile is the path that DBReload just loaded, so the title shows which
                   ' library is open.
                   Assert.EndsWith("(" & ModDB.DBFile & ")", f.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsSavedOnClosingComeBackAtTheNextStart()
        ' Closing writes them (WriteRegValues), the start reads them (ReadRegValues).
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   Dim library As String = Ui.NewLibrary()
                   f.DBReload(library)
                   f.SplitContainer1.SplitterDistance = 230
                   ' Big is picked before saving so that the view it gives can be told apart from
                   ' the one after Small.
                   f.BigToolStripMenuItem.PerformClick()
                   Dim view As View = f.ListView1.View
                   f.WriteRegValues()
                   ' Each saved setting is changed before reading back: the splitter moves to 180,
                   ' the size goes to Small, and ToolStripButton3 switches the list view. This
                   ' makes ReadRegValues visibly restore every one of them.
                   f.SplitContainer1.SplitterDistance = 180
                   f.SmallToolStripMenuItem.PerformClick()
                   f.ToolStripButton3.PerformClick()
                   Assert.NotEqual(view, f.ListView1.View)
                   f.ReadRegValues()
                   Assert.Equal(230, f.SplitContainer1.SplitterDistance)
                   Assert.True(f.BigToolStripMenuItem.Checked)
                   Assert.Equal(view, f.ListView1.View)
                   ' LastFile holds the library that was open when the values were written.
                   Assert.Equal(library, ModRegistry.ReadRegValue(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "LastFile"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewMenuAndToolbarsChangeSizeViewAndPane()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   f.SmallToolStripMenuItem.PerformClick()
                   ' After Small, the thumbnail list's image size is the window's sW by sH.
                   Assert.Equal(New Size(CInt(f.sW), CInt(f.sH)), f.ImageList2.ImageSize)
                   ' Each click on ToolStripButton2 steps to the next size in the order Small,
                   ' Medium, Big, Huge. After Huge it wraps to Small, so four clicks end where
                   ' they began.
                   For Each expected As ToolStripMenuItem In {f.MediumToolStripMenuItem, f.BigToolStripMenuItem, f.HugeToolStripMenuItem, f.SmallToolStripMenuItem}
                       f.ToolStripButton2.PerformClick()
                       Assert.True(expected.Checked)
                   Next
                   ' The button's caption names the current size in brackets.
                   Assert.Equal("[Small]", f.ToolStripButton2.Text)
                   ' ToolStripButton1 hides the left pane holding the tree, and a second click
                   ' brings it back.
                   f.ToolStripButton1.PerformClick()
                   Assert.False(f.SplitContainer1.Panel1.Visible)
                   f.ToolStripButton1.PerformClick()
                   Assert.True(f.SplitContainer1.Panel1.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndGivesBackTheWindow()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   ' The click returns with the about box still open and the main window disabled.
                   ' OK must enable it again.
                   f.AboutToolStripMenuItem.PerformClick()
                   Dim about As AboutBox1 = Application.OpenForms.OfType(Of AboutBox1)().Single()
                   Assert.False(f.Enabled)
                   Assert.StartsWith("Version ", about.LabelVersion.Text)
                   Assert.Contains("v1.3.2", about.TextBoxDescription.Text)
                   about.OKButton.PerformClick()
                   Assert.True(f.Enabled)
               End Sub)
    End Sub

End Class
