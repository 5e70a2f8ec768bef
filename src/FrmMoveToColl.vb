' A dialog that lets the user pick a collection from a tree loaded from the Collection table, then
' adds or moves the books selected in Form1's list view into it. The constructor stores the mode,
' titles the form and fills the tree. OK writes the links to the database and updates Form1's
' list. The toolbar buttons create a top-level or child collection in the database and in both
' trees, then open the new label for editing, which AfterLabelEdit saves. Closing the dialog
' re-enables and focuses Form1.
Imports System.Data.OleDb
Public Class FrmMoveToColl

    ''' <summary>
    ''' Holds "Add" or "Move" from the constructor; with any other value OK does no database work
    ''' but still closes the dialog.
    ''' </summary>
    Public vMode As String
    Private vRELOAD As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("Please select a collection")
            Exit Sub
        End If
        DialogResult = Windows.Forms.DialogResult.OK

        Dim TreeViewAct As Integer
        ' The collection selected in the main window; Move removes the books from it, which is why
        ' a book moved to another collection also leaves the list.
        TreeViewAct = Form1.TreeView1.SelectedNode.Tag
        Cursor = Cursors.WaitCursor

        Select Case vMode
            Case "Add"
                Form1.ListView1.BeginUpdate()
                Dim xCollectionId As Integer
                xCollectionId = TreeView1.SelectedNode.Tag
                With Form1.ListView1.SelectedItems
                    For Each item As ListViewItem In Form1.ListView1.SelectedItems
                        ' Checking first means no duplicate link is inserted for a book already in
                        ' the target collection; book ids live in the item tags.
                        If Not IsAlreadyInCollection(item.Tag, xCollectionId) Then DB_AddCollectionBook(xCollectionId, item.Tag)
                        ' In Add mode an item leaves the list only when Form1.ActualNodeSelected
                        ' reads "-1"; otherwise added books stay visible.
                        If Form1.ActualNodeSelected.ToString(System.Globalization.CultureInfo.CurrentCulture) = "-1" Then item.Remove()
                    Next
                End With
                Form1.ListView1.EndUpdate()
                Form1.ListView1.Refresh()
                ' Re-colors the items left in the list after the batch update ends.
                Form1.SetItemsColors()


            Case "Move"

                Form1.ListView1.BeginUpdate()
                Dim xCollectionId As Integer
                xCollectionId = TreeView1.SelectedNode.Tag
                With Form1.ListView1.SelectedItems
                    For Each item As ListViewItem In Form1.ListView1.SelectedItems
                        ' The book is linked to the target before its old link is deleted.
                        If Not IsAlreadyInCollection(item.Tag, xCollectionId) Then DB_AddCollectionBook(xCollectionId, item.Tag)
                        ' A move to the collection shown leaves the book where it is.
                        If xCollectionId <> TreeViewAct Then
                            DB_RemoveBookFromCollection(item.Tag, TreeViewAct)
                            item.Remove()
                        End If
                    Next
                End With
                Form1.ListView1.EndUpdate()
                Form1.ListView1.Refresh()
                Form1.SetItemsColors()
        End Select
        Cursor = Cursors.Default
        Form1.Enabled = True


        Me.Close()
        Form1.Focus()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Form1.Enabled = True

        Me.Close()
        Form1.Focus()
    End Sub
    ''' <summary>
    ''' The tree shares Form1's image list, so the "FolderCLosed" and "Book2" keys used below
    ''' resolve to the same images.
    ''' </summary>
    Public Sub New(ByVal Mode As String)
        InitializeComponent()

        TreeView1.ImageList = Form1.ImageList1
        vMode = Mode
        Select Case Mode
            Case "Add"
                Me.Text = "Add to Collection.."
            Case "Move"
                Me.Text = "Move to Collection.."

        End Select

        FillTreeviewWithColl()

    End Sub

    Private Sub FillTreeviewWithColl()
        TreeView1.Nodes.Clear()
        Dim dataAdapt As OleDbDataAdapter
        Dim Sqlstring As String = ""

        ' A child row must come after its parent in this order. Otherwise Find returns an empty
        ' array, ix(0) throws, and the Catch ends the loop with the remaining rows unloaded.
        Sqlstring = "SELECT Collection.* FROM Collection ORDER BY Collection.Order"

        dataAdapt = New OleDbDataAdapter(Sqlstring, myConnString)

        Dim datatable As New DataTable()
        datatable.Locale = System.Globalization.CultureInfo.InvariantCulture

        dataAdapt.Fill(datatable)
        Dim mynode As Windows.Forms.TreeNode

        Try

            For Each myRow As DataRow In datatable.Rows
                ' A null ChildOf and a ChildOf of 0 both make a top-level node.
                If myRow.IsNull("ChildOf") Then
                    mynode = TreeView1.Nodes.Add(myRow("CollectionId").ToString, myRow("Name").ToString, "FolderCLosed", "Book2")

                ElseIf CInt(myRow("ChildOf")) = 0 Then
                    mynode = TreeView1.Nodes.Add(myRow("CollectionId").ToString, myRow("Name").ToString, "FolderCLosed", "Book2")

                Else
                    Dim xChild As String
                    xChild = myRow("ChildOf").ToString
                    Dim ix() As TreeNode
                    ' Searches every level by node key, which Nodes.Add set to the CollectionId
                    ' text.
                    ix = TreeView1.Nodes.Find(xChild, True)
                    mynode = ix(0).Nodes.Add(myRow("CollectionId").ToString, myRow("Name").ToString, "FolderCLosed", "Book2")

                End If

                ' The id is kept as a string; OK converts it back to Integer when it reads the
                ' tag.
                mynode.Tag = myRow("CollectionId").ToString


            Next
        Catch ex As Exception

        Finally

            ' Runs in Finally, so the tree is sorted and focused even when loading stopped early.
            TreeView1.TreeViewNodeSorter = New myAlphabeticalClass()
            TreeView1.Sort()
            TreeView1.Focus()
            ' Nodes.Item(key) looks only at top-level nodes; when no node has that key, the
            ' selection becomes Nothing. ToSelect then goes back to "0".
            TreeView1.SelectedNode = TreeView1.Nodes.Item(ToSelect)
            ToSelect = "0"

        End Try
    End Sub

    Private Sub FrmMoveToColl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If vRELOAD Then
            Form1.FillTreeviewWithCollections()
            vRELOAD = False
        End If
        Form1.Enabled = True
        Form1.Focus()
    End Sub
    ''' <summary>
    ''' Key of the node to select after a reload; the rename handler sets it to the renamed node's
    ''' id.
    ''' </summary>
    Private ToSelect As String = "0"

    Private Sub TreeView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        If Not e.CancelEdit Then
            Try
                ' e.Label is Nothing when the text was left unchanged, so the node's current text
                ' is saved instead.
                If e.Label = Nothing Then
                    DB_Collection_SetName(e.Node.Tag, e.Node.Text)
                    Form1.SetTreeNodeLabel(e.Node.Tag, e.Node.Text)
                    ToSelect = e.Node.Tag.ToString

                Else
                    DB_Collection_SetName(e.Node.Tag, e.Label)
                    Form1.SetTreeNodeLabel(e.Node.Tag, e.Label)
                    ToSelect = e.Node.Tag.ToString
                End If

            Catch ex As Exception

            Finally
                ' Editing stays off except straight after a toolbar button creates a node.
                TreeView1.LabelEdit = False

            End Try
        End If
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("Please select a collection")
        Else
            ' The counter keeps the name unique, because the new id is read back by name.
            ' Form1.NewCollectionNumber is only advanced after the insert.
            Dim xName As String = "New Collection_" & Form1.NewCollectionNumber.ToString
            Dim xOrder As Integer = 0
            Dim xChild As Integer = 0
            ' The new collection becomes a child of the selected one, ordered one after it.
            ' Example: selected Order 3 gives Order 4.
            xOrder = DB_CollectionGetOrder(TreeView1.SelectedNode.Tag.ToString) + 1
            xChild = TreeView1.SelectedNode.Tag.ToString
            DB_AddCollection(xName, xOrder, xChild)

            Dim xID As Integer = GetCollectionIDbyName(xName)

            Dim xxNode, xxNode2 As TreeNode
            Dim xx As Integer
            xx = TreeView1.SelectedNode.Tag

            xxNode2 = TreeView1.SelectedNode.Nodes.Add(xID.ToString, xName, "FolderCLosed", "Book2")

            ' Mirrors the node in Form1's tree by finding the parent key under Form1's first root
            ' node; the integer xx is used as the key string, so a tag of 7 searches for "7".
            xxNode = Form1.TreeView1.Nodes(0).Nodes.Find(xx, True)(0).Nodes.Add(xID.ToString, xName, "FolderCLosed", "Book2")
            xxNode.ExpandAll()
            xxNode.EnsureVisible()

            ' Nodes.Add already set the key and text but not Tag, which the rest of the code reads
            ' as the collection id.
            xxNode.Tag = xID.ToString
            xxNode.Name = xID.ToString
            xxNode.ImageKey = "FolderCLosed"
            xxNode.SelectedImageKey = "Book2"
            xxNode.Text = xName

            xxNode2.Tag = xID.ToString
            xxNode2.Name = xID.ToString
            xxNode2.ImageKey = "FolderCLosed"
            xxNode2.SelectedImageKey = "Book2"
            xxNode2.Text = xName

            ' The counter is advanced only after both trees have the node, so the next default
            ' name differs.
            Form1.NewCollectionNumber = Form1.NewCollectionNumber + 1
            TreeView1.SelectedNode = xxNode2
            TreeView1.LabelEdit = True
            ' Committing or cancelling the edit goes through TreeView1_AfterLabelEdit.
            xxNode2.BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Creates a top-level collection with Order 0 and ChildOf 0, which FillTreeviewWithColl treats
    ''' as a root. In Form1 it goes under Form1's first root node.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim xName As String = "New Collection_" & Form1.NewCollectionNumber.ToString
        Dim xOrder As Integer = 0
        Dim xChild As Integer = 0
        DB_AddCollection(xName, xOrder, xChild)
        Dim xID As Integer = GetCollectionIDbyName(xName)
        Dim xxNode, xxNode2 As TreeNode
        xxNode2 = TreeView1.Nodes.Add(xID.ToString, xName, "FolderCLosed", "Book2")
        xxNode = Form1.TreeView1.Nodes(0).Nodes.Add(xID.ToString, xName, "FolderCLosed", "Book2")
        xxNode.EnsureVisible()

        xxNode.Tag = xID.ToString
        xxNode.Name = xID.ToString
        xxNode.ImageKey = "FolderCLosed"
        xxNode.SelectedImageKey = "Book2"
        xxNode.Text = xName

        xxNode2.Tag = xID.ToString
        xxNode2.Name = xID.ToString
        xxNode2.ImageKey = "FolderCLosed"
        xxNode2.SelectedImageKey = "Book2"
        xxNode2.Text = xName

        Form1.NewCollectionNumber = Form1.NewCollectionNumber + 1
        TreeView1.SelectedNode = xxNode2
        TreeView1.LabelEdit = True
        xxNode2.BeginEdit()


    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Keeps the subcollection button's tooltip naming the collection that would get the child.
        Me.ToolStripButton2.ToolTipText = "Add Subcollection to collection : " & TreeView1.SelectedNode.Text
    End Sub
End Class
