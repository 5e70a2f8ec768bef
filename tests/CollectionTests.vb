''' <summary>Collections in the tree and books in collections.</summary>
Public Class CollectionTests

    ''' <summary>A right click on the node, then the menu entry, as the user does.</summary>
    Private Shared Sub MenuOn(ByVal f As Form1, ByVal node As TreeNode, ByVal entry As ToolStripMenuItem)
        ' The right button goes through the protected raiser so the form's NodeMouseClick handler
        ' gets this node, the same as after a real right click on it, before the menu entry is
        ' clicked.
        Books.Raise(f.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0))
        entry.PerformClick()
        ' Both context menus are closed after the click, so that neither one is left open for the
        ' next step.
        f.ContextMenuCollections.Close()
        f.ContextMenuSortColl.Close()
    End Sub

    ''' <summary>Ends the label edit that a new collection starts, with the name typed.</summary>
    Private Shared Sub Rename(ByVal tree As TreeView, ByVal node As TreeNode, ByVal name As String)
        ' EndEdit(True) cancels the edit in the control itself. The name reaches the form only
        ' through the raised AfterLabelEdit event, with the node selected, as it is during a real
        ' edit.
        node.EndEdit(True)
        tree.SelectedNode = node
        Books.Raise(tree, "OnAfterLabelEdit", New NodeLabelEditEventArgs(node, name))
        ' Raising the event does not change the node, so the text is set to match what a real edit
        ' would leave.
        node.Text = name
    End Sub

    ''' <summary>
    ''' The selected books dropped on a collection: what ListView1_ItemDrag sets up, the target
    ''' that TreeView1_DragOver selects, and the drop with the effect the drag ended with.
    ''' </summary>
    Private Shared Sub DragBooks(ByVal f As Form1, ByVal source As TreeNode, ByVal target As TreeNode, ByVal effect As DragDropEffects)
        ' DRAGGING and NodeBeforeDrag are private fields of Form1, set by reflection. The drop
        ' handler reads them as ListView1_ItemDrag would have left them.
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(Form1).GetField("DRAGGING", flags).SetValue(f, True)
        GetType(Form1).GetField("NodeBeforeDrag", flags).SetValue(f, source)
        f.TreeView1.SelectedNode = target
        ' Copy or Move are both allowed. The effect the drag ended with decides the outcome: Copy
        ' stands for Ctrl held down, and Move for a plain drag.
        Books.Raise(f.TreeView1, "OnDragDrop", New DragEventArgs(New DataObject(f.ListView1.SelectedItems(0)), 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Move, effect))
        ' The source is selected again and DRAGGING is cleared, so the later steps see no drag
        ' under way.
        f.TreeView1.SelectedNode = source
        GetType(Form1).GetField("DRAGGING", flags).SetValue(f, False)
    End Sub

    ''' <summary>
    ''' A drag as the mouse starts it: a press on the row in the list's inner control, then a move
    ''' that starts the drag (ListView1_ItemDrag). Inside the drag, the drop on the target as
    ''' DragBooks makes it, and Escape to end Mono's drag loop. Returns the inner control.
    ''' </summary>
    Private Shared Function DragRow(ByVal f As Form1, ByVal row As ListViewItem, ByVal target As TreeNode) As Control
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' item_control is a private field of the ListView and holds the inner control that
        ' receives the mouse events for its rows.
        Dim list As Control = CType(GetType(ListView).GetField("item_control", flags).GetValue(f.ListView1), Control)
        ' The point is 5 pixels right of and below the row's top-left corner, so the press falls
        ' inside that row.
        Dim at As Point = row.Bounds.Location + New Size(5, 5)
        Books.Raise(list, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0))
        ' BeginInvoke queues this work instead of running it now. It runs from the message loop of
        ' the drag that the mouse move below starts, and only then are the drop and the Escape
        ' that ends that loop delivered.
        f.BeginInvoke(New MethodInvoker(Sub()
                                            f.TreeView1.SelectedNode = target
                                            Books.Raise(f.TreeView1, "OnDragDrop", New DragEventArgs(New DataObject(row), 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.Move))
                                            Dim forms As Reflection.Assembly = GetType(Control).Assembly
                                            Dim msg As Type = forms.GetType("System.Windows.Forms.Msg")
                                            ' PostMessage is internal to the Windows Forms
                                            ' assembly, so it is found by reflection. The message
                                            ' number is built from the internal Msg enum so that
                                            ' it has the type the method expects.
                                            forms.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing).Invoke(Nothing, {f.Handle, [Enum].ToObject(msg, &H100), New IntPtr(Keys.Escape), IntPtr.Zero})
                                        End Sub))
        ' Moving 50 pixels with the left button held starts the drag. This call only returns once
        ' the queued work has dropped the row and posted Escape.
        Books.Raise(list, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, at.X + 50, at.Y + 50, 0))
        Return list
    End Function

    ''' <summary>
    ''' Single throws when no child, or more than one child, has the name. Each lookup therefore
    ''' also checks that the name is unique under that parent.
    ''' </summary>
    Private Shared Function Child(ByVal parent As TreeNode, ByVal name As String) As TreeNode
        Return parent.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = name)
    End Function

    <Fact>
    Public Sub CollectionsAreAddedNestedRenamedSortedMovedAndRemoved()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   ' Each test loads a fresh library, so the collection and book ids it reads are
                   ' its own.
                   f.DBReload(Ui.NewLibrary())
                   Dim root As TreeNode = f.TreeView1.Nodes("root")
                   ' On the root, this entry makes a new top-level collection and selects its node
                   ' for naming. Rename then gives it a name.
                   MenuOn(f, root, f.ToolStripMenuItem1)
                   Rename(f.TreeView1, f.TreeView1.SelectedNode, "Science")
                   MenuOn(f, root, f.ToolStripMenuItem1)
                   Rename(f.TreeView1, f.TreeView1.SelectedNode, "Art")
                   Dim science As Integer = ModDB.GetCollectionIDbyName("Science")
                   Dim art As Integer = ModDB.GetCollectionIDbyName("Art")
                   ' The name lookup returns 0 when there is no such collection (see the check
                   ' after Science is removed), so a positive id shows that both collections were
                   ' stored.
                   Assert.True(science > 0 AndAlso art > 0)
                   MenuOn(f, Books.Node(f, science), f.AddSubCollectionToolStripMenuItem)
                   Rename(f.TreeView1, f.TreeView1.SelectedNode, "Physics")
                   Dim physics As Integer = ModDB.GetCollectionIDbyName("Physics")
                   Assert.True(ModDB.DB_CollectionIsParent(science))

                   ' The tree read back from the library has the same nesting.
                   f.FillTreeviewWithCollections()
                   ' Refilling the tree builds new nodes, so the root is fetched again instead of
                   ' reusing the old reference.
                   root = f.TreeView1.Nodes("root")
                   Assert.Equal("Physics", Child(Child(root, "Science"), "Physics").Text)

                   ' Science was created before Art. Inverse alphabetical order gives Science,
                   ' Art, and alphabetical order gives Art, Science. Newest first puts Art first,
                   ' and oldest first puts Science first.
                   f.Sort_AlphabeticallyInversed.PerformClick()
                   Assert.Equal({"Science", "Art"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   f.Sort_Alphabetically.PerformClick()
                   Assert.Equal({"Art", "Science"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   f.Sort_Newly_Created.PerformClick()
                   Assert.Equal({"Art", "Science"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   f.Sort_by_First_Created.PerformClick()
                   Assert.Equal({"Science", "Art"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))

                   ' Dragging Art onto Physics nests it there.
                   f.TreeView1.SelectedNode = Books.Node(f, physics)
                   ' A collection's own node is dropped with Move onto the selected Physics node,
                   ' as a drag inside the tree would do.
                   Books.Raise(f.TreeView1, "OnDragDrop", New DragEventArgs(New DataObject(Books.Node(f, art)), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                   f.FillTreeviewWithCollections()
                   Assert.Equal("Art", Child(Child(Child(f.TreeView1.Nodes("root"), "Science"), "Physics"), "Art").Text)
                   ' Onto a collection of the same name, it nests there too, in the tree as in the
                   ' library.
                   ModDB.DB_AddCollection("Twin", 0, 0)
                   Dim twin As Integer = ModDB.GetCollectionIDbyName("Twin")
                   ' The first Twin is renamed for a moment, so that the name lookup after the
                   ' second add finds the new collection. It is then named Twin again, and the two
                   ' collections share the name.
                   ModDB.DB_Collection_SetName(twin, "Twin 1")
                   ModDB.DB_AddCollection("Twin", 0, 0)
                   Dim twin2 As Integer = ModDB.GetCollectionIDbyName("Twin")
                   ModDB.DB_Collection_SetName(twin, "Twin")
                   f.FillTreeviewWithCollections()
                   f.TreeView1.SelectedNode = Books.Node(f, twin2)
                   Books.Raise(f.TreeView1, "OnDragDrop", New DragEventArgs(New DataObject(Books.Node(f, twin)), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                   ' Twin's parent is checked in the tree as it stands after the drop, and again
                   ' after the tree is rebuilt from the library. In both cases the target is told
                   ' apart by id, not by name.
                   Assert.Same(Books.Node(f, twin2), Books.Node(f, twin).Parent)
                   f.FillTreeviewWithCollections()
                   Assert.Same(Books.Node(f, twin2), Books.Node(f, twin).Parent)
                   ' Over the empty part of the tree below its last node, a drag drops nothing.
                   Dim below As Point = f.TreeView1.PointToScreen(New Point(5, f.TreeView1.ClientSize.Height - 2))
                   ' This confirms that the point, 2 pixels above the bottom edge of the tree, has
                   ' no node under it.
                   Assert.Null(f.TreeView1.GetNodeAt(f.TreeView1.PointToClient(below)))
                   ' Both a collection node and a book row are dragged over that spot, and neither
                   ' may be offered a drop effect.
                   For Each dragged As Object In {Books.Node(f, twin), New ListViewItem("a book")}
                       Dim over As New DragEventArgs(New DataObject(dragged), 0, below.X, below.Y, DragDropEffects.Move, DragDropEffects.Move)
                       Books.Raise(f.TreeView1, "OnDragOver", over)
                       Assert.Equal(DragDropEffects.None, over.Effect)
                   Next

                   ' Removing Science takes it from the library; Physics comes to the top. Its book
                   ' is in no collection any more, Physics keeps its own.
                   Dim folder As String = Books.NewFolder()
                   Dim alpha As Integer = Books.Add(folder, "alpha.pdf")
                   Dim gamma As Integer = Books.Add(folder, "gamma.pdf")
                   ' Alpha is placed in Science and gamma in Physics, so that removing Science
                   ' shows what happens to the books of the removed collection and of its child.
                   ModDB.DB_AddCollectionBook(science, alpha)
                   ModDB.DB_AddCollectionBook(physics, gamma)
                   MenuOn(f, Books.Node(f, science), f.RemoveCollection)
                   Assert.Equal(0, ModDB.GetCollectionIDbyName("Science"))
                   Assert.Equal("Physics", Child(f.TreeView1.Nodes("root"), "Physics").Text)
                   ' The newbooks node lists books that are in no collection. Alpha shows there
                   ' once Science is gone, while gamma stays with Physics.
                   Assert.Equal({alpha}, Books.Show(f, f.TreeView1.Nodes("newbooks")))
                   Assert.Equal({gamma}, Books.Show(f, Books.Node(f, physics)))
               End Sub)
    End Sub

    <Fact>
    Public Sub BooksAreAddedMovedDraggedAndRemovedFromCollections()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "a.pdf")
                   Dim b As Integer = Books.Add(folder, "b.pdf")
                   ' The new books are listed first, so that SelectBooks finds their rows.
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a, b)

                   ' Add to Collection, making the collection and a subcollection in the dialog.
                   f.AddToCollectionToolStripMenuItem1.PerformClick()
                   ' The dialog is found among the open forms, and the main form stays disabled
                   ' while it is open.
                   Dim dialog As FrmMoveToColl = Application.OpenForms.OfType(Of FrmMoveToColl)().Last()
                   Assert.False(f.Enabled)
                   ' ToolStripButton1 makes a top-level collection in the dialog, and
                   ' ToolStripButton2 makes a child of the one selected. Each new node is selected
                   ' and then named through Rename.
                   dialog.ToolStripButton1.PerformClick()
                   Rename(dialog.TreeView1, dialog.TreeView1.SelectedNode, "Shelf")
                   dialog.ToolStripButton2.PerformClick()
                   Rename(dialog.TreeView1, dialog.TreeView1.SelectedNode, "Top shelf")
                   Dim shelf As Integer = ModDB.GetCollectionIDbyName("Shelf")
                   Dim top As Integer = ModDB.GetCollectionIDbyName("Top shelf")
                   ' The main tree gets the collection that was made in the dialog as well.
                   Assert.Equal("Top shelf", Books.Node(f, top).Text)
                   dialog.TreeView1.SelectedNode = dialog.TreeView1.Nodes.Find(shelf.ToString(), True).First()
                   dialog.OK_Button.PerformClick()
                   Assert.True(f.Enabled)
                   ' After the add, the newbooks view is empty: both books are now in a
                   ' collection, so they leave that list.
                   Assert.Empty(f.ListView1.Items)
                   ' The order of the ids is not checked, only the set of books.
                   Assert.Equal({a, b}, Books.Show(f, Books.Node(f, shelf)).OrderBy(Function(x) x))

                   ' Move to Collection takes the book out of the one shown.
                   Books.SelectBooks(f, a)
                   f.MoveToCollectionToolStripMenuItem.PerformClick()
                   dialog = Application.OpenForms.OfType(Of FrmMoveToColl)().Last()
                   dialog.TreeView1.SelectedNode = dialog.TreeView1.Nodes.Find(top.ToString(), True).First()
                   dialog.OK_Button.PerformClick()
                   Assert.Equal({b}, Books.Show(f, Books.Node(f, shelf)))
                   Assert.Equal({a}, Books.Show(f, Books.Node(f, top)))
                   ' A move to the collection shown leaves the book there; OK without a collection
                   ' chosen asks for one.
                   Books.SelectBooks(f, a)
                   f.MoveToCollectionToolStripMenuItem.PerformClick()
                   dialog = Application.OpenForms.OfType(Of FrmMoveToColl)().Last()
                   dialog.TreeView1.SelectedNode = Nothing
                   ' Ui.Seen is cleared first, so Single() checks that exactly this one message
                   ' was shown.
                   Ui.Seen.Clear()
                   dialog.OK_Button.PerformClick()
                   Assert.Equal("eLIB: Please select a collection", Ui.Seen.Single())
                   dialog.TreeView1.SelectedNode = dialog.TreeView1.Nodes.Find(top.ToString(), True).First()
                   dialog.OK_Button.PerformClick()
                   Assert.Equal({a}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) CInt(i.Tag)))
                   Assert.Equal({a}, Books.Show(f, Books.Node(f, top)))

                   ' Dragging books: a copy with Ctrl, a move without.
                   Books.Show(f, Books.Node(f, top))
                   Books.SelectBooks(f, a)
                   ' With Copy, a stays in top and is added to shelf as well.
                   DragBooks(f, Books.Node(f, top), Books.Node(f, shelf), DragDropEffects.Copy)
                   Assert.True(ModDB.IsAlreadyInCollection(a, shelf))
                   Assert.True(ModDB.IsAlreadyInCollection(a, top))
                   ' The move, from a press on the last row shown (rows added Z..A, shown A..Z),
                   ' and then a click on the list's empty part.
                   If f.ListView1.View = View.Details Then f.ToolStripButton3.PerformClick()
                   f.SortAlphabeticallyToolStripMenuItem.PerformClick()
                   Books.Show(f, Books.Node(f, shelf))
                   f.SortAlphabeticallyToolStripMenuItem.PerformClick()
                   ' The order is confirmed before the drag, so Items(1) is b.
                   Assert.Equal({a, b}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) CInt(i.Tag)))
                   Dim list As Control = DragRow(f, f.ListView1.Items(1), Books.Node(f, top))
                   ' After the Move drop, b has left shelf and is in top.
                   Assert.False(ModDB.IsAlreadyInCollection(b, shelf))
                   Assert.True(ModDB.IsAlreadyInCollection(b, top))
                   ' A press and release near the lower right corner of the inner control, below
                   ' the rows, is the click on the empty part of the list.
                   Books.Raise(list, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, list.Width - 10, list.Height - 10, 0))
                   Books.Raise(list, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, list.Width - 10, list.Height - 10, 0))
                   ' After the click, the list of shelf shows only a, since b moved away.
                   Assert.Equal({a}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) CInt(i.Tag)))

                   ' Remove from Collection.
                   Books.Show(f, Books.Node(f, top))
                   Books.SelectBooks(f, a, b)
                   f.RemoveFromCollectionToolStripMenuItem.PerformClick()
                   ' Top is now empty. B returns to newbooks, but a does not, because the earlier
                   ' copy left it in shelf.
                   Assert.Empty(Books.Show(f, Books.Node(f, top)))
                   Assert.Equal({b}, Books.Show(f, f.TreeView1.Nodes("newbooks")))
               End Sub)
    End Sub

    <Fact>
    Public Sub RemovedAndLostBooksLeaveTheLists()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim a As Integer = Books.Add(folder, "a.pdf")
                   Dim b As Integer = Books.Add(folder, "b.pdf")
                   Dim c As Integer = Books.Add(folder, "c.pdf")
                   Books.Show(f, f.TreeView1.Nodes("newbooks"))
                   Books.SelectBooks(f, a)
                   ' The queued answer stands in for the user's reply to the confirmation that the
                   ' remove asks for.
                   Ui.Answers.Enqueue("Yes")
                   f.RemoveFromLibraryToolStripMenuItem1.PerformClick()
                   ' The book is only marked inactive in the library, and its file stays on disk.
                   Assert.False(ModDB.DB_Book_IsActive(a))
                   Assert.True(IO.File.Exists(IO.Path.Combine(folder, "a.pdf")))
                   Assert.Equal({b, c}, Books.Show(f, f.TreeView1.Nodes("newbooks")).OrderBy(Function(x) x))

                   ' Files no longer on disk: No marks them, Yes takes them out.
                   IO.File.Delete(IO.Path.Combine(folder, "b.pdf"))
                   Ui.Seen.Clear()
                   Ui.Answers.Enqueue("No")
                   ' ToolStripButton9 looks for library files missing from disk. Here only b.pdf
                   ' was deleted, which gives the count of 1.
                   f.ToolStripButton9.PerformClick()
                   Assert.Contains("There are 1 files not found", String.Join("|", Ui.Seen))
                   ' With the answer No, the missing book's row is kept but coloured orange.
                   Assert.Equal(Color.Orange, f.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) CInt(i.Tag) = b).BackColor)
                   Ui.Answers.Enqueue("Yes")
                   ' With Yes, the missing book is taken out of the library, and only c is left in
                   ' the list.
                   f.ToolStripButton9.PerformClick()
                   Assert.False(ModDB.DB_Book_IsActive(b))
                   Assert.Equal({c}, Books.Show(f, f.TreeView1.Nodes("newbooks")))
               End Sub)
    End Sub

End Class
