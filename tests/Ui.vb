Imports System.IO
Imports System.Threading

''' <summary>
''' The program runs on the main thread, as its Sub Main starts it, and every test runs its steps
''' there through Ui.Run. Message and input boxes that a step opens are answered from Ui.Answers
''' (a button caption, or the text to type; a file or folder dialog takes its path); what they
''' said is kept in Ui.Seen.
''' </summary>
Friend Module Ui

    Friend ReadOnly Answers As New Queue(Of String)
    Friend ReadOnly Seen As New List(Of String)
    ''' <summary>What the boxes of the start said.</summary>
    Friend StartSeen As String()
    Private MainWindow As Form1
    Private WithEvents Ticker As System.Windows.Forms.Timer
    Private ReadOnly Ready As New ManualResetEvent(False)
    ''' <summary>Until then, a box waits while the splash is on screen (a user cannot see it).</summary>
    Private SplashDeadline As Date

    ''' <summary>
    ''' Runs the program as its Sub Main does: My.Application with the default Form1 as the main
    ''' form, on a new library, as a first start with the splash on (no settings yet); the first
    ''' start's questions are answered No once the splash has gone. The tests begin when the main
    ''' window shows without the splash.
    ''' </summary>
    Friend Sub Launch()
        ModDB.DBFile = NewLibrary()
        ModDB.myConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ModDB.DBFile
        SplashDeadline = Date.Now.AddSeconds(15)
        Ticker = New System.Windows.Forms.Timer() With {.Interval = 50, .Enabled = True}
        AddHandler Application.Idle, AddressOf FirstIdle
        Global.eLIB.My.MyProject.Application.Run(New String() {})
    End Sub

    ''' <summary>
    ''' A later start, with the splash on as it is by default: 0 when the splash has gone and the
    ''' main window is enabled and takes clicks.
    ''' </summary>
    Friend Function LaterStart() As Integer
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Split1", "200")
        ModRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "CheckVersion", "NO")
        Dim takes As Boolean = False
        Dim runner As New Thread(Sub()
                                     Run(Sub() takes = Not Application.OpenForms.OfType(Of SplashScreen1)().Any() AndAlso MainWindow.Enabled AndAlso TakesClicks(MainWindow.TreeView1))
                                     Run(Sub() MainWindow.Close())
                                 End Sub)
        runner.Start()
        Launch()
        runner.Join()
        Return If(takes, 0, 1)
    End Function

    Private Function SplashShown() As Boolean
        Return Application.OpenForms.OfType(Of SplashScreen1)().Any(Function(s) s.Visible) AndAlso Date.Now < SplashDeadline
    End Function

    Private Sub FirstIdle(ByVal sender As Object, ByVal e As EventArgs)
        MainWindow = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
        If MainWindow Is Nothing OrElse Not MainWindow.Visible OrElse SplashShown() Then Exit Sub
        RemoveHandler Application.Idle, AddressOf FirstIdle
        StartSeen = Seen.ToArray()
        Ready.Set()
    End Sub

    ''' <summary>Runs the step on the program's thread; its exception comes back here.</summary>
    Friend Sub Run(ByVal stepToRun As Action)
        Ready.WaitOne()
        Dim failure As Exception = Nothing
        MainWindow.Invoke(New MethodInvoker(Sub()
                                                Try
                                                    stepToRun()
                                                Catch ex As Exception
                                                    failure = ex
                                                End Try
                                            End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        If SplashShown() Then Exit Sub
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim dialog As Object = If(f.GetType().Name = "DialogForm", f.GetType().GetField("owner", flags).GetValue(f), Nothing)
            If (TypeOf dialog Is FileDialog OrElse TypeOf dialog Is FolderBrowserDialog) AndAlso f.Enabled AndAlso Answers.Count > 0 Then
                Dim button As Reflection.FieldInfo = GetType(FolderBrowserDialog).GetField("okButton", flags)
                If TypeOf dialog Is FileDialog Then
                    CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = Answers.Dequeue()
                    button = GetType(FileDialog).GetField("openSaveButton", flags)
                Else
                    CType(dialog, FolderBrowserDialog).SelectedPath = Answers.Dequeue()
                End If
                ' Later, so that this tick ends and the next one answers the boxes that OK opens.
                f.BeginInvoke(New MethodInvoker(AddressOf CType(button.GetValue(dialog), Button).PerformClick))
            End If
            Dim box As TextBox = f.Controls.OfType(Of TextBox)().FirstOrDefault()
            Dim isMessage As Boolean = f.GetType().Name = "MessageBoxForm"
            If Not isMessage AndAlso Not (f.GetType() Is GetType(Form) AndAlso box IsNot Nothing) Then Continue For
            Dim said As String = If(isMessage, CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)), f.Controls.OfType(Of Label)().First().Text)
            Seen.Add(f.Text & ": " & said)
            Dim answer As String = If(Answers.Count > 0, Answers.Dequeue(), Nothing)
            If Not isMessage Then
                If answer IsNot Nothing Then box.Text = answer
                answer = If(answer Is Nothing, "Cancel", "OK")
            End If
            Dim buttons As List(Of Button) = f.Controls.OfType(Of Button)().ToList()
            Dim target As Button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = If(answer, "OK"))
            If target Is Nothing Then target = buttons.Last()
            target.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Whether mouse clicks reach the control: Mono's window record, which its X11 driver asks
    ''' before it hands on a click, says whether the window and its parents are enabled.
    ''' </summary>
    Friend Function TakesClicks(ByVal target As Control) As Boolean
        Dim record As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd")
        Dim window As Object = record.GetMethod("ObjectFromHandle").Invoke(Nothing, {target.Handle})
        Return CBool(record.GetProperty("Enabled").GetValue(window))
    End Function

    ''' <summary>The main window: the default instance that the program made.</summary>
    Friend Function MainForm() As Form1
        Return Global.eLIB.My.MyProject.Forms.Form1
    End Function

    ''' <summary>
    ''' A new library file made from the program's empty library. The comic pages and downloads of the
    ''' last library go, as they do when the program closes: book ids start again.
    ''' </summary>
    Friend Function NewLibrary() As String
        If Directory.Exists(ModCBZCBR.UsrTmpDir) Then Directory.Delete(ModCBZCBR.UsrTmpDir, True)
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
        IO.File.WriteAllBytes(file, Global.eLIB.My.Resources.DB_Empty)
        Return file
    End Function

End Module
