Imports System.IO
Partial Public NotInheritable Class SplashScreen1

  ''' <summary>
  ''' Whether the timer or something else closes the splash, Form1 is re-enabled and brought to the
  ''' front.
  ''' </summary>
  Private Sub SplashScreen1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    Form1.Enabled = True
    Form1.Activate()
  End Sub
  Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'Set up the dialog text at runtime according to the application's assembly information.

    Timer1.Interval = 4000   ' Set the Interval property to 4 seconds (4000 milliseconds)
    ' The 4000 ms set above overrides the designer's 5000, so the splash closes after about 4
    ' seconds.
    Timer1.Enabled = True    ' Enable the timer
    Timer1.Start()           ' Start the timer

    If My.Application.Info.Title <> "" Then
      ApplicationTitle.Text = My.Application.Info.Title & vbCrLf & vbCrLf & "The Ultimate eBook Library !"
    Else
      'If the application title is missing, use the application name, without the extension
      ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
    End If

    Version.Text = "Version: " & String.Format(" {0}", My.Application.Info.Version.ToString)

    Copyright.Text = My.Application.Info.Copyright

  End Sub

  Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    ' Stopping first keeps the tick from firing again while the form closes.
    Timer1.Stop()
    Timer1.Enabled = False
    Me.Close()
    ' Under Mono an open message box (the first start's questions in Form1_Load) keeps the splash
    ' from closing: it is hidden, and closes as Form1 is shown, before the first start's scan.
    If Visible Then Hide() : AddHandler Form1.Shown, Sub() Close()
  End Sub
End Class
