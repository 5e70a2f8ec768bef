Partial Class Form1
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node1")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("My Collections", New System.Windows.Forms.TreeNode() {TreeNode1})
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("New Books", 1, 1)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListStar = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListEXT = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.BookMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenInViewerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenWithToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenContainingFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyPathToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyContainingFolderToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScanFromThisPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.GenerateTitleFromFilenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModifyTitleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ISBNLookupWebToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ISBNToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuthorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.YearToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PublisherToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearEBookInfosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetRatingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddClipboardPictureAsCoverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateCoverArtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearCoverArtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyCoverInClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddToCollectionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveToCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveFileToDirectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeFilePathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromLibraryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.SortAlphabeticallyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByRatingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TitleToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadCountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LastReadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtensionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RatingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilenameToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ISBNToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PublisherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuthorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ISBNLabel = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBoxStar5 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxStar4 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxStar2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxStar3 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxStar1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CBZControl = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.CBZComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ContextMenuCollections = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDatabasemdbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectionSaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ThumbnailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MediumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HugeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateLibraryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CompressDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.FAQToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuSortColl = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Sort_Alphabetically = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sort_AlphabeticallyInversed = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sort_Newly_Created = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sort_by_First_Created = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddSubCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Rename_Collection = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ImageListCBZBox = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.BookMenuStrip.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxStar5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxStar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxStar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxStar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxStar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.CBZControl.SuspendLayout()
        Me.ContextMenuCollections.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuSortColl.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Suitcase2")
        Me.ImageList1.Images.SetKeyName(1, "BLib")
        Me.ImageList1.Images.SetKeyName(2, "YLib")
        Me.ImageList1.Images.SetKeyName(3, "Suitcase")
        Me.ImageList1.Images.SetKeyName(4, "Book")
        Me.ImageList1.Images.SetKeyName(5, "Empty")
        Me.ImageList1.Images.SetKeyName(6, "Suitcase2")
        Me.ImageList1.Images.SetKeyName(7, "Empty2")
        Me.ImageList1.Images.SetKeyName(8, "YLib2")
        Me.ImageList1.Images.SetKeyName(9, "YLib3")
        Me.ImageList1.Images.SetKeyName(10, "Book2")
        Me.ImageList1.Images.SetKeyName(11, "preview.ico")
        Me.ImageList1.Images.SetKeyName(12, "FolderClosed")
        Me.ImageList1.Images.SetKeyName(13, "FolderOpened")
        Me.ImageList1.Images.SetKeyName(14, "Suitcase")
        Me.ImageList1.Images.SetKeyName(15, "ViewThumb")
        Me.ImageList1.Images.SetKeyName(16, "ThumbnailView")
        Me.ImageList1.Images.SetKeyName(17, "DetailView")
        Me.ImageList1.Images.SetKeyName(18, "Star")
        '
        'ImageListStar
        '
        Me.ImageListStar.ImageStream = CType(resources.GetObject("ImageListStar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListStar.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageListStar.Images.SetKeyName(0, "StarFull")
        Me.ImageListStar.Images.SetKeyName(1, "StarEmpty")
        '
        'ImageListEXT
        '
        Me.ImageListEXT.ImageStream = CType(resources.GetObject("ImageListEXT.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListEXT.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListEXT.Images.SetKeyName(0, "PDF")
        Me.ImageListEXT.Images.SetKeyName(1, "XLS")
        Me.ImageListEXT.Images.SetKeyName(2, "FP")
        Me.ImageListEXT.Images.SetKeyName(3, "PPT")
        Me.ImageListEXT.Images.SetKeyName(4, "PUB")
        Me.ImageListEXT.Images.SetKeyName(5, "DOC")
        Me.ImageListEXT.Images.SetKeyName(6, "RTF")
        Me.ImageListEXT.Images.SetKeyName(7, "CHM")
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Magenta
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 49)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Gray
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(629, 362)
        Me.SplitContainer1.SplitterDistance = 147
        Me.SplitContainer1.TabIndex = 9
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer2.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer2.Size = New System.Drawing.Size(147, 362)
        Me.SplitContainer2.SplitterDistance = 207
        Me.SplitContainer2.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 3
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.LabelEdit = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.ImageKey = "FolderClosed"
        TreeNode1.Name = "Node1"
        TreeNode1.SelectedImageKey = "Book2"
        TreeNode1.Text = "Node1"
        TreeNode2.Name = "Node0"
        TreeNode2.Text = "My Collections"
        TreeNode2.ToolTipText = "My Collections"
        TreeNode3.ImageIndex = 1
        TreeNode3.Name = "Node1"
        TreeNode3.SelectedImageIndex = 1
        TreeNode3.Text = "New Books"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode2, TreeNode3})
        Me.TreeView1.SelectedImageIndex = 3
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(147, 207)
        Me.TreeView1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(147, 151)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(478, 362)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.SplitContainer4)
        Me.TabPage1.ImageKey = "YLib3"
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(470, 335)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Books"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer4
        '
        Me.SplitContainer4.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer4.Panel1.Controls.Add(Me.ProgressBar1)
        Me.SplitContainer4.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer4.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.SplitContainer4.Panel2.Controls.Add(Me.ISBNLabel)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label8)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Button3)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Button2)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Button1)
        Me.SplitContainer4.Panel2.Controls.Add(Me.TextBox1)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer4.Panel2.Controls.Add(Me.PictureBox2)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer4.Size = New System.Drawing.Size(470, 335)
        Me.SplitContainer4.SplitterDistance = 189
        Me.SplitContainer4.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(8, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(137, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Please wait while loading ..."
        Me.Label7.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 51)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(204, 23)
        Me.ProgressBar1.TabIndex = 9
        Me.ProgressBar1.Visible = False
        '
        'ListView1
        '
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.AllowDrop = True
        Me.ListView1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ListView1.ContextMenuStrip = Me.BookMenuStrip
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 25)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowGroups = False
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(470, 164)
        Me.ListView1.TabIndex = 8
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'BookMenuStrip
        '
        Me.BookMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenInViewerToolStripMenuItem, Me.OpenWithToolStripMenuItem, Me.OpenContainingFolderToolStripMenuItem, Me.CopyPathToClipboardToolStripMenuItem, Me.CopyContainingFolderToClipboardToolStripMenuItem, Me.ScanFromThisPathToolStripMenuItem, Me.ToolStripSeparator12, Me.GenerateTitleFromFilenameToolStripMenuItem, Me.ModifyTitleToolStripMenuItem, Me.AdvancedToolStripMenuItem, Me.ToolStripSeparator14, Me.SetRatingToolStripMenuItem, Me.ToolStripSeparator16, Me.AddClipboardPictureAsCoverToolStripMenuItem, Me.GenerateCoverArtToolStripMenuItem, Me.ClearCoverArtToolStripMenuItem, Me.CopyCoverInClipboardToolStripMenuItem, Me.ToolStripSeparator10, Me.AddToCollectionToolStripMenuItem1, Me.MoveToCollectionToolStripMenuItem, Me.RemoveFromCollectionToolStripMenuItem, Me.ToolStripSeparator13, Me.MoveFileToDirectoryToolStripMenuItem, Me.RenameFileToolStripMenuItem, Me.ChangeFilePathToolStripMenuItem, Me.RemoveFromLibraryToolStripMenuItem1, Me.DeleteFileToolStripMenuItem, Me.ToolStripSeparator17, Me.SortAlphabeticallyToolStripMenuItem, Me.SortByRatingToolStripMenuItem, Me.ToolStripSeparator19, Me.ColumnsToolStripMenuItem})
        Me.BookMenuStrip.Name = "ContextMenuStrip1"
        Me.BookMenuStrip.Size = New System.Drawing.Size(226, 596)
        '
        'OpenInViewerToolStripMenuItem
        '
        Me.OpenInViewerToolStripMenuItem.Enabled = False
        Me.OpenInViewerToolStripMenuItem.Image = CType(resources.GetObject("OpenInViewerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenInViewerToolStripMenuItem.Name = "OpenInViewerToolStripMenuItem"
        Me.OpenInViewerToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.OpenInViewerToolStripMenuItem.Text = "&Open in Viewer"
        '
        'OpenWithToolStripMenuItem
        '
        Me.OpenWithToolStripMenuItem.Enabled = False
        Me.OpenWithToolStripMenuItem.Image = CType(resources.GetObject("OpenWithToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenWithToolStripMenuItem.Name = "OpenWithToolStripMenuItem"
        Me.OpenWithToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.OpenWithToolStripMenuItem.Text = "Open with default application"
        '
        'OpenContainingFolderToolStripMenuItem
        '
        Me.OpenContainingFolderToolStripMenuItem.Enabled = False
        Me.OpenContainingFolderToolStripMenuItem.Image = CType(resources.GetObject("OpenContainingFolderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenContainingFolderToolStripMenuItem.Name = "OpenContainingFolderToolStripMenuItem"
        Me.OpenContainingFolderToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.OpenContainingFolderToolStripMenuItem.Text = "Open containing &folder"
        '
        'CopyPathToClipboardToolStripMenuItem
        '
        Me.CopyPathToClipboardToolStripMenuItem.Enabled = False
        Me.CopyPathToClipboardToolStripMenuItem.Image = CType(resources.GetObject("CopyPathToClipboardToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyPathToClipboardToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.CopyPathToClipboardToolStripMenuItem.Name = "CopyPathToClipboardToolStripMenuItem"
        Me.CopyPathToClipboardToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CopyPathToClipboardToolStripMenuItem.Text = "Copy full path to clipboard"
        '
        'CopyContainingFolderToClipboardToolStripMenuItem
        '
        Me.CopyContainingFolderToClipboardToolStripMenuItem.Enabled = False
        Me.CopyContainingFolderToClipboardToolStripMenuItem.Image = CType(resources.GetObject("CopyContainingFolderToClipboardToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyContainingFolderToClipboardToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.CopyContainingFolderToClipboardToolStripMenuItem.Name = "CopyContainingFolderToClipboardToolStripMenuItem"
        Me.CopyContainingFolderToClipboardToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CopyContainingFolderToClipboardToolStripMenuItem.Text = "Copy folder path to clipboard"
        '
        'ScanFromThisPathToolStripMenuItem
        '
        Me.ScanFromThisPathToolStripMenuItem.Enabled = False
        Me.ScanFromThisPathToolStripMenuItem.Image = CType(resources.GetObject("ScanFromThisPathToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ScanFromThisPathToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Maroon
        Me.ScanFromThisPathToolStripMenuItem.Name = "ScanFromThisPathToolStripMenuItem"
        Me.ScanFromThisPathToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ScanFromThisPathToolStripMenuItem.Text = "&Scan from this path"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(222, 6)
        '
        'GenerateTitleFromFilenameToolStripMenuItem
        '
        Me.GenerateTitleFromFilenameToolStripMenuItem.Enabled = False
        Me.GenerateTitleFromFilenameToolStripMenuItem.Image = CType(resources.GetObject("GenerateTitleFromFilenameToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GenerateTitleFromFilenameToolStripMenuItem.Name = "GenerateTitleFromFilenameToolStripMenuItem"
        Me.GenerateTitleFromFilenameToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.GenerateTitleFromFilenameToolStripMenuItem.Text = "Generate Title from Filename"
        '
        'ModifyTitleToolStripMenuItem
        '
        Me.ModifyTitleToolStripMenuItem.Enabled = False
        Me.ModifyTitleToolStripMenuItem.Image = CType(resources.GetObject("ModifyTitleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ModifyTitleToolStripMenuItem.Name = "ModifyTitleToolStripMenuItem"
        Me.ModifyTitleToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ModifyTitleToolStripMenuItem.Text = "Modify Title"
        '
        'AdvancedToolStripMenuItem
        '
        Me.AdvancedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoUpdateToolStripMenuItem, Me.ISBNLookupWebToolStripMenuItem, Me.ToolStripSeparator4, Me.ISBNToolStripMenuItem1, Me.AuthorToolStripMenuItem1, Me.YearToolStripMenuItem1, Me.PublisherToolStripMenuItem1, Me.ToolStripSeparator20, Me.ClearEBookInfosToolStripMenuItem})
        Me.AdvancedToolStripMenuItem.Enabled = False
        Me.AdvancedToolStripMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.AdvancedToolStripMenuItem.Text = "Advanced Infos (eBook)"
        '
        'AutoUpdateToolStripMenuItem
        '
        Me.AutoUpdateToolStripMenuItem.Name = "AutoUpdateToolStripMenuItem"
        Me.AutoUpdateToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.AutoUpdateToolStripMenuItem.Text = "Auto-Update"
        '
        'ISBNLookupWebToolStripMenuItem
        '
        Me.ISBNLookupWebToolStripMenuItem.Name = "ISBNLookupWebToolStripMenuItem"
        Me.ISBNLookupWebToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ISBNLookupWebToolStripMenuItem.Text = "ISBN Lookup (Web)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(175, 6)
        '
        'ISBNToolStripMenuItem1
        '
        Me.ISBNToolStripMenuItem1.Name = "ISBNToolStripMenuItem1"
        Me.ISBNToolStripMenuItem1.Size = New System.Drawing.Size(178, 22)
        Me.ISBNToolStripMenuItem1.Text = "Modify ISBN"
        '
        'AuthorToolStripMenuItem1
        '
        Me.AuthorToolStripMenuItem1.Name = "AuthorToolStripMenuItem1"
        Me.AuthorToolStripMenuItem1.Size = New System.Drawing.Size(178, 22)
        Me.AuthorToolStripMenuItem1.Text = "Modify Author"
        '
        'YearToolStripMenuItem1
        '
        Me.YearToolStripMenuItem1.Name = "YearToolStripMenuItem1"
        Me.YearToolStripMenuItem1.Size = New System.Drawing.Size(178, 22)
        Me.YearToolStripMenuItem1.Text = "Modify Year"
        '
        'PublisherToolStripMenuItem1
        '
        Me.PublisherToolStripMenuItem1.Name = "PublisherToolStripMenuItem1"
        Me.PublisherToolStripMenuItem1.Size = New System.Drawing.Size(178, 22)
        Me.PublisherToolStripMenuItem1.Text = "Modify Publisher"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(175, 6)
        '
        'ClearEBookInfosToolStripMenuItem
        '
        Me.ClearEBookInfosToolStripMenuItem.Name = "ClearEBookInfosToolStripMenuItem"
        Me.ClearEBookInfosToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ClearEBookInfosToolStripMenuItem.Text = "Clear eBook infos"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(222, 6)
        '
        'SetRatingToolStripMenuItem
        '
        Me.SetRatingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9})
        Me.SetRatingToolStripMenuItem.Enabled = False
        Me.SetRatingToolStripMenuItem.Name = "SetRatingToolStripMenuItem"
        Me.SetRatingToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.SetRatingToolStripMenuItem.Text = "Set Rating"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem4.Text = "5"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ToolStripMenuItem5.Image = CType(resources.GetObject("ToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem5.Text = "4"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ToolStripMenuItem6.Image = CType(resources.GetObject("ToolStripMenuItem6.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem6.Text = "3"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ToolStripMenuItem7.Image = CType(resources.GetObject("ToolStripMenuItem7.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem7.Text = "2"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ToolStripMenuItem8.Image = CType(resources.GetObject("ToolStripMenuItem8.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem8.Text = "1"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ToolStripMenuItem9.Image = CType(resources.GetObject("ToolStripMenuItem9.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem9.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem9.Text = "0"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(222, 6)
        '
        'AddClipboardPictureAsCoverToolStripMenuItem
        '
        Me.AddClipboardPictureAsCoverToolStripMenuItem.Enabled = False
        Me.AddClipboardPictureAsCoverToolStripMenuItem.Image = CType(resources.GetObject("AddClipboardPictureAsCoverToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddClipboardPictureAsCoverToolStripMenuItem.Name = "AddClipboardPictureAsCoverToolStripMenuItem"
        Me.AddClipboardPictureAsCoverToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.AddClipboardPictureAsCoverToolStripMenuItem.Text = "Paste Picture as Co&ver Art"
        '
        'GenerateCoverArtToolStripMenuItem
        '
        Me.GenerateCoverArtToolStripMenuItem.Enabled = False
        Me.GenerateCoverArtToolStripMenuItem.Image = CType(resources.GetObject("GenerateCoverArtToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GenerateCoverArtToolStripMenuItem.Name = "GenerateCoverArtToolStripMenuItem"
        Me.GenerateCoverArtToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.GenerateCoverArtToolStripMenuItem.Text = "&Generate Cover Art"
        '
        'ClearCoverArtToolStripMenuItem
        '
        Me.ClearCoverArtToolStripMenuItem.Enabled = False
        Me.ClearCoverArtToolStripMenuItem.Image = CType(resources.GetObject("ClearCoverArtToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ClearCoverArtToolStripMenuItem.Name = "ClearCoverArtToolStripMenuItem"
        Me.ClearCoverArtToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ClearCoverArtToolStripMenuItem.Text = "Clear Cover Art"
        '
        'CopyCoverInClipboardToolStripMenuItem
        '
        Me.CopyCoverInClipboardToolStripMenuItem.Enabled = False
        Me.CopyCoverInClipboardToolStripMenuItem.Image = CType(resources.GetObject("CopyCoverInClipboardToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyCoverInClipboardToolStripMenuItem.Name = "CopyCoverInClipboardToolStripMenuItem"
        Me.CopyCoverInClipboardToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CopyCoverInClipboardToolStripMenuItem.Text = "&Copy Cover in Clipboard"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(222, 6)
        '
        'AddToCollectionToolStripMenuItem1
        '
        Me.AddToCollectionToolStripMenuItem1.Enabled = False
        Me.AddToCollectionToolStripMenuItem1.Image = CType(resources.GetObject("AddToCollectionToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.AddToCollectionToolStripMenuItem1.Name = "AddToCollectionToolStripMenuItem1"
        Me.AddToCollectionToolStripMenuItem1.Size = New System.Drawing.Size(225, 22)
        Me.AddToCollectionToolStripMenuItem1.Text = "&Add to Collection.."
        '
        'MoveToCollectionToolStripMenuItem
        '
        Me.MoveToCollectionToolStripMenuItem.Enabled = False
        Me.MoveToCollectionToolStripMenuItem.Image = CType(resources.GetObject("MoveToCollectionToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveToCollectionToolStripMenuItem.Name = "MoveToCollectionToolStripMenuItem"
        Me.MoveToCollectionToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.MoveToCollectionToolStripMenuItem.Text = "&Move to Collection.."
        '
        'RemoveFromCollectionToolStripMenuItem
        '
        Me.RemoveFromCollectionToolStripMenuItem.Enabled = False
        Me.RemoveFromCollectionToolStripMenuItem.Image = CType(resources.GetObject("RemoveFromCollectionToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveFromCollectionToolStripMenuItem.Name = "RemoveFromCollectionToolStripMenuItem"
        Me.RemoveFromCollectionToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.RemoveFromCollectionToolStripMenuItem.Text = "&Remove from Collection"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(222, 6)
        '
        'MoveFileToDirectoryToolStripMenuItem
        '
        Me.MoveFileToDirectoryToolStripMenuItem.Enabled = False
        Me.MoveFileToDirectoryToolStripMenuItem.Image = CType(resources.GetObject("MoveFileToDirectoryToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveFileToDirectoryToolStripMenuItem.Name = "MoveFileToDirectoryToolStripMenuItem"
        Me.MoveFileToDirectoryToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.MoveFileToDirectoryToolStripMenuItem.Text = "Move file to directory.."
        '
        'RenameFileToolStripMenuItem
        '
        Me.RenameFileToolStripMenuItem.Enabled = False
        Me.RenameFileToolStripMenuItem.Image = CType(resources.GetObject("RenameFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RenameFileToolStripMenuItem.Name = "RenameFileToolStripMenuItem"
        Me.RenameFileToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.RenameFileToolStripMenuItem.Text = "Rename file"
        '
        'ChangeFilePathToolStripMenuItem
        '
        Me.ChangeFilePathToolStripMenuItem.Enabled = False
        Me.ChangeFilePathToolStripMenuItem.Image = CType(resources.GetObject("ChangeFilePathToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ChangeFilePathToolStripMenuItem.Name = "ChangeFilePathToolStripMenuItem"
        Me.ChangeFilePathToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ChangeFilePathToolStripMenuItem.Text = "Change File path"
        '
        'RemoveFromLibraryToolStripMenuItem1
        '
        Me.RemoveFromLibraryToolStripMenuItem1.Enabled = False
        Me.RemoveFromLibraryToolStripMenuItem1.Image = CType(resources.GetObject("RemoveFromLibraryToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.RemoveFromLibraryToolStripMenuItem1.Name = "RemoveFromLibraryToolStripMenuItem1"
        Me.RemoveFromLibraryToolStripMenuItem1.Size = New System.Drawing.Size(225, 22)
        Me.RemoveFromLibraryToolStripMenuItem1.Text = "Remove from &Library"
        '
        'DeleteFileToolStripMenuItem
        '
        Me.DeleteFileToolStripMenuItem.Enabled = False
        Me.DeleteFileToolStripMenuItem.Image = CType(resources.GetObject("DeleteFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteFileToolStripMenuItem.Name = "DeleteFileToolStripMenuItem"
        Me.DeleteFileToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.DeleteFileToolStripMenuItem.Text = "Delete File"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(222, 6)
        '
        'SortAlphabeticallyToolStripMenuItem
        '
        Me.SortAlphabeticallyToolStripMenuItem.Name = "SortAlphabeticallyToolStripMenuItem"
        Me.SortAlphabeticallyToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.SortAlphabeticallyToolStripMenuItem.Text = "Sort Alphabetically (ASC)"
        '
        'SortByRatingToolStripMenuItem
        '
        Me.SortByRatingToolStripMenuItem.Name = "SortByRatingToolStripMenuItem"
        Me.SortByRatingToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.SortByRatingToolStripMenuItem.Text = "Sort Alphabetically (DESC)"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(222, 6)
        '
        'ColumnsToolStripMenuItem
        '
        Me.ColumnsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TitleToolStripMenuItem1, Me.SizeToolStripMenuItem, Me.ReadCountToolStripMenuItem, Me.LastReadToolStripMenuItem, Me.ExtensionToolStripMenuItem, Me.RatingToolStripMenuItem1, Me.FilenameToolStripMenuItem1, Me.ISBNToolStripMenuItem, Me.YearToolStripMenuItem, Me.PublisherToolStripMenuItem, Me.AuthorToolStripMenuItem})
        Me.ColumnsToolStripMenuItem.Enabled = False
        Me.ColumnsToolStripMenuItem.Name = "ColumnsToolStripMenuItem"
        Me.ColumnsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ColumnsToolStripMenuItem.Text = "Columns"
        '
        'TitleToolStripMenuItem1
        '
        Me.TitleToolStripMenuItem1.Checked = True
        Me.TitleToolStripMenuItem1.CheckOnClick = True
        Me.TitleToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TitleToolStripMenuItem1.Name = "TitleToolStripMenuItem1"
        Me.TitleToolStripMenuItem1.Size = New System.Drawing.Size(142, 22)
        Me.TitleToolStripMenuItem1.Text = "Title"
        '
        'SizeToolStripMenuItem
        '
        Me.SizeToolStripMenuItem.Checked = True
        Me.SizeToolStripMenuItem.CheckOnClick = True
        Me.SizeToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SizeToolStripMenuItem.Name = "SizeToolStripMenuItem"
        Me.SizeToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SizeToolStripMenuItem.Text = "Size"
        '
        'ReadCountToolStripMenuItem
        '
        Me.ReadCountToolStripMenuItem.Checked = True
        Me.ReadCountToolStripMenuItem.CheckOnClick = True
        Me.ReadCountToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ReadCountToolStripMenuItem.Name = "ReadCountToolStripMenuItem"
        Me.ReadCountToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ReadCountToolStripMenuItem.Text = "Read Count"
        '
        'LastReadToolStripMenuItem
        '
        Me.LastReadToolStripMenuItem.Checked = True
        Me.LastReadToolStripMenuItem.CheckOnClick = True
        Me.LastReadToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LastReadToolStripMenuItem.Name = "LastReadToolStripMenuItem"
        Me.LastReadToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.LastReadToolStripMenuItem.Text = "Last Read"
        '
        'ExtensionToolStripMenuItem
        '
        Me.ExtensionToolStripMenuItem.Checked = True
        Me.ExtensionToolStripMenuItem.CheckOnClick = True
        Me.ExtensionToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ExtensionToolStripMenuItem.Name = "ExtensionToolStripMenuItem"
        Me.ExtensionToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ExtensionToolStripMenuItem.Text = "Extension"
        '
        'RatingToolStripMenuItem1
        '
        Me.RatingToolStripMenuItem1.Checked = True
        Me.RatingToolStripMenuItem1.CheckOnClick = True
        Me.RatingToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RatingToolStripMenuItem1.Name = "RatingToolStripMenuItem1"
        Me.RatingToolStripMenuItem1.Size = New System.Drawing.Size(142, 22)
        Me.RatingToolStripMenuItem1.Text = "Rating"
        '
        'FilenameToolStripMenuItem1
        '
        Me.FilenameToolStripMenuItem1.Checked = True
        Me.FilenameToolStripMenuItem1.CheckOnClick = True
        Me.FilenameToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FilenameToolStripMenuItem1.Name = "FilenameToolStripMenuItem1"
        Me.FilenameToolStripMenuItem1.Size = New System.Drawing.Size(142, 22)
        Me.FilenameToolStripMenuItem1.Text = "Filename"
        '
        'ISBNToolStripMenuItem
        '
        Me.ISBNToolStripMenuItem.CheckOnClick = True
        Me.ISBNToolStripMenuItem.Name = "ISBNToolStripMenuItem"
        Me.ISBNToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ISBNToolStripMenuItem.Text = "ISBN"
        '
        'YearToolStripMenuItem
        '
        Me.YearToolStripMenuItem.CheckOnClick = True
        Me.YearToolStripMenuItem.Name = "YearToolStripMenuItem"
        Me.YearToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.YearToolStripMenuItem.Text = "Year"
        '
        'PublisherToolStripMenuItem
        '
        Me.PublisherToolStripMenuItem.CheckOnClick = True
        Me.PublisherToolStripMenuItem.Name = "PublisherToolStripMenuItem"
        Me.PublisherToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.PublisherToolStripMenuItem.Text = "Publisher"
        '
        'AuthorToolStripMenuItem
        '
        Me.AuthorToolStripMenuItem.CheckOnClick = True
        Me.AuthorToolStripMenuItem.Name = "AuthorToolStripMenuItem"
        Me.AuthorToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.AuthorToolStripMenuItem.Text = "Author"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton9, Me.ToolStripProgressBar1, Me.ToolStripSeparator18, Me.ToolStripButton10, Me.ToolStripButton11, Me.ToolStripSeparator8, Me.ToolStripButton12})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(470, 25)
        Me.ToolStrip2.TabIndex = 11
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton9.Text = "Check that files are still on disk "
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 22)
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton10.Text = "Update infos automatically from web"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton11.Text = "ISBN lookup on the web"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton12.Text = "Generate cover art"
        '
        'ISBNLabel
        '
        Me.ISBNLabel.AutoSize = True
        Me.ISBNLabel.Location = New System.Drawing.Point(153, 3)
        Me.ISBNLabel.Name = "ISBNLabel"
        Me.ISBNLabel.Size = New System.Drawing.Size(0, 13)
        Me.ISBNLabel.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(79, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Invisible ID"
        Me.Label8.Visible = False
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Enabled = False
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(247, 36)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(23, 23)
        Me.Button3.TabIndex = 18
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Enabled = False
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(218, 36)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(23, 23)
        Me.Button2.TabIndex = 17
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(189, 36)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(23, 23)
        Me.Button1.TabIndex = 16
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(11, 65)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(259, 67)
        Me.TextBox1.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(276, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 15)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "LAST READ = "
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.PictureBoxStar5)
        Me.Panel1.Controls.Add(Me.PictureBoxStar4)
        Me.Panel1.Controls.Add(Me.PictureBoxStar2)
        Me.Panel1.Controls.Add(Me.PictureBoxStar3)
        Me.Panel1.Controls.Add(Me.PictureBoxStar1)
        Me.Panel1.Location = New System.Drawing.Point(323, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(144, 58)
        Me.Panel1.TabIndex = 14
        '
        'PictureBoxStar5
        '
        Me.PictureBoxStar5.Location = New System.Drawing.Point(106, 17)
        Me.PictureBoxStar5.Name = "PictureBoxStar5"
        Me.PictureBoxStar5.Size = New System.Drawing.Size(22, 22)
        Me.PictureBoxStar5.TabIndex = 18
        Me.PictureBoxStar5.TabStop = False
        '
        'PictureBoxStar4
        '
        Me.PictureBoxStar4.Location = New System.Drawing.Point(84, 17)
        Me.PictureBoxStar4.Name = "PictureBoxStar4"
        Me.PictureBoxStar4.Size = New System.Drawing.Size(22, 22)
        Me.PictureBoxStar4.TabIndex = 17
        Me.PictureBoxStar4.TabStop = False
        '
        'PictureBoxStar2
        '
        Me.PictureBoxStar2.Location = New System.Drawing.Point(40, 17)
        Me.PictureBoxStar2.Name = "PictureBoxStar2"
        Me.PictureBoxStar2.Size = New System.Drawing.Size(22, 22)
        Me.PictureBoxStar2.TabIndex = 16
        Me.PictureBoxStar2.TabStop = False
        '
        'PictureBoxStar3
        '
        Me.PictureBoxStar3.Location = New System.Drawing.Point(62, 17)
        Me.PictureBoxStar3.Name = "PictureBoxStar3"
        Me.PictureBoxStar3.Size = New System.Drawing.Size(22, 22)
        Me.PictureBoxStar3.TabIndex = 15
        Me.PictureBoxStar3.TabStop = False
        '
        'PictureBoxStar1
        '
        Me.PictureBoxStar1.Location = New System.Drawing.Point(18, 17)
        Me.PictureBoxStar1.Name = "PictureBoxStar1"
        Me.PictureBoxStar1.Size = New System.Drawing.Size(22, 22)
        Me.PictureBoxStar1.TabIndex = 14
        Me.PictureBoxStar1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Location = New System.Drawing.Point(11, 27)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(276, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 15)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "READ = "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.Location = New System.Drawing.Point(2, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Description"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(276, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "SIZE = "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(58, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "NAME = "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(58, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "PATH = "
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage2.Controls.Add(Me.CBZControl)
        Me.TabPage2.Controls.Add(Me.WebBrowser1)
        Me.TabPage2.ImageKey = "preview.ico"
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(470, 335)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Internal Viewer"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CBZControl
        '
        Me.CBZControl.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.CBZControl.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripLabel3, Me.ToolStripButton7, Me.ToolStripButton8, Me.CBZComboBox, Me.ToolStripSeparator3, Me.ToolStripLabel4})
        Me.CBZControl.Location = New System.Drawing.Point(3, 3)
        Me.CBZControl.Name = "CBZControl"
        Me.CBZControl.Size = New System.Drawing.Size(462, 25)
        Me.CBZControl.TabIndex = 14
        Me.CBZControl.Visible = False
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(27, 22)
        Me.ToolStripButton5.Text = "<<"
        Me.ToolStripButton5.ToolTipText = "Goto First Page"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton6.Text = "<"
        Me.ToolStripButton6.ToolTipText = "Previous Page"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(50, 22)
        Me.ToolStripLabel3.Text = "Page 1/1"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton7.Text = ">"
        Me.ToolStripButton7.ToolTipText = "Next Page"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(27, 22)
        Me.ToolStripButton8.Text = ">>"
        Me.ToolStripButton8.ToolTipText = "Goto Last Page"
        '
        'CBZComboBox
        '
        Me.CBZComboBox.AutoSize = False
        Me.CBZComboBox.Name = "CBZComboBox"
        Me.CBZComboBox.Size = New System.Drawing.Size(121, 21)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripLabel4.Text = "File"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(462, 327)
        Me.WebBrowser1.TabIndex = 1
        '
        'ContextMenuCollections
        '
        Me.ContextMenuCollections.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.ContextMenuCollections.Name = "ContextMenuStrip1"
        Me.ContextMenuCollections.Size = New System.Drawing.Size(178, 26)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItem1.Text = "&Add New Collection"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(629, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCollectionToolStripMenuItem, Me.OpenDatabasemdbToolStripMenuItem, Me.CollectionSaveAsToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewCollectionToolStripMenuItem
        '
        Me.NewCollectionToolStripMenuItem.Image = CType(resources.GetObject("NewCollectionToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewCollectionToolStripMenuItem.Name = "NewCollectionToolStripMenuItem"
        Me.NewCollectionToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.NewCollectionToolStripMenuItem.Text = "&New Collection"
        '
        'OpenDatabasemdbToolStripMenuItem
        '
        Me.OpenDatabasemdbToolStripMenuItem.Image = CType(resources.GetObject("OpenDatabasemdbToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenDatabasemdbToolStripMenuItem.Name = "OpenDatabasemdbToolStripMenuItem"
        Me.OpenDatabasemdbToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.OpenDatabasemdbToolStripMenuItem.Text = "&Open Collection"
        '
        'CollectionSaveAsToolStripMenuItem
        '
        Me.CollectionSaveAsToolStripMenuItem.Image = CType(resources.GetObject("CollectionSaveAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CollectionSaveAsToolStripMenuItem.Name = "CollectionSaveAsToolStripMenuItem"
        Me.CollectionSaveAsToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.CollectionSaveAsToolStripMenuItem.Text = "&Save Collection As ..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(185, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ThumbnailsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'ThumbnailsToolStripMenuItem
        '
        Me.ThumbnailsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SmallToolStripMenuItem, Me.MediumToolStripMenuItem, Me.BigToolStripMenuItem, Me.HugeToolStripMenuItem})
        Me.ThumbnailsToolStripMenuItem.Name = "ThumbnailsToolStripMenuItem"
        Me.ThumbnailsToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.ThumbnailsToolStripMenuItem.Text = "Thumbnails"
        '
        'SmallToolStripMenuItem
        '
        Me.SmallToolStripMenuItem.Checked = True
        Me.SmallToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SmallToolStripMenuItem.Name = "SmallToolStripMenuItem"
        Me.SmallToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.SmallToolStripMenuItem.Text = "Small"
        '
        'MediumToolStripMenuItem
        '
        Me.MediumToolStripMenuItem.Name = "MediumToolStripMenuItem"
        Me.MediumToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.MediumToolStripMenuItem.Text = "Medium"
        '
        'BigToolStripMenuItem
        '
        Me.BigToolStripMenuItem.Name = "BigToolStripMenuItem"
        Me.BigToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.BigToolStripMenuItem.Text = "Big"
        '
        'HugeToolStripMenuItem
        '
        Me.HugeToolStripMenuItem.Name = "HugeToolStripMenuItem"
        Me.HugeToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.HugeToolStripMenuItem.Text = "Huge"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateLibraryToolStripMenuItem, Me.ToolStripSeparator5, Me.CompressDBToolStripMenuItem, Me.ToolStripSeparator6, Me.PreferencesToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'UpdateLibraryToolStripMenuItem
        '
        Me.UpdateLibraryToolStripMenuItem.Image = CType(resources.GetObject("UpdateLibraryToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UpdateLibraryToolStripMenuItem.Name = "UpdateLibraryToolStripMenuItem"
        Me.UpdateLibraryToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.UpdateLibraryToolStripMenuItem.Text = "&Scan for new files"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(178, 6)
        '
        'CompressDBToolStripMenuItem
        '
        Me.CompressDBToolStripMenuItem.Image = CType(resources.GetObject("CompressDBToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CompressDBToolStripMenuItem.Name = "CompressDBToolStripMenuItem"
        Me.CompressDBToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.CompressDBToolStripMenuItem.Text = "&Compress Database"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(178, 6)
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Image = CType(resources.GetObject("PreferencesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.PreferencesToolStripMenuItem.Text = "&Preferences.."
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckForUpdateToolStripMenuItem, Me.ToolStripSeparator7, Me.FAQToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'CheckForUpdateToolStripMenuItem
        '
        Me.CheckForUpdateToolStripMenuItem.Name = "CheckForUpdateToolStripMenuItem"
        Me.CheckForUpdateToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.CheckForUpdateToolStripMenuItem.Text = "Check for &Update"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(166, 6)
        '
        'FAQToolStripMenuItem
        '
        Me.FAQToolStripMenuItem.Image = CType(resources.GetObject("FAQToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FAQToolStripMenuItem.Name = "FAQToolStripMenuItem"
        Me.FAQToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.FAQToolStripMenuItem.Text = "User &Guide"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'ContextMenuSortColl
        '
        Me.ContextMenuSortColl.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sort_Alphabetically, Me.Sort_AlphabeticallyInversed, Me.Sort_Newly_Created, Me.Sort_by_First_Created, Me.ToolStripSeparator1, Me.AddSubCollectionToolStripMenuItem, Me.Rename_Collection, Me.RemoveCollection})
        Me.ContextMenuSortColl.Name = "ContextMenuStrip1"
        Me.ContextMenuSortColl.Size = New System.Drawing.Size(221, 164)
        '
        'Sort_Alphabetically
        '
        Me.Sort_Alphabetically.Image = CType(resources.GetObject("Sort_Alphabetically.Image"), System.Drawing.Image)
        Me.Sort_Alphabetically.Name = "Sort_Alphabetically"
        Me.Sort_Alphabetically.Size = New System.Drawing.Size(220, 22)
        Me.Sort_Alphabetically.Text = "Sort Alphabetically"
        '
        'Sort_AlphabeticallyInversed
        '
        Me.Sort_AlphabeticallyInversed.Image = CType(resources.GetObject("Sort_AlphabeticallyInversed.Image"), System.Drawing.Image)
        Me.Sort_AlphabeticallyInversed.Name = "Sort_AlphabeticallyInversed"
        Me.Sort_AlphabeticallyInversed.Size = New System.Drawing.Size(220, 22)
        Me.Sort_AlphabeticallyInversed.Text = "Sort Alphabetically Inversed"
        '
        'Sort_Newly_Created
        '
        Me.Sort_Newly_Created.Image = CType(resources.GetObject("Sort_Newly_Created.Image"), System.Drawing.Image)
        Me.Sort_Newly_Created.Name = "Sort_Newly_Created"
        Me.Sort_Newly_Created.Size = New System.Drawing.Size(220, 22)
        Me.Sort_Newly_Created.Text = "Sort by Newly Created"
        '
        'Sort_by_First_Created
        '
        Me.Sort_by_First_Created.Image = CType(resources.GetObject("Sort_by_First_Created.Image"), System.Drawing.Image)
        Me.Sort_by_First_Created.Name = "Sort_by_First_Created"
        Me.Sort_by_First_Created.Size = New System.Drawing.Size(220, 22)
        Me.Sort_by_First_Created.Text = "Sort by First Created"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(217, 6)
        '
        'AddSubCollectionToolStripMenuItem
        '
        Me.AddSubCollectionToolStripMenuItem.Image = CType(resources.GetObject("AddSubCollectionToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddSubCollectionToolStripMenuItem.Name = "AddSubCollectionToolStripMenuItem"
        Me.AddSubCollectionToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.AddSubCollectionToolStripMenuItem.Text = "&Add SubCollection"
        '
        'Rename_Collection
        '
        Me.Rename_Collection.Image = CType(resources.GetObject("Rename_Collection.Image"), System.Drawing.Image)
        Me.Rename_Collection.Name = "Rename_Collection"
        Me.Rename_Collection.Size = New System.Drawing.Size(220, 22)
        Me.Rename_Collection.Text = "&Rename Collection"
        '
        'RemoveCollection
        '
        Me.RemoveCollection.Image = CType(resources.GetObject("RemoveCollection.Image"), System.Drawing.Image)
        Me.RemoveCollection.Name = "RemoveCollection"
        Me.RemoveCollection.Size = New System.Drawing.Size(220, 22)
        Me.RemoveCollection.Text = "Remove Collection"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Black
        Me.ToolStrip1.BackgroundImage = CType(resources.GetObject("ToolStrip1.BackgroundImage"), System.Drawing.Image)
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripSeparator9, Me.ToolStripButton3, Me.ToolStripSeparator15, Me.ToolStripButton2, Me.ToolStripSeparator11, Me.ToolStripLabel1, Me.ToolStripButton4, Me.ToolStripTextBox1, Me.ToolStripComboBox1, Me.ToolStripComboBox2, Me.ToolStripLabel2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(629, 25)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "Library"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStripButton1.ToolTipText = "Show/Hide Collection Tree"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.ForeColor = System.Drawing.Color.White
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.White
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripLabel1.Text = "Library"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        Me.ToolStripButton4.ToolTipText = "Find book"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 25)
        ' Mono gives a ToolStripTextBox its preferred width, 0, unless its box has a minimum.
        Me.ToolStripTextBox1.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ToolStripTextBox1.ToolTipText = "Enter text to be searched for ..."
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripComboBox1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"Contains", "Equals"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(75, 25)
        Me.ToolStripComboBox1.Text = "Contains"
        '
        'ToolStripComboBox2
        '
        Me.ToolStripComboBox2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripComboBox2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ToolStripComboBox2.Items.AddRange(New Object() {"Title", "Filename", "ISBN", "Author", "Publisher", "Rating", "Year", "Description"})
        Me.ToolStripComboBox2.Name = "ToolStripComboBox2"
        Me.ToolStripComboBox2.Size = New System.Drawing.Size(75, 25)
        Me.ToolStripComboBox2.Text = "Title"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.White
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(47, 22)
        Me.ToolStripLabel2.Text = "Search :"
        '
        'ImageListCBZBox
        '
        Me.ImageListCBZBox.ImageStream = CType(resources.GetObject("ImageListCBZBox.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCBZBox.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCBZBox.Images.SetKeyName(0, "arrow-left.png")
        Me.ImageListCBZBox.Images.SetKeyName(1, "arrow-right.png")
        Me.ImageListCBZBox.Images.SetKeyName(2, "ArrowColDown.ico")
        Me.ImageListCBZBox.Images.SetKeyName(3, "ArrowColUp.ico")
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 411)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        Me.SplitContainer4.ResumeLayout(False)
        Me.BookMenuStrip.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBoxStar5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxStar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxStar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxStar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxStar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.CBZControl.ResumeLayout(False)
        Me.CBZControl.PerformLayout()
        Me.ContextMenuCollections.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuSortColl.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
