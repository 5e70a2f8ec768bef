''' <summary>
''' Tools > "Preferences..": shows the settings that the main window reads at start, saves and
''' applies them on OK and drops them on Cancel. The main window is enabled again however the
''' window closes.
''' </summary>
Public Class FormPreferences

    ''' <summary>
    ''' The dialog is filled from the values Form1 and ModNet hold now, except the tiled flag and
    ''' the splash choice, which come from Form1's Read functions. Nothing entered earlier and
    ''' cancelled carries over, because every control is set again here.
    ''' </summary>
    Private Sub FormPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBoxPath1.Text = Form1.gPATH1
        TextBoxPath2.Text = Form1.gPATH2
        TextBoxPath3.Text = Form1.gPATH3
        TextBoxPath4.Text = Form1.gPATH4
        TextBoxPath5.Text = Form1.gPATH5

        ' Every stored number goes through SetNumber, because assigning a NumericUpDown a value
        ' outside its Minimum to Maximum throws ArgumentOutOfRangeException and would stop the
        ' form from loading.
        SetNumber(NumericSmallW, Form1.sW)
        SetNumber(NumericSmallH, Form1.sH)
        SetNumber(NumericMediumW, Form1.mW)
        SetNumber(NumericMediumH, Form1.mH)
        SetNumber(NumericBigW, Form1.bW)
        SetNumber(NumericBigH, Form1.bH)
        SetNumber(NumericHugeW, Form1.hW)
        SetNumber(NumericHugeH, Form1.hH)

        TextBoxBG.Text = Form1.CustomBG
        ' Only the exact string "YES" ticks the box; any other value, including an empty one,
        ' leaves it clear.
        CheckBoxTiled.Checked = (Form1.ReadBGTiled() = "YES")
        ' Any font colour other than Color.White selects Black, so pressing OK would then save
        ' Black.
        RadioWhite.Checked = (Form1.ColorFont = Color.White)
        RadioBlack.Checked = Not RadioWhite.Checked

        CheckBoxCheckVersion.Checked = (Form1.vCheckVersion = "YES")
        CheckBoxProxy.Checked = ModNet.UseProxy
        TextBoxProxyAddress.Text = ModNet.ProxyAddress
        SetNumber(NumericProxyPort, ModNet.ProxyPort)
        TextBoxProxyUser.Text = ModNet.ProxyUser
        TextBoxProxyDomain.Text = ModNet.ProxyDomain
        TextBoxProxyPass.Text = ModNet.ProxyPass

        CheckBoxSplash.Checked = Form1.ReadSplashValue()
        CheckBoxInternalViewer.Checked = Form1.vUseInternalViewer
    End Sub

    ''' <summary>A stored value outside the field's range shows as the nearest end of it.</summary>
    Private Shared Sub SetNumber(ByVal Field As NumericUpDown, ByVal Value As Decimal)
        ' The value is clamped to the field's range. With a range of 16 to 512, a stored 900 shows
        ' as 512, a stored 3 shows as 16, and 100 stays 100.
        Field.Value = Math.Min(Field.Maximum, Math.Max(Field.Minimum, Value))
    End Sub

    Private Sub ButtonPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPath1.Click, ButtonPath2.Click, ButtonPath3.Click, ButtonPath4.Click, ButtonPath5.Click
        ' The sender's index among the five buttons picks the text box at the same index, so
        ' ButtonPath3 gives index 2 and TextBoxPath3. Both arrays must keep the same order.
        Dim PathBox As TextBox = {TextBoxPath1, TextBoxPath2, TextBoxPath3, TextBoxPath4, TextBoxPath5}(Array.IndexOf({ButtonPath1, ButtonPath2, ButtonPath3, ButtonPath4, ButtonPath5}, sender))
        Using FBD As New FolderBrowserDialog
            ' The folder browser opens at the path already typed. Cancelling it leaves the text
            ' box unchanged.
            FBD.SelectedPath = PathBox.Text
            If FBD.ShowDialog(Me) = DialogResult.OK Then PathBox.Text = FBD.SelectedPath
        End Using
    End Sub

    Private Sub ButtonBG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBG.Click
        Using OFD As New OpenFileDialog
            ' The "All files" entry lets any file through, which is why OK checks the result with
            ' IsPicture before saving.
            OFD.Filter = "Pictures (*.bmp;*.jpg;*.png;*.gif)|*.bmp;*.jpg;*.jpeg;*.png;*.gif|All files (*.*)|*.*"
            If OFD.ShowDialog(Me) = DialogResult.OK Then TextBoxBG.Text = OFD.FileName
        End Using
    End Sub

    ''' <summary>
    ''' The background is checked before anything is assigned or written. A bad picture therefore
    ''' saves nothing, and the dialog stays open for a correction.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The main window loads the background at every start: it must be a picture, or none.
        If TextBoxBG.Text <> "" AndAlso Not IsPicture(TextBoxBG.Text) Then
            MsgBox("The background must be a picture, or empty for none.", MsgBoxStyle.Exclamation, "Preferences")
            Exit Sub
        End If
        ' Each group's Form1 fields are assigned before the Write call that follows them, and that
        ' call takes no arguments.
        With Form1
            .gPATH1 = TextBoxPath1.Text
            .gPATH2 = TextBoxPath2.Text
            .gPATH3 = TextBoxPath3.Text
            .gPATH4 = TextBoxPath4.Text
            .gPATH5 = TextBoxPath5.Text
            .WritePathsValues()

            .sW = NumericSmallW.Value
            .sH = NumericSmallH.Value
            .mW = NumericMediumW.Value
            .mH = NumericMediumH.Value
            .bW = NumericBigW.Value
            .bH = NumericBigH.Value
            .hW = NumericHugeW.Value
            .hH = NumericHugeH.Value
            .WriteThumbValues()

            .WriteBG(TextBoxBG.Text, CheckBoxTiled.Checked, If(RadioWhite.Checked, Color.White, Color.Black))
            .WriteCheckVersion(CheckBoxCheckVersion.Checked)

            ModNet.UseProxy = CheckBoxProxy.Checked
            ModNet.ProxyAddress = TextBoxProxyAddress.Text
            ModNet.ProxyPort = CInt(NumericProxyPort.Value)
            ModNet.ProxyUser = TextBoxProxyUser.Text
            ModNet.ProxyDomain = TextBoxProxyDomain.Text
            ModNet.ProxyPass = TextBoxProxyPass.Text
            .WriteProxySettings()

            .vUseInternalViewer = CheckBoxInternalViewer.Checked
            .WriteUseInternalViewer()

            ' The current thumbnail size takes the new values; in thumbnail view this reloads the
            ' list, with the new background.
            If .SmallToolStripMenuItem.Checked Then
                ' The checked size menu item decides which size is applied again. When none of
                ' Small, Medium or Big is checked, HUGE is used.
                .SetImageListSIZE("SMALL")
            ElseIf .MediumToolStripMenuItem.Checked Then
                .SetImageListSIZE("MEDIUM")
            ElseIf .BigToolStripMenuItem.Checked Then
                .SetImageListSIZE("BIG")
            Else
                .SetImageListSIZE("HUGE")
            End If
        End With
        Form1.WriteSplashValue(CheckBoxSplash.Checked)
        ' Closing raises FormClosed, which re-enables the main window.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The file counts as a picture only if a Bitmap can be built from it. Any exception, such as a
    ''' missing file or a format Bitmap cannot read, gives False. The Using block releases the file
    ''' straight away.
    ''' </summary>
    Private Shared Function IsPicture(ByVal File As String) As Boolean
        Try
            Using Picture As New Bitmap(File)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cancel writes nothing; the values stay as they were when the dialog opened.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This handler runs on every way of closing, including OK, Cancel and the title bar. Without
    ''' it the main window would stay disabled.
    ''' </summary>
    Private Sub FormPreferences_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Form1.Enabled = True
        Form1.Focus()
    End Sub

End Class
