Imports System.IO

''' <summary>
''' Tools > "Scan for new files": looks for book files in the listed folders and their subfolders,
''' adds the new ones to the library and brings back those that were removed from it.
''' </summary>
Public Class FrmUpdateLibrary

    ''' <summary>
    ''' The book types the program knows: those of ImageListEXT and the viewer, and the comics.
    ''' </summary>
    Private Shared ReadOnly BookExtensions() As String = {".pdf", ".chm", ".doc", ".rtf", ".ppt", ".xls", ".pub", ".cbr", ".cbz"}
    Private StopScan As Boolean

    Private Sub FrmUpdateLibrary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' "Scan from this path" fills the list itself and sets sSCAN before Show; otherwise the
        ' folders come from the preferences.
        If Not ModDB.sSCAN Then
            ListBox1.Items.Clear()
            For Each ScanPath As String In New String() {Form1.gPATH1, Form1.gPATH2, Form1.gPATH3, Form1.gPATH4, Form1.gPATH5}
                If ScanPath <> "" Then ListBox1.Items.Add(ScanPath)
            Next
        End If
        ModDB.sSCAN = False
        Button2.Enabled = ListBox1.Items.Count > 0
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Button2.Enabled = False
        Cursor = Cursors.WaitCursor
        Dim BookFiles As New List(Of String)
        For Each Folder As String In ListBox1.Items
            If Directory.Exists(Folder) Then
                Try
                    For Each FoundFile As String In Directory.GetFiles(Folder, "*", SearchOption.AllDirectories)
                        If Array.IndexOf(BookExtensions, Path.GetExtension(FoundFile).ToLowerInvariant()) >= 0 Then BookFiles.Add(FoundFile)
                    Next
                Catch ex As Exception
                    ' An unreadable folder is skipped.
                End Try
            End If
        Next

        ProgressBar1.Maximum = BookFiles.Count
        ProgressBar1.Value = 0
        Dim Added As Integer = 0
        For Each BookFile As String In BookFiles
            If StopScan Then Exit For
            Label2.Text = BookFile
            If Not FileExistsInLibrary(BookFile) Then
                If DB_AddBook(Path.GetFileNameWithoutExtension(BookFile), BookFile, GetFileSize(BookFile)) Then
                    Added += 1
                    If CheckBox1.Checked Then
                        Try
                            GenerateThumbnail(BookFile, GetBookIdFromFilename(BookFile))
                        Catch ex As Exception
                            ' The book stays without a cover.
                        End Try
                    End If
                End If
            Else
                ' A book removed from the library comes back with its current size.
                Dim BookId As Integer = GetBookIdFromFilename(BookFile)
                If Not DB_Book_IsActive(BookId) Then
                    DB_Book_SetActive(BookId, True)
                    DB_Book_SetSize(BookId, GetFileSize(BookFile))
                    Added += 1
                End If
            End If
            ProgressBar1.Value += 1
            My.Application.DoEvents()
        Next

        If Not StopScan Then
            Label2.Text = Added.ToString & " books added"
            Button2.Enabled = True
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Closing, also in the middle of a scan, stops it, enables the main window again and reloads
    ''' its tree and list, so the new books show under New Books.
    ''' </summary>
    Private Sub FrmUpdateLibrary_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        StopScan = True
        Form1.Enabled = True
        Form1.DBReload(ModDB.DBFile)
        Form1.Focus()
    End Sub

End Class
