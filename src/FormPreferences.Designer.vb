<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPreferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.LabelPaths = New System.Windows.Forms.Label()
        Me.TextBoxPath1 = New System.Windows.Forms.TextBox()
        Me.ButtonPath1 = New System.Windows.Forms.Button()
        Me.TextBoxPath2 = New System.Windows.Forms.TextBox()
        Me.ButtonPath2 = New System.Windows.Forms.Button()
        Me.TextBoxPath3 = New System.Windows.Forms.TextBox()
        Me.ButtonPath3 = New System.Windows.Forms.Button()
        Me.TextBoxPath4 = New System.Windows.Forms.TextBox()
        Me.ButtonPath4 = New System.Windows.Forms.Button()
        Me.TextBoxPath5 = New System.Windows.Forms.TextBox()
        Me.ButtonPath5 = New System.Windows.Forms.Button()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.LabelSmall = New System.Windows.Forms.Label()
        Me.NumericSmallW = New System.Windows.Forms.NumericUpDown()
        Me.NumericSmallH = New System.Windows.Forms.NumericUpDown()
        Me.LabelMedium = New System.Windows.Forms.Label()
        Me.NumericMediumW = New System.Windows.Forms.NumericUpDown()
        Me.NumericMediumH = New System.Windows.Forms.NumericUpDown()
        Me.LabelBig = New System.Windows.Forms.Label()
        Me.NumericBigW = New System.Windows.Forms.NumericUpDown()
        Me.NumericBigH = New System.Windows.Forms.NumericUpDown()
        Me.LabelHuge = New System.Windows.Forms.Label()
        Me.NumericHugeW = New System.Windows.Forms.NumericUpDown()
        Me.NumericHugeH = New System.Windows.Forms.NumericUpDown()
        Me.LabelBG = New System.Windows.Forms.Label()
        Me.TextBoxBG = New System.Windows.Forms.TextBox()
        Me.ButtonBG = New System.Windows.Forms.Button()
        Me.CheckBoxTiled = New System.Windows.Forms.CheckBox()
        Me.RadioWhite = New System.Windows.Forms.RadioButton()
        Me.RadioBlack = New System.Windows.Forms.RadioButton()
        Me.CheckBoxCheckVersion = New System.Windows.Forms.CheckBox()
        Me.CheckBoxProxy = New System.Windows.Forms.CheckBox()
        Me.LabelProxyAddress = New System.Windows.Forms.Label()
        Me.TextBoxProxyAddress = New System.Windows.Forms.TextBox()
        Me.LabelProxyPort = New System.Windows.Forms.Label()
        Me.NumericProxyPort = New System.Windows.Forms.NumericUpDown()
        Me.LabelProxyUser = New System.Windows.Forms.Label()
        Me.TextBoxProxyUser = New System.Windows.Forms.TextBox()
        Me.LabelProxyDomain = New System.Windows.Forms.Label()
        Me.TextBoxProxyDomain = New System.Windows.Forms.TextBox()
        Me.LabelProxyPass = New System.Windows.Forms.Label()
        Me.TextBoxProxyPass = New System.Windows.Forms.TextBox()
        Me.CheckBoxSplash = New System.Windows.Forms.CheckBox()
        Me.CheckBoxInternalViewer = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.NumericSmallW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericSmallH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericMediumW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericMediumH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericBigW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericBigH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericHugeW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericHugeH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericProxyPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(396, 250)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.LabelPaths)
        Me.TabPage1.Controls.Add(Me.TextBoxPath1)
        Me.TabPage1.Controls.Add(Me.ButtonPath1)
        Me.TabPage1.Controls.Add(Me.TextBoxPath2)
        Me.TabPage1.Controls.Add(Me.ButtonPath2)
        Me.TabPage1.Controls.Add(Me.TextBoxPath3)
        Me.TabPage1.Controls.Add(Me.ButtonPath3)
        Me.TabPage1.Controls.Add(Me.TextBoxPath4)
        Me.TabPage1.Controls.Add(Me.ButtonPath4)
        Me.TabPage1.Controls.Add(Me.TextBoxPath5)
        Me.TabPage1.Controls.Add(Me.ButtonPath5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(388, 224)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Scan folders"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.LabelWidth)
        Me.TabPage2.Controls.Add(Me.LabelHeight)
        Me.TabPage2.Controls.Add(Me.LabelSmall)
        Me.TabPage2.Controls.Add(Me.NumericSmallW)
        Me.TabPage2.Controls.Add(Me.NumericSmallH)
        Me.TabPage2.Controls.Add(Me.LabelMedium)
        Me.TabPage2.Controls.Add(Me.NumericMediumW)
        Me.TabPage2.Controls.Add(Me.NumericMediumH)
        Me.TabPage2.Controls.Add(Me.LabelBig)
        Me.TabPage2.Controls.Add(Me.NumericBigW)
        Me.TabPage2.Controls.Add(Me.NumericBigH)
        Me.TabPage2.Controls.Add(Me.LabelHuge)
        Me.TabPage2.Controls.Add(Me.NumericHugeW)
        Me.TabPage2.Controls.Add(Me.NumericHugeH)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(388, 224)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "Thumbnails"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.LabelBG)
        Me.TabPage3.Controls.Add(Me.TextBoxBG)
        Me.TabPage3.Controls.Add(Me.ButtonBG)
        Me.TabPage3.Controls.Add(Me.CheckBoxTiled)
        Me.TabPage3.Controls.Add(Me.RadioWhite)
        Me.TabPage3.Controls.Add(Me.RadioBlack)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(388, 224)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Background"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CheckBoxCheckVersion)
        Me.TabPage4.Controls.Add(Me.CheckBoxProxy)
        Me.TabPage4.Controls.Add(Me.LabelProxyAddress)
        Me.TabPage4.Controls.Add(Me.TextBoxProxyAddress)
        Me.TabPage4.Controls.Add(Me.LabelProxyPort)
        Me.TabPage4.Controls.Add(Me.NumericProxyPort)
        Me.TabPage4.Controls.Add(Me.LabelProxyUser)
        Me.TabPage4.Controls.Add(Me.TextBoxProxyUser)
        Me.TabPage4.Controls.Add(Me.LabelProxyDomain)
        Me.TabPage4.Controls.Add(Me.TextBoxProxyDomain)
        Me.TabPage4.Controls.Add(Me.LabelProxyPass)
        Me.TabPage4.Controls.Add(Me.TextBoxProxyPass)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(388, 224)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Updates"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.CheckBoxSplash)
        Me.TabPage5.Controls.Add(Me.CheckBoxInternalViewer)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(388, 224)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "General"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'LabelPaths
        '
        Me.LabelPaths.AutoSize = True
        Me.LabelPaths.Location = New System.Drawing.Point(8, 8)
        Me.LabelPaths.Name = "LabelPaths"
        Me.LabelPaths.Text = "Folders scanned by ""Scan for new files"" :"
        '
        'TextBoxPath1
        '
        Me.TextBoxPath1.Location = New System.Drawing.Point(8, 30)
        Me.TextBoxPath1.Name = "TextBoxPath1"
        Me.TextBoxPath1.Size = New System.Drawing.Size(320, 20)
        Me.TextBoxPath1.TabIndex = 6
        '
        'ButtonPath1
        '
        Me.ButtonPath1.Location = New System.Drawing.Point(334, 29)
        Me.ButtonPath1.Name = "ButtonPath1"
        Me.ButtonPath1.Size = New System.Drawing.Size(40, 23)
        Me.ButtonPath1.TabIndex = 7
        Me.ButtonPath1.Text = "..."
        Me.ButtonPath1.UseVisualStyleBackColor = True
        '
        'TextBoxPath2
        '
        Me.TextBoxPath2.Location = New System.Drawing.Point(8, 60)
        Me.TextBoxPath2.Name = "TextBoxPath2"
        Me.TextBoxPath2.Size = New System.Drawing.Size(320, 20)
        Me.TextBoxPath2.TabIndex = 8
        '
        'ButtonPath2
        '
        Me.ButtonPath2.Location = New System.Drawing.Point(334, 59)
        Me.ButtonPath2.Name = "ButtonPath2"
        Me.ButtonPath2.Size = New System.Drawing.Size(40, 23)
        Me.ButtonPath2.TabIndex = 9
        Me.ButtonPath2.Text = "..."
        Me.ButtonPath2.UseVisualStyleBackColor = True
        '
        'TextBoxPath3
        '
        Me.TextBoxPath3.Location = New System.Drawing.Point(8, 90)
        Me.TextBoxPath3.Name = "TextBoxPath3"
        Me.TextBoxPath3.Size = New System.Drawing.Size(320, 20)
        Me.TextBoxPath3.TabIndex = 10
        '
        'ButtonPath3
        '
        Me.ButtonPath3.Location = New System.Drawing.Point(334, 89)
        Me.ButtonPath3.Name = "ButtonPath3"
        Me.ButtonPath3.Size = New System.Drawing.Size(40, 23)
        Me.ButtonPath3.TabIndex = 11
        Me.ButtonPath3.Text = "..."
        Me.ButtonPath3.UseVisualStyleBackColor = True
        '
        'TextBoxPath4
        '
        Me.TextBoxPath4.Location = New System.Drawing.Point(8, 120)
        Me.TextBoxPath4.Name = "TextBoxPath4"
        Me.TextBoxPath4.Size = New System.Drawing.Size(320, 20)
        Me.TextBoxPath4.TabIndex = 12
        '
        'ButtonPath4
        '
        Me.ButtonPath4.Location = New System.Drawing.Point(334, 119)
        Me.ButtonPath4.Name = "ButtonPath4"
        Me.ButtonPath4.Size = New System.Drawing.Size(40, 23)
        Me.ButtonPath4.TabIndex = 13
        Me.ButtonPath4.Text = "..."
        Me.ButtonPath4.UseVisualStyleBackColor = True
        '
        'TextBoxPath5
        '
        Me.TextBoxPath5.Location = New System.Drawing.Point(8, 150)
        Me.TextBoxPath5.Name = "TextBoxPath5"
        Me.TextBoxPath5.Size = New System.Drawing.Size(320, 20)
        Me.TextBoxPath5.TabIndex = 14
        '
        'ButtonPath5
        '
        Me.ButtonPath5.Location = New System.Drawing.Point(334, 149)
        Me.ButtonPath5.Name = "ButtonPath5"
        Me.ButtonPath5.Size = New System.Drawing.Size(40, 23)
        Me.ButtonPath5.TabIndex = 15
        Me.ButtonPath5.Text = "..."
        Me.ButtonPath5.UseVisualStyleBackColor = True
        '
        'LabelWidth
        '
        Me.LabelWidth.AutoSize = True
        Me.LabelWidth.Location = New System.Drawing.Point(100, 10)
        Me.LabelWidth.Name = "LabelWidth"
        Me.LabelWidth.Text = "Width"
        '
        'LabelHeight
        '
        Me.LabelHeight.AutoSize = True
        Me.LabelHeight.Location = New System.Drawing.Point(190, 10)
        Me.LabelHeight.Name = "LabelHeight"
        Me.LabelHeight.Text = "Height"
        '
        'LabelSmall
        '
        Me.LabelSmall.AutoSize = True
        Me.LabelSmall.Location = New System.Drawing.Point(8, 34)
        Me.LabelSmall.Name = "LabelSmall"
        Me.LabelSmall.Text = "Small"
        '
        'NumericSmallW
        '
        Me.NumericSmallW.Location = New System.Drawing.Point(100, 32)
        Me.NumericSmallW.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.NumericSmallW.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericSmallW.Name = "NumericSmallW"
        Me.NumericSmallW.Size = New System.Drawing.Size(70, 20)
        Me.NumericSmallW.TabIndex = 16
        '
        'NumericSmallH
        '
        Me.NumericSmallH.Location = New System.Drawing.Point(190, 32)
        Me.NumericSmallH.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.NumericSmallH.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericSmallH.Name = "NumericSmallH"
        Me.NumericSmallH.Size = New System.Drawing.Size(70, 20)
        Me.NumericSmallH.TabIndex = 17
        '
        'LabelMedium
        '
        Me.LabelMedium.AutoSize = True
        Me.LabelMedium.Location = New System.Drawing.Point(8, 64)
        Me.LabelMedium.Name = "LabelMedium"
        Me.LabelMedium.Text = "Medium"
        '
        'NumericMediumW
        '
        Me.NumericMediumW.Location = New System.Drawing.Point(100, 62)
        Me.NumericMediumW.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.NumericMediumW.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericMediumW.Name = "NumericMediumW"
        Me.NumericMediumW.Size = New System.Drawing.Size(70, 20)
        Me.NumericMediumW.TabIndex = 18
        '
        'NumericMediumH
        '
        Me.NumericMediumH.Location = New System.Drawing.Point(190, 62)
        Me.NumericMediumH.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.NumericMediumH.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericMediumH.Name = "NumericMediumH"
        Me.NumericMediumH.Size = New System.Drawing.Size(70, 20)
        Me.NumericMediumH.TabIndex = 19
        '
        'LabelBig
        '
        Me.LabelBig.AutoSize = True
        Me.LabelBig.Location = New System.Drawing.Point(8, 94)
        Me.LabelBig.Name = "LabelBig"
        Me.LabelBig.Text = "Big"
        '
        'NumericBigW
        '
        Me.NumericBigW.Location = New System.Drawing.Point(100, 92)
        Me.NumericBigW.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.NumericBigW.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericBigW.Name = "NumericBigW"
        Me.NumericBigW.Size = New System.Drawing.Size(70, 20)
        Me.NumericBigW.TabIndex = 20
        '
        'NumericBigH
        '
        Me.NumericBigH.Location = New System.Drawing.Point(190, 92)
        Me.NumericBigH.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.NumericBigH.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericBigH.Name = "NumericBigH"
        Me.NumericBigH.Size = New System.Drawing.Size(70, 20)
        Me.NumericBigH.TabIndex = 21
        '
        'LabelHuge
        '
        Me.LabelHuge.AutoSize = True
        Me.LabelHuge.Location = New System.Drawing.Point(8, 124)
        Me.LabelHuge.Name = "LabelHuge"
        Me.LabelHuge.Text = "Huge"
        '
        'NumericHugeW
        '
        Me.NumericHugeW.Location = New System.Drawing.Point(100, 122)
        Me.NumericHugeW.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.NumericHugeW.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericHugeW.Name = "NumericHugeW"
        Me.NumericHugeW.Size = New System.Drawing.Size(70, 20)
        Me.NumericHugeW.TabIndex = 22
        '
        'NumericHugeH
        '
        Me.NumericHugeH.Location = New System.Drawing.Point(190, 122)
        Me.NumericHugeH.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.NumericHugeH.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericHugeH.Name = "NumericHugeH"
        Me.NumericHugeH.Size = New System.Drawing.Size(70, 20)
        Me.NumericHugeH.TabIndex = 23
        '
        'LabelBG
        '
        Me.LabelBG.AutoSize = True
        Me.LabelBG.Location = New System.Drawing.Point(8, 8)
        Me.LabelBG.Name = "LabelBG"
        Me.LabelBG.Text = "Picture behind the thumbnails :"
        '
        'TextBoxBG
        '
        Me.TextBoxBG.Location = New System.Drawing.Point(8, 28)
        Me.TextBoxBG.Name = "TextBoxBG"
        Me.TextBoxBG.Size = New System.Drawing.Size(320, 20)
        Me.TextBoxBG.TabIndex = 24
        '
        'ButtonBG
        '
        Me.ButtonBG.Location = New System.Drawing.Point(334, 27)
        Me.ButtonBG.Name = "ButtonBG"
        Me.ButtonBG.Size = New System.Drawing.Size(40, 23)
        Me.ButtonBG.TabIndex = 25
        Me.ButtonBG.Text = "..."
        Me.ButtonBG.UseVisualStyleBackColor = True
        '
        'CheckBoxTiled
        '
        Me.CheckBoxTiled.AutoSize = True
        Me.CheckBoxTiled.Location = New System.Drawing.Point(8, 60)
        Me.CheckBoxTiled.Name = "CheckBoxTiled"
        Me.CheckBoxTiled.TabIndex = 26
        Me.CheckBoxTiled.Text = "Tiled"
        Me.CheckBoxTiled.UseVisualStyleBackColor = True
        '
        'RadioWhite
        '
        Me.RadioWhite.AutoSize = True
        Me.RadioWhite.Location = New System.Drawing.Point(8, 90)
        Me.RadioWhite.Name = "RadioWhite"
        Me.RadioWhite.TabIndex = 27
        Me.RadioWhite.Text = "White font"
        Me.RadioWhite.UseVisualStyleBackColor = True
        '
        'RadioBlack
        '
        Me.RadioBlack.AutoSize = True
        Me.RadioBlack.Location = New System.Drawing.Point(120, 90)
        Me.RadioBlack.Name = "RadioBlack"
        Me.RadioBlack.TabIndex = 28
        Me.RadioBlack.Text = "Black font"
        Me.RadioBlack.UseVisualStyleBackColor = True
        '
        'CheckBoxCheckVersion
        '
        Me.CheckBoxCheckVersion.AutoSize = True
        Me.CheckBoxCheckVersion.Location = New System.Drawing.Point(8, 8)
        Me.CheckBoxCheckVersion.Name = "CheckBoxCheckVersion"
        Me.CheckBoxCheckVersion.TabIndex = 29
        Me.CheckBoxCheckVersion.Text = "Check for a new version at startup"
        Me.CheckBoxCheckVersion.UseVisualStyleBackColor = True
        '
        'CheckBoxProxy
        '
        Me.CheckBoxProxy.AutoSize = True
        Me.CheckBoxProxy.Location = New System.Drawing.Point(8, 38)
        Me.CheckBoxProxy.Name = "CheckBoxProxy"
        Me.CheckBoxProxy.TabIndex = 30
        Me.CheckBoxProxy.Text = "Use a proxy"
        Me.CheckBoxProxy.UseVisualStyleBackColor = True
        '
        'LabelProxyAddress
        '
        Me.LabelProxyAddress.AutoSize = True
        Me.LabelProxyAddress.Location = New System.Drawing.Point(8, 69)
        Me.LabelProxyAddress.Name = "LabelProxyAddress"
        Me.LabelProxyAddress.Text = "Address"
        '
        'TextBoxProxyAddress
        '
        Me.TextBoxProxyAddress.Location = New System.Drawing.Point(100, 66)
        Me.TextBoxProxyAddress.Name = "TextBoxProxyAddress"
        Me.TextBoxProxyAddress.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxProxyAddress.TabIndex = 31
        '
        'LabelProxyPort
        '
        Me.LabelProxyPort.AutoSize = True
        Me.LabelProxyPort.Location = New System.Drawing.Point(8, 95)
        Me.LabelProxyPort.Name = "LabelProxyPort"
        Me.LabelProxyPort.Text = "Port"
        '
        'NumericProxyPort
        '
        Me.NumericProxyPort.Location = New System.Drawing.Point(100, 92)
        Me.NumericProxyPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NumericProxyPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericProxyPort.Name = "NumericProxyPort"
        Me.NumericProxyPort.Size = New System.Drawing.Size(70, 20)
        Me.NumericProxyPort.TabIndex = 32
        '
        'LabelProxyUser
        '
        Me.LabelProxyUser.AutoSize = True
        Me.LabelProxyUser.Location = New System.Drawing.Point(8, 121)
        Me.LabelProxyUser.Name = "LabelProxyUser"
        Me.LabelProxyUser.Text = "User"
        '
        'TextBoxProxyUser
        '
        Me.TextBoxProxyUser.Location = New System.Drawing.Point(100, 118)
        Me.TextBoxProxyUser.Name = "TextBoxProxyUser"
        Me.TextBoxProxyUser.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxProxyUser.TabIndex = 33
        '
        'LabelProxyDomain
        '
        Me.LabelProxyDomain.AutoSize = True
        Me.LabelProxyDomain.Location = New System.Drawing.Point(8, 147)
        Me.LabelProxyDomain.Name = "LabelProxyDomain"
        Me.LabelProxyDomain.Text = "Domain"
        '
        'TextBoxProxyDomain
        '
        Me.TextBoxProxyDomain.Location = New System.Drawing.Point(100, 144)
        Me.TextBoxProxyDomain.Name = "TextBoxProxyDomain"
        Me.TextBoxProxyDomain.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxProxyDomain.TabIndex = 34
        '
        'LabelProxyPass
        '
        Me.LabelProxyPass.AutoSize = True
        Me.LabelProxyPass.Location = New System.Drawing.Point(8, 173)
        Me.LabelProxyPass.Name = "LabelProxyPass"
        Me.LabelProxyPass.Text = "Password"
        '
        'TextBoxProxyPass
        '
        Me.TextBoxProxyPass.Location = New System.Drawing.Point(100, 170)
        Me.TextBoxProxyPass.Name = "TextBoxProxyPass"
        Me.TextBoxProxyPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxProxyPass.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxProxyPass.TabIndex = 35
        '
        'CheckBoxSplash
        '
        Me.CheckBoxSplash.AutoSize = True
        Me.CheckBoxSplash.Location = New System.Drawing.Point(8, 8)
        Me.CheckBoxSplash.Name = "CheckBoxSplash"
        Me.CheckBoxSplash.TabIndex = 36
        Me.CheckBoxSplash.Text = "Show the splash screen at startup"
        Me.CheckBoxSplash.UseVisualStyleBackColor = True
        '
        'CheckBoxInternalViewer
        '
        Me.CheckBoxInternalViewer.AutoSize = True
        Me.CheckBoxInternalViewer.Location = New System.Drawing.Point(8, 38)
        Me.CheckBoxInternalViewer.Name = "CheckBoxInternalViewer"
        Me.CheckBoxInternalViewer.TabIndex = 37
        Me.CheckBoxInternalViewer.Text = "Open books in the internal viewer (else with the default application)"
        Me.CheckBoxInternalViewer.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(252, 270)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 25)
        Me.OK_Button.TabIndex = 38
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(333, 270)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 25)
        Me.Cancel_Button.TabIndex = 39
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'FormPreferences
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(420, 307)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPreferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        CType(Me.NumericSmallW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericSmallH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericMediumW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericMediumH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericBigW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericBigH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericHugeW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericHugeH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericProxyPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents LabelPaths As System.Windows.Forms.Label
    Friend WithEvents TextBoxPath1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPath1 As System.Windows.Forms.Button
    Friend WithEvents TextBoxPath2 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPath2 As System.Windows.Forms.Button
    Friend WithEvents TextBoxPath3 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPath3 As System.Windows.Forms.Button
    Friend WithEvents TextBoxPath4 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPath4 As System.Windows.Forms.Button
    Friend WithEvents TextBoxPath5 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPath5 As System.Windows.Forms.Button
    Friend WithEvents LabelWidth As System.Windows.Forms.Label
    Friend WithEvents LabelHeight As System.Windows.Forms.Label
    Friend WithEvents LabelSmall As System.Windows.Forms.Label
    Friend WithEvents NumericSmallW As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericSmallH As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMedium As System.Windows.Forms.Label
    Friend WithEvents NumericMediumW As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericMediumH As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelBig As System.Windows.Forms.Label
    Friend WithEvents NumericBigW As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericBigH As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelHuge As System.Windows.Forms.Label
    Friend WithEvents NumericHugeW As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericHugeH As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelBG As System.Windows.Forms.Label
    Friend WithEvents TextBoxBG As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBG As System.Windows.Forms.Button
    Friend WithEvents CheckBoxTiled As System.Windows.Forms.CheckBox
    Friend WithEvents RadioWhite As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBlack As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxCheckVersion As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxProxy As System.Windows.Forms.CheckBox
    Friend WithEvents LabelProxyAddress As System.Windows.Forms.Label
    Friend WithEvents TextBoxProxyAddress As System.Windows.Forms.TextBox
    Friend WithEvents LabelProxyPort As System.Windows.Forms.Label
    Friend WithEvents NumericProxyPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelProxyUser As System.Windows.Forms.Label
    Friend WithEvents TextBoxProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents LabelProxyDomain As System.Windows.Forms.Label
    Friend WithEvents TextBoxProxyDomain As System.Windows.Forms.TextBox
    Friend WithEvents LabelProxyPass As System.Windows.Forms.Label
    Friend WithEvents TextBoxProxyPass As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxSplash As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxInternalViewer As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
