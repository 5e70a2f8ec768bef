Imports System.Net

Module ModNet
    ' << Web Updates >>
    Public Const eLIBversion As String = "http://updates.example/version.txt"
    Public UseProxy As Boolean = False
    Public ProxyAddress As String = ""
    Public ProxyPort As Integer = 80
    Public ProxyUser As String = ""
    Public ProxyDomain As String = ""
    Public ProxyPass As String = ""

    ' Use a GET query to get the last version on the website and compare it to the current one :
    Public Sub GetVersion()
        ' The final Finally restores the cursor on every path.
        Form1.Cursor = Cursors.WaitCursor
        Dim filePath As String = Application.StartupPath & "\version.txt"
        Dim credential As NetworkCredential = Nothing
        Dim myWebProxy As WebProxy = Nothing

        ' try to delete file if not deleted
        Try
            ' Removing a stale file keeps a previous run's version from being read as fresh.
            If System.IO.File.Exists(filePath) Then
                System.IO.File.Delete(filePath)
            End If
        Catch ex As Exception

        Finally
            ' eventually erase file (an error is caught above already)
            Try
                System.IO.File.Delete(filePath)
            Catch ex As Exception
            End Try
        End Try

        ' Get proxy configuration
        If UseProxy Then
            ' If construction fails, the proxy stays Nothing and the download step reports a
            ' connection error.
            Try
                credential = New NetworkCredential(ProxyUser, ProxyPass, ProxyDomain)
                myWebProxy = New WebProxy(ProxyAddress, ProxyPort)
            Catch ex As Exception

            End Try
        Else
            Try
                credential = New NetworkCredential
                ' A proxy without an address sends requests directly.
                myWebProxy = New WebProxy
            Catch ex As Exception

            End Try
        End If


        Try
            ' Set credentials by settings
            myWebProxy.Credentials = credential
            ' Create WebClient class 
            Using Client As New WebClient         ' New instance of webclient 
                Client.Proxy = myWebProxy              ' Update some properties of the object : set proxy
                Client.Credentials = credential       ' Same than proxy but for this instance
                ' This replaces the client's credentials set above with the user's default
                ' credentials. The proxy keeps its own credentials.
                Client.UseDefaultCredentials = True   ' Use user settings
                ' Download version file for current version :
                Client.DownloadFile(eLIBversion, filePath)
            End Using
            ' enable to check for file to be deleted
            My.Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "INFO : You can desactivate automatic version check in menu:" & vbCrLf & "-> Tools -> Preferences -> Updates", MsgBoxStyle.Critical, "Connection error")
        End Try

        ' Verify version file :
        Try
            ' The file was deleted before downloading, so it exists only if this call's download
            ' succeeded. Otherwise this box follows the connection error.
            If System.IO.File.Exists(filePath) Then
                ' Load update file; versions compare part by part, a missing part counting as 0
                Dim CurrentVersion As New Version(String.Join(".", (Trim(System.IO.File.ReadAllText(filePath)) & ".0.0.0").Split("."c), 0, 4))
                Dim MyVersion As Version = My.Application.Info.Version
                If CurrentVersion > MyVersion Then
                    MsgBox("A new version is available (" & CurrentVersion.ToString & "), you have version " & MyVersion.ToString & ".", MsgBoxStyle.Information, "New version")
                ElseIf CurrentVersion < MyVersion Then
                    MsgBox("You have higher version !? (" & MyVersion.ToString & ") ?! than current : (" & CurrentVersion.ToString & ")", MsgBoxStyle.Information, "Strange ...")
                End If
            Else
                MsgBox("There has been a problem checking the version of eLIB, please retry later.", MsgBoxStyle.Critical, "Cannot retrieve last version")
            End If

        Catch ex As Exception
            ' The file did not hold a version.
            MsgBox("There has been a problem checking the version of eLIB, please retry later.", MsgBoxStyle.Critical, "Cannot retrieve last version")
        Finally
            ' delete version file if still exists
            Try
                System.IO.File.Delete(filePath)
            Catch ex As Exception
            End Try
            ' end : set back normal cursor
            Form1.Cursor = Cursors.Default
        End Try
    End Sub

End Module
