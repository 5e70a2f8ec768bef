Public Class StartTests

    <Fact>
    Public Sub NewLibraryShowsTheFixedTree()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   ' The tree is kept in alphabetical order.
                   Assert.Equal({"My Collections", "New Books", "Search Results", "Top Books"}, f.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   Assert.Equal({"Biggest Size", "Most Read", "Top Rated"}, f.TreeView1.Nodes("topbooks").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   Assert.StartsWith(Application.ProductName & " v", f.Text)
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
                   f.BigToolStripMenuItem.PerformClick()
                   Dim view As View = f.ListView1.View
                   f.WriteRegValues()
                   f.SplitContainer1.SplitterDistance = 180
                   f.SmallToolStripMenuItem.PerformClick()
                   f.ToolStripButton3.PerformClick()
                   Assert.NotEqual(view, f.ListView1.View)
                   f.ReadRegValues()
                   Assert.Equal(230, f.SplitContainer1.SplitterDistance)
                   Assert.True(f.BigToolStripMenuItem.Checked)
                   Assert.Equal(view, f.ListView1.View)
                   Assert.Equal(library, ModRegistry.ReadRegValue(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "LastFile"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewMenuAndToolbarsChangeSizeViewAndPane()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   f.SmallToolStripMenuItem.PerformClick()
                   Assert.Equal(New Size(CInt(f.sW), CInt(f.sH)), f.ImageList2.ImageSize)
                   For Each expected As ToolStripMenuItem In {f.MediumToolStripMenuItem, f.BigToolStripMenuItem, f.HugeToolStripMenuItem, f.SmallToolStripMenuItem}
                       f.ToolStripButton2.PerformClick()
                       Assert.True(expected.Checked)
                   Next
                   Assert.Equal("[Small]", f.ToolStripButton2.Text)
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
