Imports System.IO
Imports ICSharpCode
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form




    Private Shared BgTiled As String = "YES"

    Public Sub DBReload(ByVal FilePath As String)

        DRAGGING = False
        ' -3 marks "no node selected" until the tree is refilled below.
        ActualNodeSelected = -3
        NodeBeforeDrag = Nothing
        RightNodeClicked = Nothing


        DBFile = IO.Path.GetFullPath(FilePath)
        myConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBFile

        ' The warning fires above 1900000 in the units GetFileSize returns. Loading carries on
        ' after the message.
        If GetFileSize(DBFile) > 1900000 Then
            MsgBox("WARNING ! Your database is more than 1.9Gb." & vbCrLf & "You have reached eLIB limits. Please create a new DB if you plan to add ebooks or use the ""Tools > Compress Database option""." & vbCrLf & vbCrLf & "This can result in a corruption of your data, YOU HAVE BEEN WARNED !", MsgBoxStyle.Critical, "WARNING")
        End If

        ' Old covers are cleared before the thumbnail size is reapplied and the list is refilled.
        ImageList2.Images.Clear()
        CleanLabels()
        If SmallToolStripMenuItem.Checked Then
            SetImageListSIZE("SMALL")
        ElseIf MediumToolStripMenuItem.Checked Then
            SetImageListSIZE("MEDIUM")
        ElseIf BigToolStripMenuItem.Checked Then
            SetImageListSIZE("BIG")
        ElseIf HugeToolStripMenuItem.Checked Then
            SetImageListSIZE("HUGE")

        Else
            SetImageListSIZE("SMALL")
        End If

        ListView1.Clear()
        ListView1.Refresh()
        FillTreeviewWithCollections()

        ' Needs at least one root node, or Nodes(0) throws. Tag is converted implicitly to
        ' Integer.
        ActualNodeSelected = TreeView1.Nodes(0).Tag
    End Sub


    ''''' Check  IsInputCancelled for Pressed Cancel.
    ''' <summary>
    ''' Check if Button Cacel is pressed a InputBox windows
    ''' </summary>
    ''' <param name="inputStr">inputStr = InputBox("")</param>
    Public Function IsInputCancelled(ByVal inputStr As String) As Boolean
        ' Returns True only when inputStr is the very same string object as the "" literal below.
        ' An empty string built elsewhere sits at another address and gives False, so an empty
        ' answer and a cancel can be told apart.
        Dim handleInput As GCHandle = GCHandle.Alloc(inputStr, GCHandleType.Pinned)
        Dim ptrInput As IntPtr = handleInput.AddrOfPinnedObject()
        Dim handleCancel As GCHandle = GCHandle.Alloc("", GCHandleType.Pinned)
        Dim ptrCancel As IntPtr = handleCancel.AddrOfPinnedObject()
        ' Both addresses are already captured, so freeing the handles before the compare does not
        ' change the result.
        handleInput.Free()
        handleCancel.Free()

        Return ptrInput = ptrCancel
    End Function

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        Me.Hide()
        Pict1BG = PictureBox1.BackgroundImage
        ' While the splash is shown the main form is disabled. Nothing in this method enables it
        ' again.
        If ReadSplashValue() Then
            Dim mySplash As New SplashScreen1
            ' Disabled once shown: under Mono a form that is still disabled when its Load ends takes
            ' no mouse click after it is enabled again.
            AddHandler Shown, Sub() Enabled = False
            mySplash.Show(Me)
        End If
        ReadThumbValues()
        CustomBG = ReadBG()
        BgTiled = ReadBGTiled()
        ColorFont = ReadColorFont()
        LoadGUI()
        gPATH1 = ReadPathsValues("1")
        gPATH2 = ReadPathsValues("2")
        gPATH3 = ReadPathsValues("3")
        gPATH4 = ReadPathsValues("4")
        gPATH5 = ReadPathsValues("5")

        Dim RegKeyx As String = ""
        ' Database choice order: the last file from the registry, then any existing command-line
        ' file. The last existing argument wins.
        LastFile = ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "LastFile", RegKeyx)
        Dim attr As FileAttributes
        If LastFile <> "" Then
            ' A relative LastFile is resolved against the current directory.
            If File.Exists(IO.Path.GetFullPath(LastFile)) Then
                attr = File.GetAttributes(LastFile)
                DBFile = IO.Path.GetFullPath(LastFile)
                myConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBFile
            End If
        End If
        Dim FN As String
        For Each FN In My.Application.CommandLineArgs
            If FN <> "" Then
                If File.Exists(FN) Then
                    DBFile = IO.Path.GetFullPath(FN)
                    myConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBFile
                End If
            End If

        Next


        'Try to fill library with collections
        FillTreeviewWithCollections()

        If File.Exists(DBFile) Then
            If GetFileSize(DBFile) > 1900000 Then
                MsgBox("WARNING ! Your database is more than 1.9Gb." & vbCrLf & "You have reached eLIB limits. Please create a new DB if you plan to add ebooks or use the ""Tools > Compress Database option""." & vbCrLf & vbCrLf & "This can result in a corruption of your data, YOU HAVE BEEN WARNED !", MsgBoxStyle.Critical, "WARNING")
            End If
        End If

        Call LoadToolTip()
        Focus()
        Cursor = Cursors.Default
        FormIsLoaded = True
        KeyPreview = True
        ' The form is already being shown here: a second Show() from within Load waits forever for
        ' a map event under Mono's X11 driver, so it is left out.

        ' Must run before the FirstRun test below, which nothing else in this file sets.
        ReadRegValues()

        If FirstRun Then
            ShowHelp()
            ' On first run the help, the version prompt and the scan prompt appear in this order,
            ' after the form is shown.
            If MsgBox("Check for new versions at startup ?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1) = MsgBoxResult.Yes Then
                vCheckVersion = "YES"
                WriteCheckVersion(True)
                GetVersion()
            Else
                WriteCheckVersion(False)
                vCheckVersion = "NO"
            End If
            If MsgBox("This seems to be your first execution, do you want to perform a scan?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "First time") = MsgBoxResult.Yes Then

                Dim FormNewLibrary As New FrmUpdateLibrary
                ' Disabled once shown, as above.
                AddHandler Shown, Sub() Enabled = False
                FormNewLibrary.Show(Me)
            End If
        Else
            Call ReadCheckVersion()
            If vCheckVersion = "YES" Then
                GetVersion()
            ElseIf vCheckVersion = "NO" Then
                'Nothing
            Else
                WriteCheckVersion(True)
            End If
        End If

        ToolStripButton12.Image = GenerateCoverArtToolStripMenuItem.Image
    End Sub

    Private Sub LoadGUI()

        With Me
            .Text = Application.ProductName
            .StartPosition = FormStartPosition.CenterScreen
            .WindowState = FormWindowState.Maximized
        End With

        ' Needs at least two tab pages.
        TabControl1.TabPages(1).Controls.Add(CBZBox)
        With CBZBox
            ' The Dock set next takes over the layout.
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right ' This makes header control resize along with form
            .Dock = DockStyle.Fill
            .SizeMode = PictureBoxSizeMode.Zoom
            ' Mono starts loading a new ImageLocation on its own unless told to wait for it, and a
            ' page turned before that load ends throws.
            .WaitOnLoad = True
            .SendToBack()
            .Visible = False
        End With

    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Call Me.Close()
    End Sub


    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If ListView1.View = View.Details Then
            ' Only the details view has columns to fit.
            Call ResizeListviewColumns()

        End If
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Restores the saved splitter position before WriteRegValues stores the settings.
        SplitContainer1.SplitterDistance = SplitDist2 'used to be in Me.closing but was called before!

        'Write Settings
        WriteRegValues()

        ' Controls are disposed before the temp folder is deleted. The loop goes over a copy,
        ' since each disposed control leaves Me.Controls.
        For Each ctl As Control In Me.Controls.Cast(Of Control)().ToArray() 'Disposes PictureboxContainer
            ctl.Dispose()

        Next

        ' A failed delete is ignored, so closing never stops here.
        Try
            If IO.Directory.Exists(UsrTmpDir) Then
                IO.Directory.Delete(UsrTmpDir, True)
            End If
        Catch ex As Exception
            'Hoops
        End Try


    End Sub
    Private Sub LoadToolTip()
        'Setup ToolTip
        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 1000
        toolTip1.ReshowDelay = 500
        toolTip1.ShowAlways = True

        ' Set up the ToolTip text for the Button and Checkbox.
        toolTip1.SetToolTip(Button1, "Edit description")
        toolTip1.SetToolTip(Button2, "Save changes")
        toolTip1.SetToolTip(Button3, "Cancel changes")


    End Sub


End Class
