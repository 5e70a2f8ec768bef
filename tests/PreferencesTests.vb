Imports System.IO

''' <summary>Tools > Preferences and the settings the start reads back.</summary>
Public Class PreferencesTests

    ''' <summary>
    ''' Opens the Preferences window, checks the main form is disabled while it is open, and returns
    ''' the most recently opened instance.
    ''' </summary>
    Private Shared Function Open(ByVal f As Form1) As FormPreferences
        f.PreferencesToolStripMenuItem.PerformClick()
        Assert.False(f.Enabled)
        Return Application.OpenForms.OfType(Of FormPreferences)().Last()
    End Function

    <Fact>
    Public Sub PreferencesAreAppliedAtOnceAndKeptForTheNextStart()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.MainForm()
                   f.DBReload(Ui.NewLibrary())
                   Dim folder As String = Books.NewFolder()
                   Dim picture As String = Path.Combine(folder, "bg.png")
                   ' A 20 by 20 PNG gives the background setting a real picture file to point at.
                   Using bmp As New Bitmap(20, 20)
                       bmp.Save(picture, Imaging.ImageFormat.Png)
                   End Using
                   Dim p As FormPreferences = Open(f)
                   ' The window starts from the main form's current medium thumbnail width.
                   Assert.Equal(f.mW, p.NumericMediumW.Value)
                   p.TextBoxPath1.Text = folder
                   p.NumericMediumW.Value = 110
                   p.NumericMediumH.Value = 140
                   p.TextBoxBG.Text = picture
                   p.CheckBoxTiled.Checked = True
                   p.RadioWhite.Checked = True
                   p.CheckBoxSplash.Checked = False
                   p.CheckBoxCheckVersion.Checked = False
                   p.CheckBoxProxy.Checked = True
                   p.TextBoxProxyAddress.Text = "127.0.0.1"
                   p.NumericProxyPort.Value = 3128
                   p.CheckBoxInternalViewer.Checked = False
                   ' Medium thumbnails are picked so that ImageList2 takes the 110 by 140 size set
                   ' above.
                   f.MediumToolStripMenuItem.PerformClick()
                   p.OK_Button.PerformClick()
                   ' OK closes the window and the main form is enabled again.
                   Assert.True(f.Enabled)

                   ' In force at once.
                   Assert.Equal(folder, f.gPATH1)
                   Assert.Equal(New Size(110, 140), f.ImageList2.ImageSize)
                   Assert.False(f.vUseInternalViewer)
                   Assert.True(ModNet.UseProxy)
                   Assert.Equal(3128, ModNet.ProxyPort)
                   ' A list shown in thumbnail view has the background.
                   Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("toprated"))
                   ' The first Show may leave the list in Details; after switching to thumbnails
                   ' the list is shown again so the background is applied.
                   If f.ListView1.View <> View.LargeIcon Then f.ToolStripButton3.PerformClick()
                   Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("toprated"))
                   Assert.NotNull(f.ListView1.BackgroundImage)
                   Assert.True(f.ListView1.BackgroundImageTiled)
                   Assert.Equal(Color.White, f.ListView1.ForeColor)

                   ' Read back as the start reads them.
                   Assert.Equal(folder, Form1.ReadPathsValues("1"))
                   ' The width comes back as a Decimal, the type of a NumericUpDown value.
                   Assert.Equal(110D, Form1.ReadMediumWThumbValue())
                   Assert.Equal(picture, Form1.ReadBG())
                   Assert.Equal("YES", Form1.ReadBGTiled())
                   Assert.Equal(Color.White, Form1.ReadColorFont())
                   Assert.False(Form1.ReadSplashValue())
                   ' ReadCheckVersion is called on the form instance, unlike the Shared readers
                   ' above, and gives "NO" for the cleared box.
                   Assert.Equal("NO", f.ReadCheckVersion())
                   ' Both values are set away from the saved ones first, so only ReadRegValues can
                   ' bring them back.
                   ModNet.UseProxy = False
                   f.vUseInternalViewer = True
                   f.ReadRegValues()
                   Assert.True(ModNet.UseProxy)
                   Assert.Equal("127.0.0.1", ModNet.ProxyAddress)
                   Assert.False(f.vUseInternalViewer)

                   ' A typed path to no picture is refused; the window stays open.
                   p = Open(f)
                   ' none.png was never written, so OK is refused with one message and the stored
                   ' background is still the old picture.
                   p.TextBoxBG.Text = Path.Combine(folder, "none.png")
                   Ui.Seen.Clear()
                   p.OK_Button.PerformClick()
                   Assert.Contains("must be a picture", Ui.Seen.Single())
                   Assert.Equal(picture, Form1.ReadBG())

                   ' Cancel changes nothing; the defaults come back for the other tests.
                   p.TextBoxPath1.Text = "elsewhere"
                   p.Cancel_Button.PerformClick()
                   Assert.True(f.Enabled)
                   Assert.Equal(folder, Form1.ReadPathsValues("1"))
                   ' An empty background path, no proxy and the internal viewer on are saved; a
                   ' list shown afterwards has no background image.
                   p = Open(f)
                   p.TextBoxBG.Text = ""
                   p.CheckBoxProxy.Checked = False
                   p.CheckBoxInternalViewer.Checked = True
                   p.OK_Button.PerformClick()
                   Assert.True(f.vUseInternalViewer)
                   Books.Show(f, f.TreeView1.Nodes("topbooks").Nodes("toprated"))
                   Assert.Null(f.ListView1.BackgroundImage)
               End Sub)
    End Sub

End Class
