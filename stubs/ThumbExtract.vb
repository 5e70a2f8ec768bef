' Stand-in for ThumbExtract, which asks Windows' shell thumbnail handlers for a book's picture.
' That renderer is not rebuilt: a PDF's first page comes from Debian's pdftoppm (poppler-utils),
' scaled to the size asked, and any other file gets a blank placeholder of that size.
Namespace ThumbExtract

    Public Class modExtract

        Public Shared Function ExtractImage(ByVal path As String, ByVal width As Integer, ByVal height As Integer) As Bitmap
            If IO.Path.GetExtension(path).ToLowerInvariant() = ".pdf" Then
                Dim prefix As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
                Try
                    Dim info As New Diagnostics.ProcessStartInfo("pdftoppm", String.Format("-png -singlefile -f 1 -l 1 -scale-to-x {0} -scale-to-y {1} ""{2}"" ""{3}""", width, height, path, prefix))
                    info.UseShellExecute = False
                    Using p As Diagnostics.Process = Diagnostics.Process.Start(info)
                        p.WaitForExit()
                    End Using
                    If IO.File.Exists(prefix & ".png") Then
                        Using page As New Bitmap(prefix & ".png")
                            Return New Bitmap(page)
                        End Using
                    End If
                Catch ex As ComponentModel.Win32Exception
                    ' No pdftoppm on this machine: the placeholder below.
                Finally
                    IO.File.Delete(prefix & ".png")
                End Try
            End If
            Dim blank As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(blank)
                g.Clear(Color.White)
            End Using
            Return blank
        End Function

    End Class

End Namespace
