Module ModProcess

    ''' <summary>
    ''' Opens the file with its associated program. A missing path returns silently, and ErrorDialog
    ''' reports when no program is associated.
    ''' </summary>
    Public Sub StartProcess(ByVal Path As String, Optional WindowMaximized As Boolean = False)
        If Not IO.File.Exists(Path) Then Exit Sub
        Dim l_myProc As New Process
        With l_myProc
            ' Exited only fires with this set, and its handler disposes the Process.
            .EnableRaisingEvents = True
            AddHandler l_myProc.Exited, AddressOf OnProcessExit
            .StartInfo.FileName = Path
            ' Mono does not hand a document to the desktop's opener itself, so xdg-open is asked,
            ' with the path as the file system names it (a path joined with "\" is mapped).
            If Environment.OSVersion.Platform = PlatformID.Unix Then .StartInfo.FileName = "xdg-open" : .StartInfo.Arguments = """" & IO.Path.GetFullPath(Path) & """"
            .StartInfo.ErrorDialog = True
            If WindowMaximized Then .StartInfo.WindowStyle = ProcessWindowStyle.Maximized
            Try
                .Start()
            Catch ex As System.ComponentModel.Win32Exception
                ' No program opens the file (Windows' error dialog has said so); nothing was started.
            End Try
        End With
    End Sub

    Private Sub OnProcessExit(sender As Object, e As EventArgs)
        Dim p As Process = DirectCast(sender, Process)
        p.Dispose()
        p = Nothing
    End Sub

End Module
