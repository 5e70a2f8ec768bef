' Runs the book details pane and the nearby toolbar and menu handlers of the main form. The
' toolbar buttons step through thumbnail sizes and switch between thumbnail and detail listing.
' The query is chosen from the negative virtual-node ids held in ActualNodeSelected, or from the
' selected tree node's Tag. Both UpdateLabels overloads fill the pane from a book row, either
' looked up by id or handed in, and record the shown rating in CurrentStar. The star picture boxes
' preview a rating on hover, Panel1_MouseLeave restores CurrentStar, and star clicks write a
' rating for the book whose path is parsed back out of Label1. The remaining menu items disable
' this form before showing an owned child form, compress the database, or open help in the browser
' tab.
Imports System.IO
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports ThumbExtract


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Images (Select Size)"
    ''' <summary>
    ''' Moves the thumbnail size one step per click based on which size menu item is checked: SMALL
    ''' goes to MEDIUM, then BIG, then HUGE, then back to SMALL. If none of the four items is
    ''' checked, nothing changes.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        If SmallToolStripMenuItem.Checked Then
            SetImageListSIZE("MEDIUM")
        ElseIf MediumToolStripMenuItem.Checked Then
            SetImageListSIZE("BIG")
        ElseIf BigToolStripMenuItem.Checked Then
            SetImageListSIZE("HUGE")
        ElseIf HugeToolStripMenuItem.Checked Then
            SetImageListSIZE("SMALL")
        End If

    End Sub
#End Region

#Region "Toggle between images and list view"
    'Toggle between images and list view
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        ' THUMBMODE is flipped at the start of each branch, and the list is then rebuilt for the
        ' new mode. ActualNodeSelected is compared as a string against the fixed virtual-node ids.
        If Not THUMBMODE Then

            THUMBMODE = True
            ' The virtual collections node (-2) only retitles the tab and empties ListView1. No
            ' books are loaded in either mode.
            If ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-2" Then 'VIRTUAL COLLECTIONS
                TabControl1.TabPages(0).Text = "My Collections"
                ListView1.Items.Clear()
                SetListviewMode(Form1.MODETYPE.NONE, False)
            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-1" Then 'NEW BOOKS
                ' For new books (-1), the method returns after THUMBMODE has already become True.
                ' The list and the tab text are left exactly as they were.
                Return

            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-3" Then
                TabControl1.TabPages(0).Text = "Search Results"
                SetListviewMode(Form1.MODETYPE.NONE, False)
                ' Search results (-3) reuse the query kept in SQ from the last search. Index 0 is
                ' passed in place of a category id.
                LoadBooksTHUMB(0, SQ)

            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-5" Then 'MOST READ
                TabControl1.TabPages(0).Text = "Most Read"
                SetListviewMode(Form1.MODETYPE.NONE, False)
                ' Most Read lists at most 20 active books, highest ReadCount first.
                LoadBooksTHUMB(0, "SELECT TOP 20 Book.* FROM Book where Active=True ORDER BY [ReadCount] DESC")
            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-6" Then 'TOP RATED
                TabControl1.TabPages(0).Text = "Top Rated"
                SetListviewMode(Form1.MODETYPE.NONE, False)
                ' Top Rated has no TOP limit, so every active book with Rating=5 is listed.
                LoadBooksTHUMB(0, "SELECT Book.* FROM Book where Active=True and Rating=5")
            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-7" Then 'BIGGEST
                TabControl1.TabPages(0).Text = "Biggest Size"
                SetListviewMode(Form1.MODETYPE.NONE, False)
                ' Biggest Size lists at most 20 active books, ordered by the Size column
                ' descending.
                LoadBooksTHUMB(0, "SELECT TOP 20 Book.* FROM Book where Active=True ORDER BY [Size] DESC")
            Else
                SetListviewMode(Form1.MODETYPE.NONE, False)
                ' Any other node is a real category, and its id comes from the selected TreeView
                ' node's Tag. That Tag must be convertible by CInt.
                LoadBooksTHUMB(CInt(TreeView1.SelectedNode.Tag), "")
            End If
        Else

            ' Detail mode mirrors the thumbnail branch with the same node ids and the same SQL. It
            ' fills the list through GetSearchResultsDetails or LoadBooksDetail instead of
            ' LoadBooksTHUMB.
            THUMBMODE = False
            If ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-2" Then 'VIRTUAL COLLECTIONS
                TabControl1.TabPages(0).Text = "My Collections"
                ListView1.Items.Clear()
                SetListviewMode(Form1.MODETYPE.NONE, False)
            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-1" Then
                ' In detail mode, new books (-1) only sets the tab title and does not reload the
                ' list.
                TabControl1.TabPages(0).Text = "New Books"
            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-3" Then
                TabControl1.TabPages(0).Text = "Search Results"
                SetListviewMode(Form1.MODETYPE.NONE, False)
                GetSearchResultsDetails(SQ, False)
            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-5" Then 'MOST READ
                TabControl1.TabPages(0).Text = "Most Read"
                SetListviewMode(Form1.MODETYPE.NONE, False)
                GetSearchResultsDetails("SELECT TOP 20 Book.* FROM Book where Active=True ORDER BY [ReadCount] DESC", False)
            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-6" Then 'TOP RATED
                TabControl1.TabPages(0).Text = "Top Rated"
                SetListviewMode(Form1.MODETYPE.NONE, False)
                GetSearchResultsDetails("SELECT Book.* FROM Book where Active=True and Rating=5", False)
            ElseIf ActualNodeSelected.ToString(CultureInfo.CurrentCulture) = "-7" Then 'BIGGEST
                TabControl1.TabPages(0).Text = "Biggest Size"
                SetListviewMode(Form1.MODETYPE.NONE, False)
                GetSearchResultsDetails("SELECT TOP 20 Book.* FROM Book where Active=True ORDER BY [Size] DESC", False)
            Else
                SetListviewMode(Form1.MODETYPE.NONE, False)
                LoadBooksDetail(CInt(TreeView1.SelectedNode.Tag))
            End If
        End If
    End Sub
#End Region

#Region "Update labels"
    ''' <summary>
    ''' Looks the row up with GetBookRowbyID. If that throws, the pane is cleared and row stays
    ''' Nothing. Every later block then fails inside its own Try and writes its fallback text.
    ''' Because each field has its own Try, one missing or bad column does not stop the others from
    ''' filling.
    ''' </summary>
    Public Sub UpdateLabels(ByVal ListviewID As Integer)

        Dim row As DataRow = Nothing

        Try
            row = GetBookRowbyID(ListviewID)
        Catch ex As Exception
            CleanLabels()
        End Try

        ' Label8 is set even when the lookup failed. The star click handlers treat a non-empty
        ' Label8 as a sign that a book is shown.
        Label8.Text = ListviewID.ToString
        Try
            Label1.Text = "PATH = " & row("Filename").ToString
        Catch ex As Exception
            Label1.Text = "PATH = "
        End Try
        Try
            Label2.Text = "NAME = " & row("Title").ToString
        Catch ex As Exception
            Label2.Text = ""
        End Try
        Try
            ' The size scales by powers of 1000 and picks a unit suffix. For example, 2500000 is
            ' above 1000000 but not above 1000000000, so it becomes 2500000 / 1000000 = 2.5 with "
            ' GB". The / operator gives a Double, so fractions are kept. A DBNull or out-of-range
            ' Size makes CInt throw, which leaves "SIZE = ".
            Dim intSize As Integer = CInt(row("Size"))

            If intSize > 1000 Then
                If intSize > 1000000 Then
                    If intSize > 1000000000 Then
                        Label3.Text = "SIZE = " & (intSize / 1000000000).ToString(CultureInfo.CurrentCulture) & " TB"
                    Else
                        Label3.Text = "SIZE = " & (intSize / 1000000).ToString(CultureInfo.CurrentCulture) & " GB"
                    End If
                Else
                    Label3.Text = "SIZE = " & (intSize / 1000).ToString(CultureInfo.CurrentCulture) & " MB"
                End If
            Else
                Label3.Text = "SIZE = " & CStr(intSize) & " KB"
            End If
        Catch ex As Exception
            Label3.Text = "SIZE = "
        End Try
        Try
            Label5.Text = "READ = " & row("ReadCount").ToString & " Times"
        Catch ex As Exception
            Label5.Text = ""
        End Try
        Try
            Label6.Text = "LAST READ = " & row("LastRead").ToString
        Catch ex As Exception
            Label6.Text = ""
        End Try
        Dim ext As String
        Try
            ' The icon key is the last three characters of Label1's text, upper-cased. For
            ' example, "PATH = C:\books\a.pdf" gives "PDF", which is looked up in ImageListEXT.
            ' Any exception, including text shorter than three characters, clears the icon.
            ext = Label1.Text.Substring(Label1.Text.Length - 3, 3).ToUpper(CultureInfo.CurrentCulture)

            Select Case ext
                Case ""

                    PictureBox2.Image = Nothing

                Case Else

                    PictureBox2.Image = ImageListEXT.Images.Item(ext)
            End Select
        Catch ex As Exception
            PictureBox2.Image = Nothing
        End Try
        Try
            ' If the Blurb column can't be read, the text box falls back to "No description".
            TextBox1.Text = row("Blurb").ToString
        Catch ex As Exception
            TextBox1.Text = "No description"
        End Try

        ' Image 0 is a filled star and image 1 an empty one. Rating N fills the first N stars, and
        ' values outside 0 to 5 show all stars empty, as does a missing row (-1).
        Dim Rating As Integer = -1
        ' Rating keeps -1 when the row is Nothing or the value can't be converted, which selects
        ' the all-empty case below.
        Try
            Rating = CInt(row("Rating"))
        Catch ex As Exception
        End Try
        Select Case Rating
            Case 0
                PictureBoxStar1.Image = ImageListStar.Images.Item(1)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 1
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 2
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 3
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 4
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(0)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 5
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(0)
                PictureBoxStar5.Image = ImageListStar.Images.Item(0)
            Case Else
                PictureBoxStar1.Image = ImageListStar.Images.Item(1)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
        End Select
        ' CurrentStar stores the rating that is shown. Panel1_MouseLeave redraws the stars from it
        ' after a hover preview.
        CurrentStar = Rating

        Try
            If row("ISBN").ToString <> "" Or row("ISBN").ToString <> vbNullString Then
                ISBNLabel.Text = "ISBN : " & row("ISBN").ToString
            Else
                ISBNLabel.Text = ""
            End If
        Catch ex As Exception
            ' A missing row or ISBN column leaves the ISBN label empty.
            ISBNLabel.Text = ""
        End Try

    End Sub

    'THUMBNAIL UPDATING
    Public Sub UpdateLabels(ByVal BookListViewID As Integer, ByVal BookRow As DataRow)

        ' This overload is used when the caller already holds the DataRow, so no database lookup
        ' happens here. BookListViewID is only written into Label8.
        Try
            Label1.Text = "PATH = " & BookRow("Filename").ToString
        Catch ex As Exception
            Label1.Text = "PATH = "
        End Try
        Try
            Label2.Text = "NAME = " & BookRow("Title").ToString
        Catch ex As Exception
            Label2.Text = ""
        End Try
        Label8.Text = BookListViewID.ToString
        Try

            ' This uses the same size scaling as the id overload. For example, 800 is not above
            ' 1000 and prints as "800 KB".
            Dim intSize As Integer = CInt(BookRow("Size"))

            If intSize > 1000 Then
                If intSize > 1000000 Then
                    If intSize > 1000000000 Then
                        Label3.Text = "SIZE = " & (intSize / 1000000000).ToString(CultureInfo.CurrentCulture) & " TB"
                    Else
                        Label3.Text = "SIZE = " & (intSize / 1000000).ToString(CultureInfo.CurrentCulture) & " GB"
                    End If
                Else
                    Label3.Text = "SIZE = " & (intSize / 1000).ToString(CultureInfo.CurrentCulture) & " MB"
                End If
            Else
                Label3.Text = "SIZE = " & CStr(intSize) & " KB"
            End If
        Catch ex As Exception
            Label3.Text = "SIZE = "
        End Try
        Try
            Label5.Text = "READ = " & BookRow("ReadCount").ToString & " Times"
        Catch ex As Exception
            Label5.Text = ""
        End Try
        Try
            Label6.Text = "LAST READ = " & BookRow("LastRead").ToString
        Catch ex As Exception
            Label6.Text = ""
        End Try
        Dim ext As String
        Dim ExtDot As Integer

        Try

            ExtDot = Label1.Text.LastIndexOf(".")
            ' Unlike the id overload, the icon key here is the three characters after the last
            ' dot. For example, "PATH = C:\comics\x.cbz" gives "CBZ". Fewer than three characters
            ' after the dot makes Substring throw, which clears the icon.
            ext = Label1.Text.Substring(ExtDot + 1, 3).ToUpper(CultureInfo.CurrentCulture)

            Select Case ext
                Case ""
                    PictureBox2.Image = Nothing
                Case Else
                    PictureBox2.Image = ImageListEXT.Images.Item(ext)

            End Select

        Catch ex As Exception
            PictureBox2.Image = Nothing
        End Try
        Try
            TextBox1.Text = BookRow("Blurb").ToString
        Catch ex As Exception
            TextBox1.Text = "No description"
        End Try

        ' Rating is converted outside any Try, so this overload needs a numeric Rating in the row.
        ' A DBNull or missing column makes CInt throw to the caller. The star mapping is the same
        ' as in the id overload.
        Select Case CInt(BookRow("Rating"))
            Case 0
                PictureBoxStar1.Image = ImageListStar.Images.Item(1)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 1
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 2
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 3
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 4
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(0)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 5
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(0)
                PictureBoxStar5.Image = ImageListStar.Images.Item(0)
            Case Else
                PictureBoxStar1.Image = ImageListStar.Images.Item(1)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
        End Select
        ' Rating is converted again to keep CurrentStar in step with the stars just drawn.
        CurrentStar = CInt(BookRow("Rating"))
        Try
            If BookRow("ISBN").ToString <> "" Or BookRow("ISBN").ToString <> vbNullString Then
                ISBNLabel.Text = "ISBN : " & BookRow("ISBN").ToString
            Else
                ISBNLabel.Text = ""
            End If
        Catch ex As Exception
            ISBNLabel.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Resets the pane to its empty state. The labels go back to bare captions, the cover image is
    ''' removed in favour of the Pict1BG background, the extension icon is cleared and all five
    ''' stars are drawn empty. Clearing Label8 makes the star click handlers do nothing until a book
    ''' is shown again.
    ''' </summary>
    Public Sub CleanLabels()

        ISBNLabel.Text = ""
        Label1.Text = "PATH ="
        Label2.Text = "NAME ="
        Label3.Text = "SIZE ="
        Label5.Text = "READ ="
        Label6.Text = "LAST READ ="
        Label8.Text = ""
        TextBox1.Text = ""
        PictureBox1.Image = Nothing
        PictureBox1.BackgroundImage = Pict1BG
        PictureBox2.Image = Nothing
        PictureBoxStar1.Image = ImageListStar.Images.Item(1)
        PictureBoxStar2.Image = ImageListStar.Images.Item(1)
        PictureBoxStar3.Image = ImageListStar.Images.Item(1)
        PictureBoxStar4.Image = ImageListStar.Images.Item(1)
        PictureBoxStar5.Image = ImageListStar.Images.Item(1)

    End Sub
#End Region

#Region "Compressing DB"
    Private Sub UpdateLibraryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateLibraryToolStripMenuItem.Click

        ' This form is disabled before the update form is shown as its owned window, so the main
        ' window takes no input while it is open. Nothing in this handler re-enables it.
        Dim objupdatelib As New FrmUpdateLibrary
        Me.Enabled = False
        objupdatelib.Show(Me)

    End Sub

    Private Sub CompressDBToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompressDBToolStripMenuItem.Click

        ' The wait cursor and the disabled form are set first. DoEvents then lets them paint
        ' before CompressDB blocks the UI thread.
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        My.Application.DoEvents()

        Dim res As Long = CompressDB()

        Me.Enabled = True
        ' The form is re-enabled before the message box, and CompressDB's result is reported as
        ' the percentage saved.
        MsgBox("Compression done : " & CInt(res) & "% saved.", MsgBoxStyle.Information, "Compression:")
        Me.Cursor = Cursors.Default

    End Sub
#End Region

    Private Sub FAQToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FAQToolStripMenuItem.Click
        ' Help is shown inside the form rather than in a separate window.
        ShowHelp()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' The about box follows the same pattern of disabling the owner, then Show(Me).
        Dim AboutForm As New AboutBox1
        Me.Enabled = False
        AboutForm.Show(Me)
    End Sub

    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click

        ' The preferences form is opened the same way, with this form disabled while it is shown
        ' as an owned window.
        Dim ObjPref As New FormPreferences
        Me.Enabled = False
        ObjPref.Show(Me)

    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        GetVersion()
    End Sub

#Region "Help"
    ''' <summary>
    ''' HideCBZ is called before switching tabs. The local PDF guide in the Help folder beside the
    ''' executable is preferred, with an online page as the fallback when that file is absent.
    ''' Either one is loaded into WebBrowser1, and the second tab page is selected and given a
    ''' tooltip.
    ''' </summary>
    Private Sub ShowHelp()

        HideCBZ()

        Dim help As String

        If File.Exists(Application.StartupPath & "\Help\eLIB User Guide.pdf") Then
            help = Application.StartupPath & "\Help\eLIB User Guide.pdf"
        Else
            help = "http://docs.example/help.html"
        End If

        WebBrowser1.Navigate(help)
        WebBrowser1.Focus()
        TabControl1.SelectedTab = TabControl1.TabPages(1)
        TabControl1.TabPages(1).ToolTipText = "eLIB - User Guide"

    End Sub
#End Region

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved

        ' Splitter distances of 20 or less are ignored, so SplitDist2 keeps the last larger value.
        ' Columns are resized only after the form has loaded and while ListView1 is in Details
        ' view.
        If SplitContainer1.SplitterDistance > 20 Then
            SplitDist2 = SplitContainer1.SplitterDistance
            If FormIsLoaded And ListView1.View = View.Details Then ResizeListviewColumns()
        End If

    End Sub


#Region "Rating Menu Icons"
    ''' <summary>
    ''' Entering star N fills stars 1 to N as a preview only. Neither CurrentStar nor the database
    ''' is changed until a click.
    ''' </summary>
    Private Sub PictureBoxStar1_MouseEnter(sender As Object, e As EventArgs) Handles PictureBoxStar1.MouseEnter

        PictureBoxStar1.Image = ImageListStar.Images.Item(0)
        PictureBoxStar2.Image = ImageListStar.Images.Item(1)
        PictureBoxStar3.Image = ImageListStar.Images.Item(1)
        PictureBoxStar4.Image = ImageListStar.Images.Item(1)
        PictureBoxStar5.Image = ImageListStar.Images.Item(1)

    End Sub

    ''' <summary>
    ''' This is the hover preview for two stars: stars 1 and 2 are filled and 3 to 5 are empty.
    ''' </summary>
    Private Sub PictureBoxStar2_MouseEnter(sender As Object, e As EventArgs) Handles PictureBoxStar2.MouseEnter

        PictureBoxStar1.Image = ImageListStar.Images.Item(0)
        PictureBoxStar2.Image = ImageListStar.Images.Item(0)
        PictureBoxStar3.Image = ImageListStar.Images.Item(1)
        PictureBoxStar4.Image = ImageListStar.Images.Item(1)
        PictureBoxStar5.Image = ImageListStar.Images.Item(1)

    End Sub

    ''' <summary>
    ''' This is the hover preview for three stars.
    ''' </summary>
    Private Sub PictureBoxStar3_MouseEnter(sender As Object, e As EventArgs) Handles PictureBoxStar3.MouseEnter

        PictureBoxStar1.Image = ImageListStar.Images.Item(0)
        PictureBoxStar2.Image = ImageListStar.Images.Item(0)
        PictureBoxStar3.Image = ImageListStar.Images.Item(0)
        PictureBoxStar4.Image = ImageListStar.Images.Item(1)
        PictureBoxStar5.Image = ImageListStar.Images.Item(1)

    End Sub

    ''' <summary>
    ''' This is the hover preview for four stars.
    ''' </summary>
    Private Sub PictureBoxStar4_MouseEnter(sender As Object, e As EventArgs) Handles PictureBoxStar4.MouseEnter

        PictureBoxStar1.Image = ImageListStar.Images.Item(0)
        PictureBoxStar2.Image = ImageListStar.Images.Item(0)
        PictureBoxStar3.Image = ImageListStar.Images.Item(0)
        PictureBoxStar4.Image = ImageListStar.Images.Item(0)
        PictureBoxStar5.Image = ImageListStar.Images.Item(1)

    End Sub

    ''' <summary>
    ''' This is the hover preview for five stars, with all of them filled.
    ''' </summary>
    Private Sub PictureBoxStar5_MouseEnter(sender As Object, e As EventArgs) Handles PictureBoxStar5.MouseEnter

        PictureBoxStar1.Image = ImageListStar.Images.Item(0)
        PictureBoxStar2.Image = ImageListStar.Images.Item(0)
        PictureBoxStar3.Image = ImageListStar.Images.Item(0)
        PictureBoxStar4.Image = ImageListStar.Images.Item(0)
        PictureBoxStar5.Image = ImageListStar.Images.Item(0)

    End Sub

    Private Sub Panel1_MouseLeave(sender As Object, e As EventArgs) Handles Panel1.MouseLeave

        ' Leaving the panel undoes any hover preview by redrawing from CurrentStar. A value of N
        ' fills the first N stars, and anything outside 0 to 5, such as -1 from a missing row,
        ' shows all empty.
        Select Case CurrentStar
            Case 0
                PictureBoxStar1.Image = ImageListStar.Images.Item(1)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 1
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 2
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 3
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 4
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(0)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
            Case 5
                PictureBoxStar1.Image = ImageListStar.Images.Item(0)
                PictureBoxStar2.Image = ImageListStar.Images.Item(0)
                PictureBoxStar3.Image = ImageListStar.Images.Item(0)
                PictureBoxStar4.Image = ImageListStar.Images.Item(0)
                PictureBoxStar5.Image = ImageListStar.Images.Item(0)
            Case Else
                PictureBoxStar1.Image = ImageListStar.Images.Item(1)
                PictureBoxStar2.Image = ImageListStar.Images.Item(1)
                PictureBoxStar3.Image = ImageListStar.Images.Item(1)
                PictureBoxStar4.Image = ImageListStar.Images.Item(1)
                PictureBoxStar5.Image = ImageListStar.Images.Item(1)
        End Select

    End Sub

    Private Sub PictureBoxStar1_Click(sender As Object, e As EventArgs) Handles PictureBoxStar1.Click
        ' The book id is recovered from the displayed path. Substring(7) drops the seven-character
        ' "PATH = " prefix, so "PATH = C:\b.pdf" yields "C:\b.pdf". The rating is then saved and
        ' CurrentStar updated so that mouse-leave keeps the new value. Only in Details view is the
        ' Rating column of selected items whose Tag matches the id rewritten as "1/5".
        If Label8.Text <> "" Then
            Dim BookID As Integer = GetBookIdFromFilename(Label1.Text.Substring(7, Len(Label1.Text) - 7))
            DB_Book_SetRating(BookID, CByte("1"))
            CurrentStar = 1
            For Each lvItem As ListViewItem In ListView1.SelectedItems
                If CInt(lvItem.Tag) = BookID Then
                    If ListView1.View = View.Details Then
                        lvItem.SubItems(GetColumnIDbyText("Rating")).Text = "1/5"
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' This works like the first star's click, but saves a rating of 2 and writes "2/5" into the
    ''' Rating column of matching selected rows in Details view.
    ''' </summary>
    Private Sub PictureBoxStar2_Click(sender As Object, e As EventArgs) Handles PictureBoxStar2.Click
        If Label8.Text <> "" Then
            Dim BookID As Integer = GetBookIdFromFilename(Label1.Text.Substring(7, Len(Label1.Text) - 7))
            DB_Book_SetRating(BookID, CByte("2"))
            CurrentStar = 2
            For Each lvItem As ListViewItem In ListView1.SelectedItems
                If CInt(lvItem.Tag) = BookID Then
                    If ListView1.View = View.Details Then
                        lvItem.SubItems(GetColumnIDbyText("Rating")).Text = "2/5"
                    End If
                End If
            Next
        End If
    End Sub
#End Region


End Class
