' Drives the library window's collection tree and the book list beside it. Choosing a tree node
' picks a query by the node's Tag and fills ListView1 through SetListviewMode followed by
' LoadBooksDetail or LoadBooksTHUMB. SetListviewMode rebuilds the list for thumbnail or detail
' view and chooses the detail columns from the c_ flags. LoadBooksDetail then matches those column
' headers by text to build each row's cells. The right-click menu handlers add, rename and remove
' collections in ModDB and keep tree nodes keyed by collection id, so later lookups by Name find
' them. State is shared through fields such as ActualNodeSelected, RightNodeClicked, THUMBMODE,
' SORT and ColumnSort.
Imports System.Globalization
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to this tree's events.
    ''' </summary>
    Public WithEvents TreeView1 As System.Windows.Forms.TreeView

#Region "Treeview"

    ''' <summary>
    ''' Node Tags pick the content: "-2" is the collections root, "-1" new books, "-3" search
    ''' results, "-5" most read, "-6" top rated and "-7" biggest size. Any other Tag is a collection
    ''' id. While DRAGGING is set, nothing runs except the cursor reset at the end.
    ''' </summary>
    Private Sub Treeview1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If Not DRAGGING Then
            CleanLabels()
            DeactivateComments()
            Cursor = Cursors.WaitCursor
            ' While the left mouse button is held, no list is loaded here; only ActualNodeSelected
            ' is updated at the end.
            If MouseButtons <> Windows.Forms.MouseButtons.Left Then
                ' A node without a Tag is recorded and the handler returns early, so it needs its
                ' own cursor reset.
                If TreeView1.SelectedNode.Tag Is Nothing Then
                    ActualNodeSelected = e.Node.Tag
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                ' The list is rebuilt only when the selection really moves to a different Tag.
                ' Reselecting the same node only retitles the tab.
                If ActualNodeSelected.ToString(Globalization.CultureInfo.CurrentCulture) <> TreeView1.SelectedNode.Tag.ToString() Then

                    ' Every book menu item is disabled first, and then only the sorting and column
                    ' items are enabled again.
                    For Each item As ToolStripItem In BookMenuStrip.Items
                        item.Enabled = False
                    Next

                    SortAlphabeticallyToolStripMenuItem.Enabled = True
                    SortByRatingToolStripMenuItem.Enabled = True
                    ToolStripSeparator17.Enabled = True
                    ToolStripSeparator19.Enabled = True
                    ColumnsToolStripMenuItem.Enabled = True
                    ToolStripLabel1.Text = ""
                    TabControl1.SelectedTab = TabControl1.TabPages(0)

                    If TreeView1.SelectedNode.Tag.ToString() = "-2" Then
                        'root = collections
                        TabControl1.TabPages(0).Text = "My Collections"
                        ListView1.Items.Clear()

                    ElseIf TreeView1.SelectedNode.Tag.ToString() = "-1" Then
                        'new books
                        TabControl1.TabPages(0).Text = "New Books"
                        ' New books always use detail view with the Last Added layout, whatever
                        ' THUMBMODE holds.
                        SetListviewMode(MODETYPE.DETAIL, True)
                        LoadBooksDetail(-1)

                    ElseIf TreeView1.SelectedNode.Tag.ToString() = "-3" Then
                        'Search Results
                        TabControl1.TabPages(0).Text = "Search Results"
                        ' SQ here is the form's stored search query. An empty query clears the
                        ' list instead of running a search.
                        If SQ <> "" Then
                            SetListviewMode()
                            If THUMBMODE Then
                                LoadBooksTHUMB(0, SQ)
                            Else
                                GetSearchResultsDetails(SQ, False)
                            End If
                        Else
                            ListView1.Items.Clear()
                        End If
                    ElseIf TreeView1.SelectedNode.Tag.ToString() = "-5" Then
                        'Most Read
                        TabControl1.TabPages(0).Text = "Most Read"
                        ' This local SQ shadows the form's field inside this branch, so the stored
                        ' search query is left unchanged. The same holds for the branches below.
                        Dim SQ As String = "SELECT TOP 20 Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = Author.BookId WHERE (((Book.[Active])=True)) ORDER BY Book.[ReadCount] DESC"
                        SetListviewMode()
                        If THUMBMODE Then
                            LoadBooksTHUMB(0, SQ)
                        Else
                            GetSearchResultsDetails(SQ, True)
                        End If

                    ElseIf TreeView1.SelectedNode.Tag.ToString() = "-6" Then
                        'Top 20 Rating
                        TabControl1.TabPages(0).Text = "Top Rated"
                        ' Unlike the other two fixed queries there is no TOP limit, so every
                        ' active book rated 5 is listed.
                        Dim SQ As String = "SELECT Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = Author.BookId WHERE (((Book.Active)=True) AND ((Book.Rating)=5))"
                        SetListviewMode()
                        If THUMBMODE Then
                            LoadBooksTHUMB(0, SQ)
                        Else
                            GetSearchResultsDetails(SQ, True)
                        End If

                    ElseIf TreeView1.SelectedNode.Tag.ToString() = "-7" Then
                        'Biggest Size
                        TabControl1.TabPages(0).Text = "Biggest Size"
                        Dim SQ As String = "SELECT TOP 20 Book.*, Author.Name FROM Book LEFT JOIN Author ON Book.BookId = Author.BookId WHERE (((Book.[Active])=True)) ORDER BY Book.[Size] DESC"
                        SetListviewMode()
                        If THUMBMODE Then
                            LoadBooksTHUMB(0, SQ)
                        Else
                            GetSearchResultsDetails(SQ, True)
                        End If
                    Else
                        TabControl1.TabPages(0).Text = TreeView1.SelectedNode.Text & " Collection"
                        TabControl1.SelectedTab = TabControl1.TabPages(0)
                        ' A failed load leaves whatever the list already holds. The catch only
                        ' records the node and restores the cursor.
                        Try
                            ListView1.SelectedItems.Clear()
                            SetListviewMode()
                            If THUMBMODE = False Then
                                LoadBooksDetail(e.Node.Tag)
                            Else
                                LoadBooksTHUMB(e.Node.Tag, "")
                            End If
                        Catch ex As Exception
                            ActualNodeSelected = e.Node.Tag
                            Cursor = Cursors.Default
                        End Try
                    End If
                Else
                    TabControl1.TabPages(0).Text = TreeView1.SelectedNode.Text & " Collection"
                    TabControl1.SelectedTab = TabControl1.TabPages(0)
                End If
            End If
            ActualNodeSelected = e.Node.Tag
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' RightNodeClicked is cleared on every click. It holds a node only after a right-click, and
    ''' the menu handlers below act on it.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        RightNodeClicked = Nothing
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                RightNodeClicked = e.Node
                ' Only the root, new-books and search nodes get the collections menu. Every other
                ' Tag, including "-5", "-6" and "-7", gets the sort menu.
                If e.Node.Tag.ToString() <> "-2" And e.Node.Tag.ToString() <> "-1" And e.Node.Tag.ToString() <> "-3" Then
                    ContextMenuSortColl.Show(Me.TreeView1, e.Location)
                Else
                    ContextMenuCollections.Show(Me.TreeView1, e.Location)
                End If
            Else
                ' isTreeviewExpand works as a one-shot flag: when it is set, the click is consumed
                ' and the flag is reset without retitling the tab.
                If isTreeviewExpand = False Then
                    TabControl1.TabPages(0).Text = TreeView1.SelectedNode.Text & " Collection"
                    TabControl1.SelectedTab = TabControl1.TabPages(0)
                    ActualNodeSelected = TreeView1.SelectedNode.Tag
                Else
                    isTreeviewExpand = False
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a collection and its tree node, then opens the label for editing so the user can
    ''' rename it at once.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' The name must be unique, because the new id is read back by name below;
        ' NewCollectionNumber keeps default names distinct.
        Dim NewCollectionName As String = "New Collection_" & NewCollectionNumber.ToString
        Dim OrderNum As Integer = 0
        Dim PNode As Integer = 0
        ' For a real collection, the new entry takes the clicked collection as parent, with the
        ' next order number after it. For the special nodes, parent and order both stay 0.
        If RightNodeClicked.Tag.ToString() <> "-2" And RightNodeClicked.Tag.ToString() <> "-1" And RightNodeClicked.Tag.ToString() <> "-3" Then
            OrderNum = ModDB.DB_CollectionGetOrder(RightNodeClicked.Tag) + 1
            PNode = RightNodeClicked.Tag
        End If
        ModDB.DB_AddCollection(NewCollectionName, OrderNum, PNode)
        Dim colid As Integer = ModDB.GetCollectionIDbyName(NewCollectionName)
        ' The tree node always goes under the first root node, while the stored parent can be the
        ' clicked collection. Key, Tag and Name all hold the id string, which RemoveCollection and
        ' SetTreeNodeLabel rely on.
        Dim NewNode As TreeNode = TreeView1.Nodes(0).Nodes.Add(colid.ToString(), NewCollectionName, "FolderCLosed", "Book2")
        NewNode.Tag = colid.ToString()
        NewNode.Name = colid.ToString()
        NewNode.ImageKey = "FolderCLosed"
        NewNode.SelectedImageKey = "Book2"
        NewNode.Text = NewCollectionName
        ' The counter advances only after the insert and the id lookup, so the next default name
        ' differs from this one.
        NewCollectionNumber = NewCollectionNumber + 1
        TreeView1.SelectedNode = NewNode
        NewNode.BeginEdit()
    End Sub

    ''' <summary>
    ''' Same as the handler above, except the node is added under the right-clicked node itself.
    ''' Nothing happens when no node was right-clicked.
    ''' </summary>
    Private Sub AddSubCollectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSubCollectionToolStripMenuItem.Click
        Dim PNode As Integer
        Dim NewCollectionName As String = "New Collection_" & NewCollectionNumber.ToString
        Dim OrderNum As Integer = 0
        PNode = 0
        Dim NewNode As TreeNode = Nothing
        If Not (RightNodeClicked Is Nothing) Then
            PNode = RightNodeClicked.Tag
            OrderNum = ModDB.DB_CollectionGetOrder(RightNodeClicked.Tag) + 1
            ModDB.DB_AddCollection(NewCollectionName, OrderNum, PNode)
            Dim colid As Integer = ModDB.GetCollectionIDbyName(NewCollectionName)
            NewNode = RightNodeClicked.Nodes.Add(colid.ToString(), NewCollectionName, "FolderCLosed", "Book2")
            NewNode.Tag = colid.ToString()
            NewNode.Name = colid.ToString()
            NewNode.ImageKey = "FolderCLosed"
            NewNode.SelectedImageKey = "Book2"
            NewNode.Text = NewCollectionName
            NewCollectionNumber = NewCollectionNumber + 1
            TreeView1.SelectedNode = NewNode
            NewNode.BeginEdit()
        End If
    End Sub

    Private Sub Rename_Collection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rename_Collection.Click
        RightNodeClicked.BeginEdit()
    End Sub

    Private Sub RemoveCollection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveCollection.Click
        ' The previous visible node is captured before removal so that the Finally block can move
        ' the selection there.
        Dim beforeRemove As TreeNode = RightNodeClicked.PrevVisibleNode
        Try
            ' Only Tags above -1, that is real collection ids, are removed. The special nodes are
            ' left alone.
            If CInt(RightNodeClicked.Tag) > "-1" Then
                Try
                    ' Find searches the whole tree by Name, which holds the collection id. The Tag
                    ' check keeps only the matching node.
                    For Each tnode As TreeNode In TreeView1.Nodes.Find(RightNodeClicked.Name, True)
                        If tnode.Tag.ToString = RightNodeClicked.Tag.ToString Then
                            tnode.Remove()
                            ' DB_CollectionIsParent is asked before the delete. When the
                            ' collection has children, the whole tree is refilled from the
                            ' database afterwards, so that the child nodes reflect the stored
                            ' state.
                            If ModDB.DB_CollectionIsParent(RightNodeClicked.Tag) = True Then
                                ModDB.DB_RemoveCollection(RightNodeClicked.Tag)
                                FillTreeviewWithCollections()
                            Else
                                ModDB.DB_RemoveCollection(RightNodeClicked.Tag)
                            End If
                        End If
                    Next
                Catch ex As Exception
                Finally
                    TreeView1.Refresh()
                End Try
            End If
        Catch ex As Exception
        Finally
            TreeView1.SelectedNode = beforeRemove
        End Try
    End Sub

    ''' <summary>
    ''' The int key is matched against node Names in the subtree of the first root node. A node must
    ''' already exist for NodeTag, because the first result is read without a check.
    ''' </summary>
    Public Sub SetTreeNodeLabel(ByVal NodeTag As Integer, ByVal Label As String)
        TreeView1.Nodes(0).Nodes.Find(NodeTag, True)(0).Text = Label
    End Sub

#End Region

#Region "Listview_Load"
    ''' <summary>
    ''' NONE tells SetListviewMode to follow THUMBMODE rather than force a view.
    ''' </summary>
    Public Enum MODETYPE
        THUMB
        DETAIL
        NONE
    End Enum

    ''' <summary>
    ''' A forced mode jumps straight to its setup and skips the toolbar button update.
    ''' LastAddedColumn matters only in detail view, where it builds the new-books column layout.
    ''' </summary>
    Public Sub SetListviewMode(Optional ByVal ForceMode As MODETYPE = MODETYPE.NONE, Optional ByVal LastAddedColumn As Boolean = False)
        If ForceMode = MODETYPE.DETAIL Then
            GoTo SETDETAILMODE
        End If
        If ForceMode = MODETYPE.THUMB Then
            GoTo SETTHUMBMODE
        End If
        If Not THUMBMODE Then
            ToolStripButton3.Image = ImageList1.Images("DetailView")
            ToolStripButton3.ToolTipText = "Switch to Thumbnail mode"
            GoTo SETDETAILMODE
        Else
            ToolStripButton3.Image = ImageList1.Images("ThumbnailView")
            ToolStripButton3.ToolTipText = "Switch to Detail mode"
SETTHUMBMODE:
            ' Thumbnails kept in ImageList2 are dropped once there are more than 3500, which
            ' bounds the cache.
            If ImageList2.Images.Count > 3500 Then ImageList2.Images.Clear()
            With ListView1
                .OwnerDraw = False
                .Clear()
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .View = Windows.Forms.View.LargeIcon
                .BackColor = Color.WhiteSmoke
                If CustomBG <> "" Then
                    ' A new Bitmap is built from the file on every switch to thumbnail mode, and
                    ' the last one goes. The tiled setting is matched against exactly "YES".
                    If .BackgroundImage IsNot Nothing Then .BackgroundImage.Dispose()
                    .BackgroundImage = New Bitmap(CustomBG)
                    ' Clear, View and the image lists are reset each time, so the list holds no
                    ' items after any mode switch.
                    If BgTiled = "YES" Then
                        .BackgroundImageTiled = True
                    Else
                        .BackgroundImageTiled = False
                    End If
                    .ForeColor = ColorFont
                Else
                    .BackgroundImage = Nothing
                    .ForeColor = Color.Black
                End If
                .ShowGroups = False
                .LargeImageList = ImageList2
                .LabelWrap = True
                .AutoArrange = True
                .Enabled = True
                .MultiSelect = True
                .Sorting = Windows.Forms.SortOrder.None
                .ListViewItemSorter = Nothing
            End With
            SortAlphabeticallyToolStripMenuItem.Visible = True
            SortByRatingToolStripMenuItem.Visible = True
            ToolStripSeparator17.Visible = True
            ToolStripSeparator19.Visible = True
            ColumnsToolStripMenuItem.Visible = True

        End If
        Exit Sub

' Each column's key equals its text. Columns("Filename") below and the ch.Text match in
' LoadBooksDetail depend on that.
SETDETAILMODE:
        With ListView1
            .OwnerDraw = True  'per colorare la listview e non far sovrascrivere l'evento Drawsubitem
            .BeginUpdate()
            .Sorting = Windows.Forms.SortOrder.None
            .Clear()
            .BackColor = Color.White
            If .BackgroundImage IsNot Nothing Then .BackgroundImage.Dispose()
            .BackgroundImage = Nothing
            .ForeColor = Color.Black
            .ShowGroups = False
            .View = View.Details
            .LargeImageList = Nothing
            .SmallImageList = Nothing
            .StateImageList = ImageList1 ' imposto per la detail mode la listview su "ImageList1" che contiene le icone usate unicamente in detail mode
            .AutoArrange = True
            .Enabled = True
            .MultiSelect = True
            .FullRowSelect = True
            .LabelWrap = False
            .HeaderStyle = ColumnHeaderStyle.Clickable
            '------add columns to listview
            If LastAddedColumn Then
                ' The blank first column is where LoadBooksDetail sets the state icon. Every
                ' column starts 100 wide, and ResizeListviewColumns adjusts them after loading.
                .Columns.Add("", "", 26, HorizontalAlignment.Left, 2)
                If c_Ext Then .Columns.Add("Ext", "Ext", 100, HorizontalAlignment.Left, 2)
                .Columns.Add("Filename", "Filename", 100, HorizontalAlignment.Left, 2)
                Dim ch As ColumnHeader = .Columns.Add("Last Added", "Last Added", 100, HorizontalAlignment.Left, 2)
                If c_Size Then .Columns.Add("Size", "Size", 100, HorizontalAlignment.Left, 2)
                ' New books start sorted by date descending on the Last Added column. SORT True
                ' makes a later collection load order titles descending.
                .ListViewItemSorter = New ModSort.ListViewItemSortDateDESC(ch.Index)
                SORT = True
                ColumnSort = "Last Added"
            Else
                .Columns.Add("", "", 26, HorizontalAlignment.Left, 2)   '0 col img a sx
                If c_ISBN Then .Columns.Add("ISBN", "ISBN", 100, HorizontalAlignment.Left, 2)  '1 
                If c_Title Then .Columns.Add("Title", "Title", 100, HorizontalAlignment.Left, 2) '2
                If c_Size Then .Columns.Add("Size", "Size", 100, HorizontalAlignment.Left, 2) '3
                If c_Year Then .Columns.Add("Year", "Year", 100, HorizontalAlignment.Left, 2) '4
                If c_Author Then .Columns.Add("Author", "Author", 100, HorizontalAlignment.Left, 2) '5
                If c_Publisher Then .Columns.Add("Publisher", "Publisher", 100, HorizontalAlignment.Left, 2) '6
                If c_ReadCount Then .Columns.Add("Read Count", "Read Count", 100, HorizontalAlignment.Left, 2) '7
                If c_LastRead Then .Columns.Add("Last Read", "Last Read", 100, HorizontalAlignment.Left, 2)  '8
                If c_Ext Then .Columns.Add("Ext", "Ext", 100, HorizontalAlignment.Left, 2)  '9
                If c_Rating Then .Columns.Add("Rating", "Rating", 100, HorizontalAlignment.Left, 2) '10
                If c_Filename Then .Columns.Add("Filename", "Filename", 100, HorizontalAlignment.Left, 2) '11
                ' If the remembered sort column is no longer shown, fall back to an ascending
                ' string sort on Filename, or on column 0 when Filename is hidden. "Last Added"
                ' always falls back, because that column exists only in the new-books layout.
                Select Case ColumnSort
                    Case "Last Read"
                        If c_LastRead = False Then
                            If c_Filename Then
                                .ListViewItemSorter = New ModSort.ListViewItemSortStringASC(ListView1.Columns("Filename").Index)
                                ColumnSort = "String"
                                SORT = False
                            Else
                                .ListViewItemSorter = New ModSort.ListViewItemSortStringASC(ListView1.Columns(0).Index)
                                ColumnSort = "String"
                                SORT = False
                            End If
                        End If
                    Case "Last Added"
                        If c_Filename Then
                            .ListViewItemSorter = New ModSort.ListViewItemSortStringASC(ListView1.Columns("Filename").Index)
                            ColumnSort = "String"
                            SORT = False
                        Else
                            .ListViewItemSorter = New ModSort.ListViewItemSortStringASC(ListView1.Columns(0).Index)
                            ColumnSort = "String"
                            SORT = False
                        End If
                    Case "Size"
                        If c_Size = False Then
                            If c_Filename Then
                                .ListViewItemSorter = New ModSort.ListViewItemSortStringASC(ListView1.Columns("Filename").Index)
                                ColumnSort = "String"
                                SORT = False
                            Else
                                .ListViewItemSorter = New ModSort.ListViewItemSortStringASC(ListView1.Columns(0).Index)
                                ColumnSort = "String"
                                SORT = False
                            End If
                        End If
                End Select
            End If
            '---------------
            .EndUpdate()
        End With
        ' Detail view hides the thumbnail sort items and keeps the column menu. Sorting there is
        ' done through the clickable headers.
        SortAlphabeticallyToolStripMenuItem.Visible = False
        SortByRatingToolStripMenuItem.Visible = False
        ToolStripSeparator17.Visible = False
        ToolStripSeparator19.Visible = True
        ColumnsToolStripMenuItem.Visible = True
        Exit Sub

    End Sub


    '---------------BROWSE NEW BOOKS------------------------------------------


    Public Sub LoadBooksDetail(Optional ByVal CollectionID As Integer = -1)
        Me.Cursor = Cursors.WaitCursor
        Dim da As OleDbDataAdapter
        Dim dt As DataTable
        Dim i As Integer
        Dim lstitem() As ListViewItem
        Dim strSQL As String = ""
        ' The new-books query lists active books that belong to no collection, oldest first. It
        ' has no Author.Name, which suits the Last Added layout because that layout has no Author
        ' column.
        If CollectionID = -1 Then
            ' root = new books
            strSQL = "SELECT X.* from Book X WHERE X.Active=True AND BookId NOT IN (SELECT B.BookId FROM Book B INNER JOIN Collection_Book C ON C.BookId = B.BookId) ORDER BY X.Added ASC"
        Else
            Dim ordtype As String
            If SORT = False Then
                ordtype = "ASC"
            Else
                ordtype = "DESC"
            End If
            ' The RIGHT JOIN keeps books that have no author row. SORT chooses title order, for
            ' example True after SetListviewMode's new-books layout gives DESC.
            strSQL = "SELECT B.*, Author.Name FROM Author RIGHT JOIN (Book AS B INNER JOIN Collection_Book AS C ON B.BookId = C.BookId) ON Author.BookId = B.BookId WHERE (C.CollectionId=" & CollectionID.ToString(CultureInfo.CurrentCulture) & " AND B.Active=True) ORDER BY B.Title " & ordtype
        End If

        da = New OleDbDataAdapter(strSQL, ModDB.myConnString)
        dt = New DataTable
        ' An invariant locale keeps the table's own string handling the same on every machine.
        dt.Locale = CultureInfo.InvariantCulture
        da.Fill(dt)
        da.Dispose()
        da = Nothing
        Dim sizestring As Integer

        Dim ch As ColumnHeader
        ' With zero rows this gives an empty array, so the loop is skipped and AddRange adds
        ' nothing.
        ReDim lstitem(0 To dt.Rows.Count - 1)

        Try
            For i = 0 To dt.Rows.Count - 1
                lstitem(i) = New ListViewItem
                ' Cells are added in column order, one per visible column except the blank first
                ' one. That keeps each subitem under its header, so every case must add exactly
                ' one cell.
                For Each ch In ListView1.Columns
                    Select Case ch.Text
                        Case ""
                            'icona btd or pdf
                            If Not dt.Rows(i).IsNull("CoverArt") Then
                                lstitem(i).StateImageIndex = 4  'imgMini
                            Else
                                lstitem(i).StateImageIndex = 5  'imgnone
                            End If
                        Case "Title"
                            'title
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("Title").ToString)
                        Case "Size"
                            ' Size is read into an Integer and scaled by powers of 1000 using
                            ' strict "greater than" tests. For example, 800 shows "800 KB", 2500
                            ' shows "2.5 MB", 3000000 shows "3 GB", and exactly 1000 stays "1000
                            ' KB".
                            sizestring = dt.Rows(i).Item("Size")
                            If sizestring > 1000 Then
                                If sizestring > 1000000 Then
                                    If sizestring > 1000000000 Then
                                        lstitem(i).SubItems.Add((sizestring / 1000000000).ToString(CultureInfo.CurrentCulture) & " TB")
                                    Else
                                        lstitem(i).SubItems.Add((sizestring / 1000000).ToString(CultureInfo.CurrentCulture) & " GB")
                                    End If
                                Else
                                    lstitem(i).SubItems.Add((sizestring / 1000).ToString(CultureInfo.CurrentCulture) & " MB")
                                End If
                            Else
                                lstitem(i).SubItems.Add(sizestring.ToString(CultureInfo.CurrentCulture) & " KB")
                            End If
                        Case "Read Count"
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("ReadCount").ToString)
                        Case "Last Read"
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("LastRead").ToString)
                        Case "Ext"
                            ' A file name without an extension gives an empty cell.
                            lstitem(i).SubItems.Add(System.IO.Path.GetExtension(dt.Rows(i).Item("Filename").ToString).TrimStart("."c).ToUpper(CultureInfo.CurrentCulture))
                        Case "Rating"
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("Rating").ToString & "/5")
                        Case "Filename"
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("Filename").ToString)
                        Case "Last Added"
                            If Not dt.Rows(i).IsNull("Added") Then
                                lstitem(i).SubItems.Add(dt.Rows(i).Item("Added").ToString)
                            Else
                                lstitem(i).SubItems.Add("")
                            End If
                        Case "ISBN"
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("ISBN").ToString)
                        Case "Year"
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("Year").ToString)
                        Case "Author"
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("Name").ToString)
                        Case "Publisher"
                            lstitem(i).SubItems.Add(dt.Rows(i).Item("Publisher").ToString)
                    End Select       'endselect
                Next ch
                ' The BookId in Tag is how a list row is tied back to its database record.
                lstitem(i).Tag = CInt(dt.Rows(i).Item("BookId"))
            Next


        Catch ex As Exception
            ' The row that failed and those after it are left out, and the user is told why.
            ReDim Preserve lstitem(i - 1)
            MsgBox(ex.Message)
            Me.Cursor = Cursors.Default
        Finally
            ' Whatever items were built are always added, even after a failure. Colors and column
            ' widths are then refreshed for them.
            ListView1.BeginUpdate()
            ListView1.Items.AddRange(lstitem)
            ListView1.EndUpdate()
            SetItemsColors()      'alternate schema of colors
            ResizeListviewColumns()
        End Try

        dt.Dispose()
        dt = Nothing
        ToolStripLabel1.Text = ListView1.Items.Count.ToString(CultureInfo.CurrentCulture) & " Books in Collection"
        ' The form is re-enabled here, so this call also ends any state where the form was
        ' disabled.
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' Fits column widths to the loaded rows and gives any spare width to the last column. Errors
    ''' are ignored, so the layout is simply left as it was.
    ''' </summary>
    Private Sub ResizeListviewColumns()
        Try
            If ListView1.Items.Count > 0 Then
                Dim Header As ColumnHeader
                Dim TW As Integer
                For Each Header In ListView1.Columns
                    Select Case Header.Text
                        Case "Read Count"
                            ' Read Count is sized to its header rather than its short numeric
                            ' content.
                            Header.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                        Case "Rating"
                            ' Rating is set to the width of ToolStripMenuItem4's image, not to its
                            ' text.
                            Header.Width = Me.ToolStripMenuItem4.Image.Width
                        Case Else
                            Header.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                            ' A column narrower than 14 pixels after fitting to content, such as
                            ' one with all-empty cells, falls back to its header width.
                            If Header.Width < 14 Then Header.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    End Select
                Next
                TW = 0
                For Each ch As ColumnHeader In ListView1.Columns
                    TW += ch.Width
                Next
                Dim fw As Integer = ListView1.ClientSize.Width
                ' Spare client width goes to the last column. For example, with a client width of
                ' 800 and columns totalling 650, the last column grows by 150.
                If fw > TW Then
                    ListView1.Columns(ListView1.Columns.Count - 1).Width = ListView1.Columns(ListView1.Columns.Count - 1).Width + (fw - TW)
                End If
            Else
                ' An empty list has no content to fit, so every column is sized to its header.
                Dim ch As ColumnHeader
                For Each ch In ListView1.Columns
                    ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
