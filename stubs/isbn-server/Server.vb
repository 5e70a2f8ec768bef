' Stand-in for the web sites the program reads: www.books-by-isbn.com (ISBN lookup page and
' cover), www.amazon.com (summary page) and updates.example (version.txt). It is a small web
' proxy on 127.0.0.1: Preferences > proxy points the program at it. Every page is made from the
' book data in books.tsv and from version.txt, in the folder given at start.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Module Server

    Private Class Book
        Public Isbn13, Isbn10, Title, Authors(), Publisher, Summary As String
        Public Published As Date
        Public Cover As Color
    End Class

    ''' <summary>IsbnServer.exe PORT [DATA_FOLDER]: serves until stopped.</summary>
    Public Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        Start(port, If(args.Length > 1, args(1), AppDomain.CurrentDomain.BaseDirectory))
        Console.WriteLine("Serving on 127.0.0.1:" & port.ToString())
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Listens on 127.0.0.1:port in the background; Stop() on the result ends it.</summary>
    Public Function Start(ByVal port As Integer, ByVal dataFolder As String) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              Try
                                                  Using client As TcpClient = listener.AcceptTcpClient()
                                                      Answer(client.GetStream(), dataFolder)
                                                  End Using
                                              Catch ex As SocketException
                                                  Exit Do
                                              Catch ex As ObjectDisposedException
                                                  Exit Do
                                              Catch ex As IOException
                                                  ' The client went away; serve the next one.
                                              End Try
                                          Loop
                                      End Sub)
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    Private Sub Answer(ByVal stream As NetworkStream, ByVal dataFolder As String)
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim requestLine As String = reader.ReadLine()
        Dim header As String = reader.ReadLine()
        Do While Not String.IsNullOrEmpty(header)
            header = reader.ReadLine()
        Loop
        Dim status As String = "404 Not Found"
        Dim contentType As String = "text/plain"
        Dim body() As Byte = Encoding.UTF8.GetBytes("Not found")
        Dim target As Uri = Nothing
        If requestLine IsNot Nothing AndAlso requestLine.Split(" "c).Length = 3 AndAlso Uri.TryCreate(requestLine.Split(" "c)(1), UriKind.Absolute, target) Then
            Dim path As String = target.AbsolutePath
            Select Case target.Host.ToLowerInvariant()
                Case "www.books-by-isbn.com"
                    If path = "/cgi-bin/isbn-lookup.pl" Then
                        Dim isbn As String = Web.HttpUtility.ParseQueryString(target.Query)("isbn")
                        Dim b As Book = Find(dataFolder, Function(x) x.Isbn13 = isbn)
                        status = "200 OK" : contentType = "text/html; charset=utf-8"
                        body = Encoding.UTF8.GetBytes(If(b Is Nothing, NotFoundPage(isbn), LookupPage(b)))
                    ElseIf path.StartsWith("/covers/") AndAlso path.EndsWith(".png") Then
                        Dim b As Book = Find(dataFolder, Function(x) "/covers/" & x.Isbn13 & ".png" = path)
                        If b IsNot Nothing Then
                            status = "200 OK" : contentType = "image/png"
                            body = CoverPicture(b)
                        End If
                    End If
                Case "www.amazon.com"
                    If path.StartsWith("/dp/") Then
                        Dim isbn As String = path.Substring(4)
                        Dim b As Book = Find(dataFolder, Function(x) x.Isbn10 = isbn)
                        status = "200 OK" : contentType = "text/html; charset=utf-8"
                        body = Encoding.UTF8.GetBytes(If(b Is Nothing, NotFoundPage(isbn), SummaryPage(b)))
                    End If
                Case "updates.example"
                    If path = "/version.txt" Then
                        status = "200 OK"
                        body = File.ReadAllBytes(IO.Path.Combine(dataFolder, "version.txt"))
                    End If
            End Select
        End If
        Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & contentType & vbCrLf & "Content-Length: " & body.Length.ToString() & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
    End Sub

    ''' <summary>Reads books.tsv (a header line, then one book a line) and returns the first match.</summary>
    Private Function Find(ByVal dataFolder As String, ByVal match As Func(Of Book, Boolean)) As Book
        For Each line As String In File.ReadAllLines(IO.Path.Combine(dataFolder, "books.tsv"), Encoding.UTF8).Skip(1)
            Dim f() As String = line.Split(ControlChars.Tab)
            If f.Length < 8 Then Continue For
            Dim b As New Book With {.Isbn13 = f(0), .Isbn10 = f(1), .Title = f(2), .Authors = f(3).Split(";"c), .Publisher = f(4),
                                    .Published = Date.ParseExact(f(5), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), .Summary = f(6), .Cover = ColorTranslator.FromHtml(f(7))}
            If match(b) Then Return b
        Next
        Return Nothing
    End Function

    Private Function Html(ByVal text As String) As String
        Return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    ''' <summary>The lookup page: title, authors, publisher with date, and the cover, a line each.</summary>
    Private Function LookupPage(ByVal b As Book) As String
        Dim authors As String = String.Join(ChrW(&H201A) & " ", b.Authors.Select(Function(a) "<a href=""/author/" & Uri.EscapeDataString(a) & """>" & Html(a) & "</a>"))
        Return "<html><head><title>" & Html(b.Title) & "</title></head><body>" & vbLf &
               "<h1 class=""title"">" & Html(b.Title) & "</h1>" & vbLf &
               "<h2 class=""aut"">by " & authors & "</h2>" & vbLf &
               "<p class=""pubinf""><a href=""/publisher/" & Uri.EscapeDataString(b.Publisher) & """>" & Html(b.Publisher) & "</a>, " & b.Published.ToString("d MMMM yyyy", Globalization.CultureInfo.InvariantCulture) & "</p>" & vbLf &
               "<img class=""cover"" alt=""" & Html(b.Title) & """ src=""/covers/" & b.Isbn13 & ".png"">" & vbLf &
               "</body></html>" & vbLf
    End Function

    ''' <summary>The product page: the summary on the line after its wrapper.</summary>
    Private Function SummaryPage(ByVal b As Book) As String
        Return "<html><head><title>" & Html(b.Title) & "</title></head><body>" & vbLf &
               "<div class=""productDescriptionWrapper"">" & vbLf &
               Html(b.Summary) & vbLf &
               "</div>" & vbLf &
               "</body></html>" & vbLf
    End Function

    Private Function NotFoundPage(ByVal isbn As String) As String
        Return "<html><body>" & vbLf & "<p>No book was found for ISBN " & Html(If(isbn, "")) & ".</p>" & vbLf & "</body></html>" & vbLf
    End Function

    ''' <summary>A 150 x 200 picture in the book's colour, with its title written on it.</summary>
    Private Function CoverPicture(ByVal b As Book) As Byte()
        Using picture As New Bitmap(150, 200)
            Using g As Graphics = Graphics.FromImage(picture)
                g.Clear(b.Cover)
                Try
                    Using font As New Font(FontFamily.GenericSansSerif, 12)
                        g.DrawString(b.Title, font, Brushes.White, New RectangleF(10, 20, 130, 160))
                    End Using
                Catch ex As Exception
                    ' No font on this machine: the colour alone.
                End Try
            End Using
            Using ms As New MemoryStream()
                picture.Save(ms, Imaging.ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End Using
    End Function

End Module
