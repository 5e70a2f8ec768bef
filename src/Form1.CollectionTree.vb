' Saves the form's layout and settings to the current user's registry, and runs the collection
' tree. The tree is built from the Collection table, collections can be renamed, collections can
' be dragged onto other collections, and books can be dragged from ListView1 onto collections.
' Node tags carry the meaning: a tag of 0 or more is a collection ID, while -1 to -7 mark the
' fixed nodes (My Collections -2, New Books -1, Search Results -3, Top Books -4 and its three
' children -5 to -7). DragOver picks and selects the target node and sets the effect, and DragDrop
' reads that selection as the target and writes the change to the database. Both drag handlers
' read NodeBeforeDrag as the node the books are dragged from.
Imports System.Data.OleDb
Imports System.IO
Imports ICSharpCode

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Registry"
    ''' <summary>
    ''' Saves UI state under HKCU\SOFTWARE\eLIB\: three splitter positions, each column-toggle menu
    ''' item's checked state as "True" or "False", the open database path, the view mode and the
    ''' thumbnail size.
    ''' </summary>
    Sub WriteRegValues()
        'Write Last used values to registry
        ' An exception silently skips the remaining writes, and those keys keep their older
        ' values.
        Try
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Split1", SplitContainer1.SplitterDistance.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Split2", SplitContainer2.SplitterDistance.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ' The Split3 value is taken from SplitContainer4, not SplitContainer3.
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Split3", SplitContainer4.SplitterDistance.ToString(System.Globalization.CultureInfo.CurrentCulture))

            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColTitle", TitleToolStripMenuItem1.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColSize", SizeToolStripMenuItem.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColReadCount", ReadCountToolStripMenuItem.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColLastRead", LastReadToolStripMenuItem.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColExt", ExtensionToolStripMenuItem.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColRating", RatingToolStripMenuItem1.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColFilename", FilenameToolStripMenuItem1.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColISBN", ISBNToolStripMenuItem.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColYear", YearToolStripMenuItem.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColAuthor", AuthorToolStripMenuItem.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColPublisher", PublisherToolStripMenuItem.Checked.ToString(System.Globalization.CultureInfo.CurrentCulture))

            ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "LastFile", ModDB.DBFile)
            ' Only Details and LargeIcon are written; in any other view the Lastview key keeps its
            ' previous value.
            Select Case ListView1.View
                Case View.Details
                    ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Lastview", "DETAILS")
                Case View.LargeIcon
                    ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Lastview", "THUMB")
            End Select
            ' The size items are tested in the order Small, Medium, Big; if none of them is
            ' checked, HUGE is written.
            If SmallToolStripMenuItem.Checked = True Then
                ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ThumbSize", "SMALL")
            ElseIf MediumToolStripMenuItem.Checked = True Then
                ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ThumbSize", "MEDIUM")
            ElseIf BigToolStripMenuItem.Checked = True Then
                ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ThumbSize", "BIG")
            Else
                ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ThumbSize", "HUGE")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the six ModNet proxy fields to values of the same names under the eLIB key.
    ''' </summary>
    Sub WriteProxySettings()
        'Write Last used values to registry
        ' No Try here, so a registry failure reaches the caller; the results are never
        ' checked.
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "UseProxy", ModNet.UseProxy)
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyAddress", ModNet.ProxyAddress)
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyPort", ModNet.ProxyPort)
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyUser", ModNet.ProxyUser)
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyDomain", ModNet.ProxyDomain)
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyPass", ModNet.ProxyPass)
    End Sub

    ''' <summary>
    ''' Stores the vUseInternalViewer flag as UseInternalViewer under the same key.
    ''' </summary>
    Sub WriteUseInternalViewer()
        'Write Last used values to registry
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "UseInternalViewer", vUseInternalViewer)
    End Sub
#End Region


#Region "Treeview"
    'Expand and Collapse Treeview
    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        ' Collapse and expand both set the shared isTreeviewExpand flag to True; neither handler
        ' here clears it.
        isTreeviewExpand = True
    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        isTreeviewExpand = True
    End Sub

    'Edit collection name
    Private Sub TreeView1_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.BeforeLabelEdit
        ' Only nodes with a tag of 0 or more, the user's collections, can be renamed; every fixed
        ' node has a negative tag and its edit is cancelled.
        If CInt(e.Node.Tag) > -1 Then
            ' While the Internal Viewer tab is showing, the edit is cancelled and the first tab is
            ' brought back, captioned with the selected node's name plus " Collection".
            If TabControl1.SelectedTab.Text = "Internal Viewer" Then
                TabControl1.TabPages(0).Text = TreeView1.SelectedNode.Text & " Collection"
                TabControl1.SelectedTab = TabControl1.TabPages(0)
                e.CancelEdit = True
            End If
        Else
            e.CancelEdit = True
        End If
    End Sub

    ''' <summary>
    ''' Handles two payloads: a TreeNode (moving a collection within the tree) and ListViewItems
    ''' (adding books to a collection). The target is TreeView1's selected node, which DragOver set
    ''' while hovering.
    ''' </summary>
    Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        Try
            Dim TargetNode, DropNode As TreeNode
            If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then 'Drag-n-Drop of Collections
                Dim DropTree As TreeView = CType(sender, TreeView)
                Dim DragNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
                ' A fixed node has a negative tag and is never moved.
                If CInt(DragNode.Tag.ToString()) > -1 Then 'Top books and search results cannot be dropped
                    TargetNode = DropTree.SelectedNode 'Get the node underneath the mouse.
                    ' The node is detached first so it can be re-added under its new parent.
                    DragNode.Remove() 'Remove the drag node from its current location.
                    ' With no target, the node becomes a top-level node beside My Collections.
                    If TargetNode Is Nothing Then 'If the mouse is not over a targetNode, return drag node to original tree
                        DropTree.Nodes.Add(DragNode)
                    Else
                        ' The dragged node itself as the target puts it directly under the root
                        ' instead; a namesake collection takes it like any other.
                        If TargetNode Is DragNode Then 'The dragged node has already been added to that position in the tree

                            TreeView1.Nodes(0).Nodes.Add(DragNode)
                        Else
                            TargetNode.Nodes.Add(DragNode) 'If it is a move operation, remove the node from its original location.
                        End If
                    End If
                    DragNode.EnsureVisible()
                    DropTree.SelectedNode = DragNode

                    'Update Collection DB
                    If CInt(TargetNode.Tag.ToString()) > -1 Then
                        ' A collection target makes the dragged node its child and renumbers the
                        ' subtree: with a target Order of 3, the dragged node gets 4, its children
                        ' 5 and their children 6.
                        DB_Collection_SetChildOf(CInt(DragNode.Tag), CInt(TargetNode.Tag))
                        Dim TargetOrder As Integer
                        TargetOrder = (DB_CollectionGetOrder(CInt(TargetNode.Tag)))
                        DB_CollectionSetOrder(CInt(DragNode.Tag), TargetOrder + 1)
                        ArrangeOrder(DragNode, TargetOrder + 1)
                    Else
                        ' A negative target, such as the root (-2), calls
                        ' DB_Collection_ClearChildOf so the collection is treated as sitting
                        ' directly under the root.
                        DB_Collection_ClearChildOf(CInt(DragNode.Tag))
                    End If
                End If
            ElseIf e.Data.GetDataPresent("System.Windows.Forms.ListViewItem", True) Then

                Dim DropTree As TreeView = CType(sender, TreeView)

                'Get Collection Clicked
                Dim TargetNodeCollection As TreeNode = DropTree.SelectedNode
                Dim SelectedItems As ListView.SelectedListViewItemCollection
                SelectedItems = ListView1.SelectedItems
                ' Only a positive tag is a user collection that can take books; 0 and the fixed
                ' nodes are left unchanged.
                If CInt(TargetNodeCollection.Tag.ToString()) > 0 Then
                    Cursor = Cursors.WaitCursor
                    ' DoEvents lets the wait cursor show before the database calls.
                    My.Application.DoEvents()
                    If e.Effect = DragDropEffects.Copy Then
                        For i As Integer = 0 To SelectedItems.Count - 1
                            Dim CurrentItem As ListViewItem
                            CurrentItem = SelectedItems(i)
                            DB_AddCollectionBook(CInt(TargetNodeCollection.Tag), CInt(CurrentItem.Tag))
                        Next
                        ' Selecting NodeBeforeDrag again undoes the highlight that DragOver put on
                        ' the target.
                        DropTree.SelectedNode = NodeBeforeDrag

                        ' A book added from New Books now belongs to a collection, so it is taken
                        ' out of that list; from any other source a copy leaves the list alone.
                        If NodeBeforeDrag.Text = "New Books" Then
                            Try
                                Me.Enabled = False
                                For Each item As ListViewItem In ListView1.SelectedItems
                                    item.Remove()
                                Next
                            Catch
                                MsgBox("An error occured", MsgBoxStyle.Critical, "Error")
                            Finally
                                Call SetItemsColors()
                            End Try
                        End If

                    ElseIf e.Effect = DragDropEffects.Move Then
                        ' A move adds each book to the target and removes it from NodeBeforeDrag's
                        ' collection, then drops the items from the list.
                        For i As Integer = 0 To SelectedItems.Count - 1
                            Dim CurrentItem As ListViewItem
                            CurrentItem = SelectedItems(i)
                            DB_AddCollectionBook(CInt(TargetNodeCollection.Tag), CInt(CurrentItem.Tag))
                            DB_RemoveBookFromCollection(CInt(CurrentItem.Tag), CInt(NodeBeforeDrag.Tag))
                        Next
                        DropTree.SelectedNode = NodeBeforeDrag
                        Try
                            ' The form is disabled while items are removed; the outer Finally
                            ' re-enables it and resets the cursor even after a failure, because
                            ' the outer Catch swallows every exception.
                            Me.Enabled = False
                            For Each item As ListViewItem In ListView1.SelectedItems
                                item.Remove()
                            Next
                        Catch
                            MsgBox("An error occured", MsgBoxStyle.Critical, "Error")
                        Finally
                            Call SetItemsColors()
                        End Try
                    End If
                End If
            End If
        Catch
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Gives each descendant of PNode an Order one greater per level: children POrder+1,
    ''' grandchildren POrder+2. Siblings share a value, and every descendant ends up above its
    ''' ancestors, which keeps parents ahead of children when FillTreeviewWithCollections reads rows
    ''' ORDER BY Order.
    ''' </summary>
    Private Sub ArrangeOrder(ByVal PNode As TreeNode, ByVal POrder As Integer)
        For Each SubNode As TreeNode In PNode.Nodes
            DB_CollectionSetOrder(CInt(SubNode.Tag), POrder + 1)
            Call ArrangeOrder(SubNode, POrder + 1)
        Next
    End Sub

    ''' <summary>
    ''' Runs repeatedly while dragging over the tree; it moves the selection to the node under the
    ''' pointer and sets the effect that governs whether DragDrop is raised.
    ''' </summary>
    Private Sub TreeView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver
        With e
            Dim TargetNode, DropNode As TreeNode
            'Check that the node is being dragged from a node in the same tree
            If .Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
                Dim DropTree As TreeView = CType(sender, TreeView)

                'Select Target collection
                Dim APoint As New Point(.X, .Y)
                ' e.X and e.Y are screen coordinates, so they are converted to client coordinates
                ' before GetNodeAt.
                Dim DropPoint As Point = CType(sender, TreeView).PointToClient(APoint)
                TargetNode = DropTree.GetNodeAt(DropPoint)
                ' Below the last node there is nothing to drop on.
                If TargetNode Is Nothing Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                ' The fixed nodes other than the root (-2) never accept a collection.
                If TargetNode.Tag.ToString = "-1" _
                Or TargetNode.Tag.ToString = "-3" _
                Or TargetNode.Tag.ToString = "-4" _
                Or TargetNode.Tag.ToString = "-5" _
                Or TargetNode.Tag.ToString = "-6" _
                Or TargetNode.Tag.ToString = "-7" Then
                    e.Effect = DragDropEffects.None
                ElseIf DropTree.SelectedNode IsNot TargetNode Then
                    DropTree.SelectedNode = TargetNode
                    DropNode = CType(.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

                    'Check that things are allowed
                    If DropNode.Tag.ToString = "-1" _
                        Or DropNode.Tag.ToString = "-2" _
                        Or DropNode.Tag.ToString = "-3" _
                        Or DropNode.Tag.ToString = "-4" _
                        Or DropNode.Tag.ToString = "-5" _
                        Or DropNode.Tag.ToString = "-6" _
                        Or DropNode.Tag.ToString = "-7" Then
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                    If DropNode IsNot TargetNode Then 'Check that target and dropping node are not the same
                        'Prevent dragging a forum and moving one of its sub forums at the same time.
                        While Not TargetNode Is Nothing
                            If (TargetNode Is DropNode) Then
                                e.Effect = DragDropEffects.None
                                Exit Sub
                            Else
                                If TargetNode.Tag.ToString = "-1" _
                                    Or TargetNode.Tag.ToString = "-4" _
                                    Or TargetNode.Tag.ToString = "-5" _
                                    Or TargetNode.Tag.ToString = "-6" _
                                    Or TargetNode.Tag.ToString = "-7" _
                                    Or TargetNode.Tag.ToString = "-2" _
                                    Or TargetNode.Tag.ToString = "-3" Then
                                    e.Effect = DragDropEffects.None
                                    Exit Sub
                                End If
                                TargetNode = TargetNode.Parent
                            End If
                        End While
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                Else
                    ' Hovering over the root allows a move, and DragDrop then places the
                    ' collection directly under the root.
                    If TargetNode.Tag.ToString = "-2" Then
                        e.Effect = DragDropEffects.Move
                    Else
                        DropNode = CType(.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
                        ' Otherwise a move needs a real collection that is neither the target nor
                        ' an ancestor of it, which IsChildNode checks.
                        If CInt(DropNode.Tag.ToString()) > -1 And DropNode IsNot TargetNode Then
                            If TargetNode.Tag.ToString <> "-2" Then
                                If IsChildNode(DropNode, TargetNode) = False Then
                                    e.Effect = DragDropEffects.Move
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            End If
                        Else
                            e.Effect = DragDropEffects.None
                        End If
                    End If
                End If
            ' Books dragged from ListView1.
            ElseIf .Data.GetDataPresent("System.Windows.Forms.ListViewItem", True) Then

                Dim DropTree As TreeView = CType(sender, TreeView)

                'Select Target collection
                Dim APoint As New Point(.X, .Y)
                Dim DropPoint As Point = CType(sender, TreeView).PointToClient(APoint)
                TargetNode = DropTree.GetNodeAt(DropPoint)
                If TargetNode Is Nothing Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                ' Selecting the node highlights it; DragDrop reads this selection as the target.
                DropTree.SelectedNode = TargetNode 'Set Treview hilite to show target node

                ' The source is NodeBeforeDrag, the node the books came from.
                If CInt(NodeBeforeDrag.Tag) > 0 Then 'Move or copy one collection to another
                    ' KeyState bit 8 is the Ctrl key. Ctrl turns a move between collections into a
                    ' copy, provided the source allowed Copy. Mono's drag and drop leaves KeyState 0,
                    ' so the keyboard's own state is asked too.
                    If ((e.KeyState And 8) = 8 Or (Control.ModifierKeys And Keys.Control) = Keys.Control) And (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then 'If CTRL key is pressed
                        If CInt(TargetNode.Tag) > 0 Then
                            e.Effect = DragDropEffects.Copy
                        Else
                            e.Effect = DragDropEffects.None
                        End If
                    Else
                        If CInt((TargetNode.Tag)) > 0 Then
                            e.Effect = DragDropEffects.Move
                        Else
                            e.Effect = DragDropEffects.None
                        End If
                    End If
                Else
                    ' From New Books only a move into a collection is offered. From any other
                    ' non-collection source, Copy is shown over every node, and DragDrop ignores
                    ' drops on non-collections.
                    If NodeBeforeDrag.Text = "New Books" Then
                        If CInt(TargetNode.Tag) > 0 Then
                            e.Effect = DragDropEffects.Move
                        Else
                            e.Effect = DragDropEffects.None
                        End If
                    Else
                        e.Effect = DragDropEffects.Copy
                    End If
                End If
            End If
        End With
    End Sub

    'Check if a child can be the target for its parent
    Private Function IsChildNode(ByVal DroppingNode As TreeNode, _
                ByVal TargetNode As TreeNode) As Boolean
        ' Walks up from TargetNode's parent and returns True once DroppingNode is found among the
        ' ancestors; reaching a parent tagged -1, -2 or -3 ends the walk with False. Example:
        ' dragging A over C in A > B > C checks B, then A, and returns True.
        If TargetNode.Parent.Tag.ToString <> "-1" _
                And TargetNode.Parent.Tag.ToString <> "-2" _
                And TargetNode.Parent.Tag.ToString <> "-3" Then
            If TargetNode.Parent Is DroppingNode Then
                Return True
            Else
                Return IsChildNode(DroppingNode, (TargetNode.Parent))
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Starts a drag with the node itself as the data and with only Move allowed.
    ''' </summary>
    Private Sub TreeView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag
        'Set the drag node and initiate the DragDrop
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Fixed nodes get their built-in names back whatever was typed. The root is tested through
    ''' e.Node, the others through SelectedNode.
    ''' </summary>
    Private Sub TreeView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        If e.Node.Tag.ToString = "-2" Then
            e.Node.Text = "My Collections"
        ElseIf TreeView1.SelectedNode.Tag.ToString = "-1" Then
            e.Node.Text = "New Books"
        ElseIf TreeView1.SelectedNode.Tag.ToString = "-3" Then
            e.Node.Text = "Search Results"
        ElseIf TreeView1.SelectedNode.Tag.ToString = "-4" Then
            e.Node.Text = "Top Books"
        Else
            Try

                If e.CancelEdit = False Then
                    ' e.Label is Nothing when the edit ends without new text, so the node's
                    ' current text is stored instead.
                    If e.Label = Nothing Then
                        DB_Collection_SetName(CInt(e.Node.Tag), e.Node.Text)
                    Else
                        DB_Collection_SetName(CInt(e.Node.Tag), e.Label)
                    End If
                End If
            Catch ex As Exception
                ' A failure is swallowed, and the tree still shows the typed label.
                Exit Sub
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the Collection table when the database file exists; otherwise it
    ''' makes sure library.dat exists in the startup folder and passes it to DBReload.
    ''' </summary>
    Sub FillTreeviewWithCollections()
        If System.IO.File.Exists(ModDB.DBFile) Then
            TreeView1.BeginUpdate()
            TreeView1.Nodes.Clear()
            TreeView1.ShowNodeToolTips = True 'Fill the TreeView with the Collections

            Dim root As TreeNode = TreeView1.Nodes.Add("root", "My Collections", 3, 3)
            root.Tag = "-2"

            Dim sql_Collections As String = ""
            ' Sorting by Order loads each parent before its children, which the Find below depends
            ' on.
            sql_Collections = "SELECT Collection.* FROM Collection ORDER BY Collection.Order"

            Dim adapter_Collections As New OleDbDataAdapter(sql_Collections, ModDB.myConnString)
            'Columns: Collection ID, Name
            Dim table_Collections As New DataTable
            table_Collections.Locale = System.Globalization.CultureInfo.InvariantCulture
            ' Fill opens and closes the connection itself.
            adapter_Collections.Fill(table_Collections)

            Try
                For Each row_Collections As DataRow In table_Collections.Rows
                    Dim NewNode As TreeNode
                    If row_Collections.IsNull("ChildOf") Then
                        ' Each collection node uses its CollectionId as both key and tag; the key
                        ' is what lets Find locate it as a parent.
                        NewNode = root.Nodes.Add(row_Collections.Item("CollectionId").ToString, row_Collections.Item("Name").ToString, "FolderCLosed", "Book2")
                    Else
                        ' A ChildOf of 0 counts the same as Null: the collection sits directly
                        ' under the root.
                        If CInt(row_Collections.Item("ChildOf")) = 0 Then
                            NewNode = root.Nodes.Add(row_Collections.Item("CollectionId").ToString, row_Collections.Item("Name").ToString, "FolderCLosed", "Book2")
                        Else
                            Dim PCollection As String = row_Collections.Item("ChildOf").ToString
                            ' Find searches the whole tree. If the parent has not been added yet,
                            ' the array is empty, ParentNode(0) throws, and the Catch ends the
                            ' loop, so the remaining collections are not shown.
                            Dim ParentNode As TreeNode() = TreeView1.Nodes.Find(PCollection, True)
                            NewNode = ParentNode(0).Nodes.Add(row_Collections.Item("CollectionId").ToString, row_Collections.Item("Name").ToString, "FolderCLosed", "Book2")
                        End If
                    End If
                    NewNode.Tag = row_Collections.Item("CollectionId").ToString

                Next
            Catch ex As Exception
                'Nothing was found
            Finally

                ' The fixed nodes are added in Finally so they appear even when loading the
                ' collections fails; their negative tags are what the drag and edit handlers test.
                Dim newbooks As TreeNode = TreeView1.Nodes.Add("newbooks", "New Books", 1, 1)
                newbooks.Tag = "-1"
                TreeView1.Nodes(0).Expand()
                newbooks.ToolTipText = "Books not belonging to any collection"
                Dim searchbooks As TreeNode = TreeView1.Nodes.Add("searchbooks", "Search Results", 6, 6)
                searchbooks.Tag = "-3"
                searchbooks.ToolTipText = "Books found using search criteria"
                Dim topbooks As TreeNode = TreeView1.Nodes.Add("topbooks", "Top Books", 18, 18)
                topbooks.Tag = "-4"
                Dim mostread As TreeNode = topbooks.Nodes.Add("mostviewed", "Most Read", 18, 18)
                mostread.Tag = "-5"
                mostread.ToolTipText = "Top 20 of most read books"
                Dim top5 As TreeNode = topbooks.Nodes.Add("toprated", "Top Rated", 18, 18)
                top5.Tag = "-6"
                top5.ToolTipText = "All books rated 5 stars"
                Dim biggest As TreeNode = topbooks.Nodes.Add("biggest", "Biggest Size", 18, 18)
                biggest.Tag = "-7"
                biggest.ToolTipText = "Top 20 books with highest file size"
            End Try

            adapter_Collections.Dispose()
            table_Collections.Dispose()
            adapter_Collections = Nothing
            table_Collections = Nothing
        Else
            If Not System.IO.File.Exists(Application.StartupPath & "\library.dat") Then

                ' A missing database is replaced by an empty one written from the embedded
                ' DB_Empty resource.
                IO.File.WriteAllBytes(Application.StartupPath & "\library.dat", My.Resources.DB_Empty)
            End If
            DBReload(Application.StartupPath & "\library.dat")
        End If

        Try
            ' All nodes, fixed ones included, are ordered by ModSort.myAlphabeticalClass once
            ' added; the Exit Sub in Catch still runs the Finally.
            TreeView1.TreeViewNodeSorter = New ModSort.myAlphabeticalClass
            TreeView1.Sort()
        Catch ex As Exception
            Exit Sub
        Finally
            ' The title shows the product name, the major.minor.build version and the open
            ' database path.
            Me.Text = Application.ProductName & " v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & " (" & ModDB.DBFile & ")"
            TreeView1.EndUpdate()


        End Try
    End Sub
#End Region


End Class
