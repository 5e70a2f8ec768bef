''' <summary>
''' An About dialog that fills its title, labels and description box from the assembly's metadata
''' when it loads, and appends a built-in change log to the description. The Changes field holds
''' that log; the Load handler reads it together with the My.Application.Info values, so nothing is
''' shown until the form loads. Both the FormClosed handler and the OK button set Form1.Enabled back
''' to True and give Form1 focus. Callers that disable Form1 before showing this box therefore get
''' it back however the box is closed.
''' </summary>
Public NotInheritable Class AboutBox1
    ''' <summary>
    ''' The change log is built as a single string when the form instance is created, newest version
    ''' first. vbCrLf separates the lines so the multi-line description box shows one entry per
    ''' line. Doubled quotes inside a literal, as in ""Advanced Infos"", come out as one literal
    ''' quote character. Each trailing &amp; _ continues the expression onto the next line, so the
    ''' whole block is one assignment. A new release note goes at the top, after the "What's New ?"
    ''' heading line.
    ''' </summary>
    Dim Changes As String = "What's New ?" & _
    vbCrLf & "v1.3.2" & _
    vbCrLf & "  - MAJOR update !!" & _
    vbCrLf & "  - Added ISBN, Author, Publisher & Year fields to eBooks (check right-click on book + ""Advanced Infos"")." & _
    vbCrLf & "  - you can now search within your collection by filtering with those new fields." & _
    vbCrLf & "  - eLIB can automatically update your ebooks information (cover, author, publisher, year of publication, summary) from internet (if ISBN filled-in)" & _
    vbCrLf & "  - you can also simply view the ebooks information without updating its data (check right-click on book + ""Advanced Infos""), you'll get all the infos regarding the ebook, even Amazon links in English, French, German ..." & _
    vbCrLf & "  - A new toolbar has been added with some often used commands" & _
    vbCrLf & "  - You can now look for files in your database which are not on your disks anymore (with an option to remove them automatically)" & _
    vbCrLf & "  - Can again generate thumbnails when performing a scan (has been corrected)" & _
    vbCrLf & "  - Other corrections and improvements" & _
    vbCrLf & _
    vbCrLf & "v1.2.9.1" & _
    vbCrLf & "  - Changed icons size when generating thumbnails (they were too small before)." & _
    vbCrLf & "  - Little improvements & bugs resolution." & _
    vbCrLf & _
    vbCrLf & "v1.2.9" & _
    vbCrLf & "  - File check correction at startup." & _
    vbCrLf & _
    vbCrLf & "v1.2.8" & _
    vbCrLf & "  - Small improvements in scan options (with folders)" & _
    vbCrLf & "  - Added an option in parameters to disable the use of internal viewer (file will open with default application instead)" & _
    vbCrLf & "  - Hardcoded CBR/CBZ extensions in search patterns for scanning option" & _
    vbCrLf & "  - Added a warning message if DB size reaches 1.9GB" & _
    vbCrLf & "  - Various enhancements, bug fixes" & _
    vbCrLf & _
    vbCrLf & "v1.2.7" & _
    vbCrLf & "  - eLIB is now processing faster when querying the database" & _
    vbCrLf & "  - It is now possible to select all books in the listview with Ctrl+A" & _
    vbCrLf & _
    vbCrLf & "v1.2.6" & _
    vbCrLf & "  - Reverted to old .NET framework version (instead of v4)" & _
    vbCrLf & "  - User can now enter the proxy settings to check for new versions of eLIB" & _
    vbCrLf & _
    vbCrLf & "v1.2.5" & _
    vbCrLf & "  - Added the User Guide." & _
    vbCrLf & "  - eLIB can now check if new versions are available." & _
    vbCrLf & "  - Corrected bug on which eLIB wasn't reopening last opened file." & _
    vbCrLf & _
    vbCrLf & "v1.2.4" & _
    vbCrLf & "  - It is now possible to drag and drop books directly to collections (press CTRL to copy, move by default)" & _
    vbCrLf & "  - For CBR & CBZ files, page navigation has been improved." & _
    vbCrLf & _
    vbCrLf & "v1.2.3" & _
    vbCrLf & "  - now handes CBZ and CBR files !" & _
    vbCrLf & "  - added generation of cover art for CBZ & CBR files" & _
    vbCrLf & "  - added Rating in search options" & _
    vbCrLf & "  - dynamic check of search parameters to avoid errors" & _
    vbCrLf & "  - added tooltips for Top Books entries" & _
    vbCrLf & "  - added some keyboard shortcuts for menu options" & _
    vbCrLf & "  - various bugfixes, small enhancements and code cleanup" & _
    vbCrLf & _
    vbCrLf & "v1.2.2" & _
    vbCrLf & "  - added option to scan subdirectories or not (before was always set to ""on"")" & _
    vbCrLf & "  - user can now perform a scan by right clicking on a book, and choosing the option to scan" & _
    vbCrLf & "    the scan will take the book's path as default scan folder" & _
    vbCrLf & "  - sorting by size has been corrected for some regional settings (not all) " & _
    vbCrLf & "  - added list of changes in ""about box"" " & _
    vbCrLf & "  - double click on a folder entry in scan window will make it editable" & _
    vbCrLf & "  - added explanation tooltips in scan window" & _
    vbCrLf & "  - added cancel button in scan window, to avoid saving the locations list for next time" & _
    vbCrLf & "  - added ""Top Books"" with Biggest books, Most Read, and those Rated 5 stars" & _
    vbCrLf & _
    vbCrLf & "v1.2.1" & _
    vbCrLf & "  - finally corrected the bug which was causing some collections to disappear sometimes !" & _
    vbCrLf & "    " & _
    vbCrLf & "v1.2" & _
    vbCrLf & "  - corrected ""huge"" thumbnails option at startup" & _
    vbCrLf & "  - added book right-menu option : copy full path to clipboard + copy folder path to clipboard" & _
    vbCrLf & "  - if open file in external viewer, eLIB won't switch to internal viewer pane" & _
    vbCrLf & "  - little optimization on graphics thumbnails rendering" & _
    vbCrLf & "  - added percentage of space saved when performing compression" & _
    vbCrLf & "  - hardcoded XLS extension in search patterns for scanning option" & _
    vbCrLf & "  - improved ""open containing folder"" menu item execution" & _
    vbCrLf & "  - improvement on ""remove paths"" function in ""Scan new files""" & _
    vbCrLf & "  - code optimizations" & _
    vbCrLf & "  - memory optimizations" & _
    vbCrLf & "  - this is now possible to edit, update book's description" & _
    vbCrLf & "  - changed Description pane to integrate book's description" & _
    vbCrLf & "  - this is now possible to pass a DB file as parameter to the application" & _
    vbCrLf & "          simply use elib.exe ""full_path_of_database""" & _
    vbCrLf & "          ex: elib.exe ""c:\myfiles\library.dat""" & _
    vbCrLf & "  - small improvements on description pane" & _
    vbCrLf & "  - parameters are now saved in CURRENTUSER registry" & _
    vbCrLf & "  - little improvements on registry functions" & _
    vbCrLf & "  - it's now possible to add folders in scan with copy/paste" & _
    vbCrLf & "  - it's now impossible to drop a collection into one of its subcollections" & _
    vbCrLf & _
    vbCrLf & "v1.1" & _
    vbCrLf & "  - added memory check for imagelist2" & _
    vbCrLf & _
    vbCrLf & "v1.0.0.9:" & _
    vbCrLf & "  - corrected focus after splash screen is displayed" & _
    vbCrLf & "  - when show/hide a column now reloads the view" & _
    vbCrLf & "  - for better clarity : ""update library"" has been renamed to ""scan for new files"" and some other changes" & _
    vbCrLf & "  - added ""huge"" thumbnails :)" & _
    vbCrLf & "  - reduced exe size (again)" & _
    vbCrLf & "  - added message to scan files in case this is first run" & _
    vbCrLf & "  - added registry checks for 1st run" & _
    vbCrLf & "  - removed ""cancel"" button from scan window" & _
    vbCrLf & _
    vbCrLf & "v1.0.0.8:" & _
    vbCrLf & "  - enabled ""remove entry"" button in case entry is put in ""update library""" & _
    vbCrLf & "  - re-activated setitemscolor when ""move"" or ""add"" to collection is made" & _
    vbCrLf & "  - added ""about box""" & _
    vbCrLf & "  - reduced size of executable" & _
    vbCrLf & "  - when ""add to coll"" in Search to the same coll is not generating an error anymore" & _
    vbCrLf & "  - added checks for each option in case no item is selected in the listview" & _
    vbCrLf & "  - thumbnail view on vista is corrected" & _
    vbCrLf & "  - various code optimizations and corrections" & _
    vbCrLf & "  - added option to replace underscores by spaces when doing a scan" & _
    vbCrLf & "  - corrected query in search to avoid getting inactive books" & _
    vbCrLf & "    " & _
    vbCrLf & "v1.0.0.7:" & _
    vbCrLf & "  - user can now view search results in thumbnail mode" & _
    vbCrLf & "  - last five entries remains in ""update library""" & _
    vbCrLf & "  - speed improvement when scanning for files" & _
    vbCrLf & "  - scanning takes less memory now" & _
    vbCrLf & "  - scanning can handle more than 4000 files at once" & _
    vbCrLf & _
    vbCrLf & "v1.0.0.6:" & _
    vbCrLf & "  - improved drag'n drop of collections" & _
    vbCrLf & "  - corrected sorting on ""read count""" & _
    vbCrLf & "  - corrected 50% bugs regarding detailview on Vista (missing newbooks & search)"

    ''' <summary>
    ''' This runs however the form closes, including the title-bar close button or Alt+F4, which
    ''' never reach OKButton_Click. Without it, Form1 could stay disabled after the box is dismissed
    ''' that way.
    ''' </summary>
    Private Sub AboutBox1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Enabling Form1 comes before Focus, because a disabled form cannot take focus.
        Form1.Enabled = True
        Form1.Focus()
    End Sub

    ''' <summary>
    ''' All text is set here rather than at construction, so the labels always reflect the assembly
    ''' attributes of the running build.
    ''' </summary>
    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' Info.Title comes from the assembly title attribute, and an empty title falls back to the
        ' assembly name.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            ' GetFileNameWithoutExtension drops everything from the last dot onward, so an
            ' assembly name of "Reader.App" would give "Reader", while a name with no dot is kept
            ' whole.
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' With a title of "Reader", for example, the caption becomes "About Reader".
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        ' The description is two fixed lines, then a blank line made by the second vbCrLf pair,
        ' then the Changes log. Any edit to the fixed text needs vbCrLf rather than a bare line
        ' feed to break lines in the TextBox.
        Me.TextBoxDescription.Text = "eLIB is a 100% free application." & vbCrLf & "Find out more @ http://reader-home.example/" & vbCrLf & vbCrLf & Changes
    End Sub

    ''' <summary>
    ''' The OK button closes the box and then restores Form1 the same way the FormClosed handler
    ''' does. Changes to how Form1 is restored must be made in both places to stay consistent.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Close raises the closing events, so the FormClosed handler's work on Form1 may already
        ' have run by the next line. Setting Enabled to True and focusing Form1 a second time has
        ' no further effect.
        Me.Close()
        Form1.Enabled = True
        Form1.Focus()
    End Sub

End Class
