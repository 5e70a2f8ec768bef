Public Class StartTests

    <Fact>
    Public Sub NewLibraryShowsTheFixedTree()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   ' The tree is kept in alphabetical order.
                   Assert.Equal({"My Collections", "New Books", "Search Results", "Top Books"}, f.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   Assert.Equal({"Biggest Size", "Most Read", "Top Rated"}, f.TreeView1.Nodes("topbooks").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
               End Sub)
    End Sub

End Class
