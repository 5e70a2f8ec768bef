''' <summary>
''' Looks up book details by ISBN from web sources and keeps them in eBOOKnet objects. Creating an
''' eBOOKnet turns the ISBN into both its 10- and 13-digit forms using the checksum helpers. It then
''' downloads a books-by-isbn.com page and a summary page into the application data folder with
''' DownloadHTML, scans each one line by line for known markup, and deletes it. A cover found on the
''' page is fetched with DownloadPIC into a fixed temporary file and kept as a 150×200 thumbnail in
''' bytes. Every request uses the same proxy setup, taken from UseProxy and the Proxy* values, and
''' most failures are caught so that the affected fields simply stay empty.
''' </summary>
Module ModNetISBN

    ''' <summary>
    ''' Sent as the access_key query parameter of the XML request that ExtractISBNDBcomDATA builds.
    ''' </summary>
    Private Const ISBNDBKey As String = "YOUR_ISBNDB_ACCESS_KEY"


#Region "ISBN Checks"
    ''' <summary>
    ''' Accepts only 13 digits that start with 978 and whose last digit matches the EAN-13 check,
    ''' where weights 1 and 3 alternate from the left and the check digit is (10 - sum mod 10) mod
    ''' 10.
    ''' </summary>
    Private Function bVerifySum13(ByRef s As String) As Boolean
        Dim nSum As Integer
        If Not s Like StrDup(13, "#") Then Return False
        If Mid(s, 1, 3) <> "978" Then Return False

        ' 30 is the weighted sum of the fixed leading 9 and 7 (9×1 + 7×3), so the loop starts at
        ' the 8 in position 3. For 978030640615 the sum over positions 1 to 12 is 93, which gives
        ' check digit (10 - 3) mod 10 = 7.
        nSum = 30
        ' Each pass adds an odd position at weight 1 and the even position after it at weight 3,
        ' covering positions 3 to 12.
        For i As Integer = 4 To 12 Step 2
            nSum += Convert.ToInt32(Mid(s, i - 1, 1)) + 3 * Convert.ToInt32(Mid(s, i, 1))
        Next

        ' The outer Mod 10 turns a remainder of 0 into check digit 0 instead of 10.
        If Mid(s, 13, 1) <> ((10 - (nSum Mod 10)) Mod 10).ToString Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Builds the ISBN-10 from the nine digits after the prefix and appends the mod-11 check digit.
    ''' The prefix itself is not checked, and a non-digit in positions 4 to 12 makes Convert.ToInt32
    ''' throw to the caller.
    ''' </summary>
    Private Function sConvertN13toN10(ByRef s As String) As String
        Dim nSum, nSum1 As Integer
        Dim sISBN10 As String

        sISBN10 = Mid(s, 4, 9)
        nSum = 0
        For i As Integer = 10 To 2 Step -1
            ' Weight i goes to position 11 - i, so positions 1 to 9 get weights 10 down to 2. For
            ' 030640615 the sum is 0+27+0+42+24+0+24+3+10 = 130.
            nSum += i * Convert.ToInt32(Mid(sISBN10, 10 - (i - 1), 1))
        Next i

        If nSum Mod 11 = 0 Then
            Return sISBN10 & "0"
        Else
            nSum1 = 1
            ' Finds the smallest addend that makes the total a multiple of 11. It is at most 10,
            ' because sum mod 11 is between 1 and 10 here. For 130 (130 mod 11 = 9) the loop stops
            ' at 2, giving 0306406152.
            Do Until (nSum + nSum1) Mod 11 = 0
                nSum1 += 1
            Loop
            ' A check value of 10 is written as X.
            If nSum1 = 10 Then
                Return sISBN10 & "X"
            Else
                Return sISBN10 & nSum1.ToString
            End If
        End If

    End Function

    ''' <summary>
    ''' Applies the ISBN-10 rule: positions 1 to 9 weighted 10 down to 2, plus the check value (X
    ''' counts as 10), must total a multiple of 11. For 0306406152 the total is 130 + 2 = 132 = 12 ×
    ''' 11.
    ''' </summary>
    Private Function bVerifySum10(ByRef s As String) As Boolean
        'bVerifySum = True if checksum verifies ; false otherwise
        Dim nSum As Integer

        ' Nine digits and a check digit (X for 10), or it does not verify.
        If Not s Like StrDup(9, "#") & "[0-9Xx]" Then Return False
        nSum = 0
        For i As Integer = 10 To 2 Step -1
            nSum += Convert.ToInt32(Mid(s, 10 - (i - 1), 1)) * i
        Next i

        ' A check digit of 0 adds nothing, so a zero remainder at this point already settles it.
        If nSum Mod 11 = 0 And Mid(s, 10, 1) = "0" Then Return True

        ' A lowercase x is accepted as well, matching the pattern above.
        If Mid(s, 10, 1).ToUpper = "X" Then
            nSum += 10
        Else
            nSum += Convert.ToInt32(Mid(s, 10, 1))
        End If

        If nSum Mod 11 <> 0 Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Puts 978 in front of the first nine characters, uses the same weighted sum as bVerifySum13
    ''' and appends the EAN-13 check digit. The ISBN-10 check digit is dropped. For 0306406152 the
    ''' result is 9780306406157.
    ''' </summary>
    Private Function sConvertN10toN13(ByRef s As String) As String
        Dim nSum As Integer
        Dim sISBN13 As String

        ' Starting at 30 accounts for the 9 and 7 of the prefix, as in bVerifySum13.
        nSum = 30
        sISBN13 = "978" & Mid(s, 1, 9)
        For i As Integer = 4 To 12 Step 2
            nSum += Convert.ToInt32(Mid(sISBN13, i - 1, 1)) + 3 * Convert.ToInt32(Mid(sISBN13, i, 1))
        Next i

        Return sISBN13 & ((10 - (nSum Mod 10)) Mod 10).ToString
    End Function

#End Region

#Region "Communications"
    ''' <summary>
    ''' Downloads a page as text into the file ID.html under the application data folder and returns
    ''' that path. On failure it shows the error in a message box and returns an empty string.
    ''' Callers test the path with File.Exists and delete the file once it is parsed.
    ''' </summary>
    Private Function DownloadHTML(ByVal URL As String, ByVal ID As String) As String
        Dim eFp As String = ""
        Dim sPath, sFile As String
        sPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName)
        ' Pages are cached in the application data folder under a file named by the ID. Calls
        ' sharing an ID overwrite each other and must not overlap. The extension keeps the file
        ' apart from the folder of the same ID where a comic's pages are unpacked.
        sFile = sPath & "\" & ID.ToString & ".html"
        Dim WebCredentials As Net.NetworkCredential = Nothing
        Dim WebProxied As Net.WebProxy = Nothing

        Try
            ' A leftover file is removed first. If it is locked, the error is ignored here and the
            ' later write decides the outcome.
            If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
        Catch exx As Exception

        End Try

        ' With a proxy, the proxy gets the configured credentials. Otherwise an empty WebProxy
        ' with no address is used, so requests are not routed through a proxy.
        If UseProxy Then
            Try
                WebCredentials = New Net.NetworkCredential(ProxyUser, ProxyPass, ProxyDomain)
                WebProxied = New Net.WebProxy(ProxyAddress, ProxyPort)
            Catch ex As Exception

            End Try
        Else
            Try
                WebCredentials = New Net.NetworkCredential()
                WebProxied = New Net.WebProxy()
            Catch ex As Exception

            End Try
        End If

        ' If a constructor above threw, WebProxied is Nothing and this assignment throws. That
        ' lands in the catch, which returns an empty string.
        Try
            WebProxied.Credentials = WebCredentials
            Dim clt As New Net.WebClient
            clt.Proxy = WebProxied
            clt.Credentials = WebCredentials
            clt.UseDefaultCredentials = True

            If Not IO.Directory.Exists(sPath) Then IO.Directory.CreateDirectory(sPath)

            Try
                If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
            Catch exx As Exception

            End Try

            ' The file was just deleted, so appending writes exactly the downloaded text.
            IO.File.AppendAllText(sFile, clt.DownloadString(URL))
            ' Lets the UI message loop run after the synchronous download.
            My.Application.DoEvents()
            eFp = sFile
        Catch e As Exception
            MsgBox(e.Message)
            eFp = ""
        End Try

        Return eFp
    End Function

    ''' <summary>
    ''' Downloads an image to the fixed file TMP1.jpg and loads it with Image.FromFile, which keeps
    ''' the file open until the returned image is disposed. The caller must therefore dispose it
    ''' before the next call. A failure at any step, from proxy setup to decoding, gives Nothing.
    ''' </summary>
    Public Function DownloadPIC(ByVal URL As String) As Image
        Dim eFp As Image = Nothing
        Dim sPath, sFile As String
        sPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName)
        sFile = sPath & "\TMP1.jpg"
        Dim WebCredentials As Net.NetworkCredential = Nothing
        Dim WebProxied As Net.WebProxy = Nothing

        Try
            If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
        Catch exx As Exception

        End Try

        If UseProxy Then
            Try
                WebCredentials = New Net.NetworkCredential(ProxyUser, ProxyPass, ProxyDomain)
                WebProxied = New Net.WebProxy(ProxyAddress, ProxyPort)
            Catch ex As Exception

            End Try
        Else
            Try
                WebCredentials = New Net.NetworkCredential()
                WebProxied = New Net.WebProxy()
            Catch ex As Exception

            End Try
        End If

        Try
            WebProxied.Credentials = WebCredentials
            Dim clt As New Net.WebClient
            clt.Proxy = WebProxied
            clt.Credentials = WebCredentials
            clt.UseDefaultCredentials = True

            If Not IO.Directory.Exists(sPath) Then IO.Directory.CreateDirectory(sPath)

            clt.DownloadFile(URL, sFile)
            My.Application.DoEvents()

            eFp = Image.FromFile(IO.Path.GetFullPath(sFile))
        Catch ex As Exception
            eFp = Nothing
        End Try

        Return eFp
    End Function
#End Region

#Region "ISBN Related"
    ''' <summary>
    ''' Holds the text fields gathered from the XML lookup service. Each field is Nothing until an
    ''' element fills it.
    ''' </summary>
    Private Structure eBOOK
        Dim eTitle As String
        Dim ePublisher As String
        Dim eAuthor As String
        Dim eYear As String
        Dim eSummary As String
        Dim eCoverURL As String
    End Structure

    ''' <summary>
    ''' Decodes only these nine entities. Any other entity, such as a numeric one not listed here,
    ''' is left as written.
    ''' </summary>
    Public Function ConvertHTMLTags(ByVal Entry As String) As String
        Dim eFix As String = Entry
        eFix = Replace(eFix, "&amp;", "&")
        eFix = Replace(eFix, "&#35;", "#")
        eFix = Replace(eFix, "&#39;", "'")
        eFix = Replace(eFix, "&quot;", """")
        eFix = Replace(eFix, "&lt;", "<")
        eFix = Replace(eFix, "&gt;", ">")
        eFix = Replace(eFix, "&#45;", "-")
        eFix = Replace(eFix, "&#95;", "_")
        eFix = Replace(eFix, "&nbsp;", " ")
        Return eFix
    End Function
#End Region

#Region "eBOOK.net Nested Classes"
    ''' <summary>
    ''' Gathers one book's details at construction time. The constructor does all the network work
    ''' and the read-only properties just return what was found, so a field that no source supplied
    ''' stays Nothing.
    ''' </summary>
    Public Class eBOOKnet

        ''' <summary>
        ''' Chooses which site DlAmazonSummary asks for the summary. ES has no case of its own and
        ''' falls back to the English address.
        ''' </summary>
        Private Enum LANG_USED
            EN = 0
            FR = 1
            DE = 2
            ES = 3
        End Enum

        Private pTitle As String
        Private pCover() As Byte
        Private pYear As String
        Private pAuthor As String
        Private pPublisher As String
        Private pSummary As String
        Private pID As Integer
        Private pISBN As String
        ''' <summary>
        ''' pISBN10c and pISBN13c keep the caller's text, hyphens included, and only the one
        ''' matching the input length is set.
        ''' </summary>
        Private pISBN10c As String
        Private pISBN13c As String
        Private pISBN10 As String
        Private pISBN13 As String
        Private pLang As LANG_USED = LANG_USED.EN


        ''' <summary>
        ''' The ISBN must be converted first, because both lookups build their addresses from
        ''' pISBN13 and pISBN10. A 10- or 13-character ISBN with a non-digit where a digit is
        ''' converted throws out of the constructor.
        ''' </summary>
        Sub New(ID As Integer, ISBN As String)
            pISBN = ISBN
            pID = ID
            AutoISBNConvert(ISBN)

            ' Start Retrieving information
            GetBOOKS_BY_ISBNcomData()

            ' pLang is still EN here, so the request goes to the English address keyed by the
            ' ISBN-10. The result replaces a summary from the first source only when it is not
            ' empty.
            Dim sTmp As String = DlAmazonSummary()
            If sTmp <> "" Then pSummary = sTmp

        End Sub

        ReadOnly Property Title As String
            Get
                Return pTitle
            End Get
        End Property

        ReadOnly Property Year As String
            Get
                Return pYear
            End Get
        End Property

        ReadOnly Property Summary As String
            Get
                Return pSummary
            End Get
        End Property

        ReadOnly Property Author As String
            Get
                Return pAuthor
            End Get
        End Property

        ReadOnly Property Publisher As String
            Get
                Return pPublisher
            End Get
        End Property

        ReadOnly Property Cover As Byte()
            Get
                Return pCover
            End Get
        End Property

        ReadOnly Property ISBN10 As String
            Get
                Return pISBN10
            End Get
        End Property

        ReadOnly Property ISBN13 As String
            Get
                Return pISBN13
            End Get
        End Property


        '-- PART DOWNLOADING INFO : BOOKS-BY-ISBN.COM
        Private Sub GetBOOKS_BY_ISBNcomData()
            Dim sURL, eFp As String

            ' Uses the ISBN-13. If AutoISBNConvert could not set it, the address ends at isbn=
            ' with no value.
            sURL = "http://www.books-by-isbn.com/cgi-bin/isbn-lookup.pl?isbn=" & pISBN13
            eFp = ""
            ' DownloadHTML returns an empty string on failure, so the File.Exists check below then
            ' skips the parsing.
            Try
                eFp = DownloadHTML(sURL, pID)
            Catch ex As Exception

            End Try

            ' Start WEB FILE processing
            If IO.File.Exists(eFp) Then

                ' Extract date from web file
                ExtractFromBOOKS_BY_ISBNWebFile(pID, eFp)

                ' A failed delete is ignored. The next DownloadHTML for this ID removes the file
                ' before writing.
                Try
                    ' Delete it
                    IO.File.Delete(eFp)
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' Scans the saved page line by line and recognises four marker lines by their class
        ''' attributes. Each value sits at a fixed piece of the split line, so a marker and its
        ''' value must share one line. Found values reach the fields only at the end.
        ''' </summary>
        Private Sub ExtractFromBOOKS_BY_ISBNWebFile(ByVal ID As Integer, ByVal HtmlFilePath As String)
            Dim Tmp_Author As String = ""
            Dim Tmp_Summary As String = ""
            Dim Tmp_Editor As String = ""
            Dim Tmp_Title As String = ""
            Dim Tmp_Year As String = ""
            Dim Tmp_CoverURL As String = ""
            Dim bmpTMPcover As Image = Nothing

            ' File number 1 is a global VB handle that ExtractCommentAmazonISBN also uses, so the
            ' two must not run at the same time. The Finally block frees it.
            FileOpen(1, HtmlFilePath, OpenMode.Input)
            Try
                Do While Not EOF(1)
                    Dim TmpB As String = LineInput(1)
                    ' Splitting on < and > alternates text and tag pieces. For <h1
                    ' class="title">Some Book</h1> the pieces are "", the tag, "Some Book", "/h1"
                    ' and "", so the title is piece 2.
                    Dim TmpC() As String = TmpB.Split(New Char() {ChrW(0), "<"c, ">"c})
                    If LCase(TmpB).Contains("<h1 class=""title"">") Then
                        ' Get Title : Good 
                        Tmp_Title = ConvertHTMLTags(TmpC(2))
                    ElseIf LCase(TmpB).Contains("<p class=""pubinf"">") Then
                        ' Get Editor and date published : Good
                        Tmp_Editor = ConvertHTMLTags(TmpC(4))
                        ' The year is the last four characters of piece 6. A shorter piece throws,
                        ' which ends the whole scan in the outer Catch, but values already found
                        ' are still stored below.
                        Tmp_Year = ConvertHTMLTags(TmpC(6).Substring((TmpC(6).Length - 4), 4))
                    ElseIf LCase(TmpB).Contains("<h2 class=""aut"">") Then
                        ' Get Author : Good
                        For i As Integer = 3 To TmpC.Length - 1
                            ' Keeps only text pieces from index 3 on. Pieces that contain span,
                            ' href, a slash or the single low quote character are dropped, as are
                            ' empty ones, and the rest are joined with commas.
                            If Not LCase(TmpC(i)).Contains("span") And TmpC(i) <> "" And Not TmpC(i).Contains("/") And Not LCase(TmpC(i)).Contains("href") And Not TmpC(i).Contains("‚") Then
                                If Tmp_Author.Length > 0 Then
                                    Tmp_Author = Tmp_Author & ", " & ConvertHTMLTags(TmpC(i))
                                Else
                                    Tmp_Author = ConvertHTMLTags(TmpC(i))
                                End If

                            End If
                        Next
                    ElseIf LCase(TmpB).Contains("<img class=""cover""") Then
                        ' Get cover
                        Dim TmpD() As String = TmpB.Split(New Char() {ChrW(0), """"c})
                        ' Piece 5 of a split on double quotes is taken as the image address. An
                        ' address starting with a slash gets the site's host put in front.
                        If TmpD(5).StartsWith("/") Then
                            Tmp_CoverURL = "http://www.books-by-isbn.com" & TmpD(5)
                        Else
                            Tmp_CoverURL = TmpD(5)
                        End If
                        Try
                            Dim Original As Image = DownloadPIC(Tmp_CoverURL)
                            ' The thumbnail is forced to 150×200 whatever the original
                            ' proportions. If DownloadPIC returned Nothing, this line throws, the
                            ' catch swallows it and the cover stays unset.
                            bmpTMPcover = Original.GetThumbnailImage(150, 200, Nothing, IntPtr.Zero)
                            ' The original holds the shared download file until it is disposed.
                            Original.Dispose()
                        Catch ex As Exception

                        End Try
                    End If
                Loop
            Catch ex As Exception

            Finally
                FileClose(1)
            End Try

            ' Only non-empty results overwrite the fields, so a partly failed page keeps earlier
            ' values rather than blanking them.
            If bmpTMPcover IsNot Nothing Then pCover = GetBytesFromImage(bmpTMPcover)
            If Tmp_Author <> "" Then pAuthor = Tmp_Author
            If Tmp_Summary <> "" Then pSummary = Tmp_Summary
            If Tmp_Editor <> "" Then pPublisher = Tmp_Editor
            If Tmp_Title <> "" Then pTitle = Tmp_Title
            If Tmp_Year <> "" And Tmp_Year.Length = 4 Then pYear = Tmp_Year
        End Sub

        ''' <summary>
        ''' Builds the summary address from the ISBN-10 by default, or from the ISBN-13 when vISBN10
        ''' is False, plus the language. It downloads the page under the book's ID and returns the
        ''' extracted description, or an empty string when download or extraction fails.
        ''' </summary>
        Private Function DlAmazonSummary(Optional ByVal vISBN10 As Boolean = True) As String
            Dim eSummary As String = ""
            Dim sFile, sURL, IsbnKey As String

            sFile = ""
            IsbnKey = ""
            If vISBN10 Then IsbnKey = pISBN10 Else IsbnKey = pISBN13
            Select Case pLang
                Case LANG_USED.EN
                    sURL = "http://www.amazon.com/dp/" & IsbnKey
                Case LANG_USED.FR
                    sURL = "http://isbn-links.info/fr/" & IsbnKey
                Case LANG_USED.DE
                    sURL = "http://isbn-links.info/de/" & IsbnKey
                Case Else
                    sURL = "http://www.amazon.com/dp/" & IsbnKey
            End Select

            Try
                sFile = DownloadHTML(sURL, pID)
            Catch ex As Exception

            End Try

            ' Start WEB FILE processing
            If IO.File.Exists(sFile) Then

                ' Extract date from web file
                eSummary = ExtractCommentAmazonISBN(pID, sFile)

                Try
                    ' Delete it
                    IO.File.Delete(sFile)
                Catch ex As Exception

                End Try

            End If

            Return eSummary

        End Function

        ''' <summary>
        ''' Returns the description from the line after the first marker div. List and paragraph
        ''' tags become line breaks and dashes, and bold and italic tags are removed. Returns an
        ''' empty string when no marker is found.
        ''' </summary>
        Private Function ExtractCommentAmazonISBN(ByVal ID As Integer, ByVal HtmlFilePath As String) As String
            Dim AmazonComment As String = ""

            FileOpen(1, HtmlFilePath, OpenMode.Input)
            Try
                Do While Not EOF(1)
                    Dim TmpText As String = LineInput(1)
                    If LCase(TmpText).Contains("<div class=""productdescriptionwrapper"">") Then
                        ' Get Comment in HTML Format
                        Dim TmpHTMLcom As String = LineInput(1)

                        ' Convert to simple text
                        AmazonComment = TmpHTMLcom.Replace("<p>", vbCrLf).Replace("<li>", vbCrLf & "- ").Replace("</li>", "").Replace("<ul>", "").Replace("</ul>", vbCrLf).Replace("<i>", "").Replace("</i>", "").Replace("<b>", "").Replace("</b>", "").Trim
                        ' The same replacements in upper case. Mixed-case tags and tags with
                        ' attributes stay in the text.
                        AmazonComment = AmazonComment.Replace("<P>", vbCrLf).Replace("<LI>", vbCrLf & "- ").Replace("</LI>", "").Replace("<UL>", "").Replace("</UL>", vbCrLf).Replace("<I>", "").Replace("</I>", "").Replace("<B>", "").Replace("</B>", "").Trim

                        ' Convert eventual HTML tag characters
                        AmazonComment = ConvertHTMLTags(AmazonComment)

                        Exit Do
                    End If
                Loop
            Catch ex As Exception

            Finally
                FileClose(1)
            End Try

            Return AmazonComment
        End Function

        ''' <summary>
        ''' Queries the XML API for the ISBN with hyphens removed and fills an eBOOK from the
        ''' element texts. Any network or parse error stops the reading and returns whatever was
        ''' gathered so far.
        ''' </summary>
        Private Function ExtractISBNDBcomDATA(ISBN As String) As eBOOK
            Dim eDATA As New eBOOK
            Dim s As String = ISBN.Trim.Replace("-", "")
            Dim WebCredentials As Net.NetworkCredential = Nothing
            Dim WebProxied As Net.WebProxy = Nothing

            If UseProxy Then
                Try
                    WebCredentials = New Net.NetworkCredential(ProxyUser, ProxyPass, ProxyDomain)
                    WebProxied = New Net.WebProxy(ProxyAddress, ProxyPort)
                Catch ex As Exception

                End Try
            Else
                Try
                    WebCredentials = New Net.NetworkCredential()
                    WebProxied = New Net.WebProxy()
                Catch ex As Exception

                End Try
            End If

            Try
                WebProxied.Credentials = WebCredentials
                Dim clt As New Net.WebClient
                clt.Proxy = WebProxied
                clt.Credentials = WebCredentials
                clt.UseDefaultCredentials = True

                Dim strm As IO.Stream = clt.OpenRead("http://isbndb.com/api/books.xml?access_key=" & ISBNDBKey & "&results=texts&index1=isbn&value1=" & s)

                Using rdX As Xml.XmlReader = Xml.XmlReader.Create(strm)
                    Do While rdX.Read()
                        ' Empty elements carry no text and are only echoed to the console.
                        If rdX.IsStartElement() Then
                            If (rdX.IsEmptyElement) Then
                                Console.WriteLine("<{0}/>", rdX.Name)
                            Else
                                Select Case LCase(rdX.Name)
                                    Case "title"
                                        ' Read moves onto the element's text node and ReadString
                                        ' returns its content.
                                        rdX.Read()
                                        Dim tmpTitle As String = rdX.ReadString.Trim
                                        eDATA.eTitle = tmpTitle

                                    Case "titlelong"
                                        rdX.Read()
                                        Dim tmpTitleLong As String = rdX.ReadString.Trim
                                        ' The long title replaces the short one only when it is
                                        ' longer.
                                        If tmpTitleLong <> "" And tmpTitleLong <> Nothing And tmpTitleLong.Length > eDATA.eTitle.Length Then
                                            eDATA.eTitle = tmpTitleLong
                                        End If

                                    Case "publishertext"
                                        rdX.Read()
                                        Dim tmpPublisherText As String = rdX.ReadString.Trim
                                        Try
                                            ' Takes the text after the first semicolon and drops
                                            ' the last eight characters, so "Boston; Some Press,
                                            ' c2001." gives "Some Press". Without a semicolon,
                                            ' IndexOf returns -1 and the slice starts at 0.
                                            eDATA.ePublisher = tmpPublisherText.Substring(tmpPublisherText.IndexOf(";") + 1, tmpPublisherText.Length - tmpPublisherText.IndexOf(";") - 9).Trim
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            ' Reads the four characters before the last one, which
                                            ' is 2001 in the same example. Text shorter than five
                                            ' characters throws and the year stays unset.
                                            eDATA.eYear = tmpPublisherText.Substring(tmpPublisherText.Trim.Length - 5, 4)
                                        Catch ex As Exception

                                        End Try

                                    Case "authorstext"
                                        rdX.Read()
                                        Dim tmpAuthors As String = rdX.ReadString.Trim
                                        eDATA.eAuthor = tmpAuthors

                                    Case "summary"
                                        rdX.Read()
                                        Dim tmpSummary As String = rdX.ReadString.Trim
                                        eDATA.eSummary = tmpSummary

                                    Case "notes"
                                        rdX.Read()
                                        Dim tmpNotes As String = rdX.ReadString.Trim
                                        If eDATA.eSummary <> "" Then
                                            ' Notes are added under a Notes: heading when a
                                            ' summary was already read. If notes come first, a
                                            ' later summary element replaces them.
                                            eDATA.eSummary = eDATA.eSummary & vbCrLf & vbCrLf & "Notes:" & vbCrLf & tmpNotes
                                        Else
                                            eDATA.eSummary = tmpNotes
                                        End If

                                    Case Else
                                        ' Moves one node past the start tag of any other element.
                                        rdX.Read()
                                End Select
                            End If
                        End If
                    Loop
                End Using
            Catch ex As Exception

            End Try

            Return eDATA
        End Function

        Private Function GetGoogleBooksDATA(ByVal ISBN As String, ByVal ID As Integer) As eBOOK
            ' Removes hyphens before the address is built.
            ISBN = ISBN.Trim.Replace("-", "")
            Dim eDATA As New eBOOK
            Dim sPath As String
            Dim Tmp_Author As String = ""
            Dim Tmp_Summary As String = ""
            Dim Tmp_Editor As String = ""
            Dim Tmp_Title As String = ""
            Dim Tmp_Year As String = ""
            Dim Tmp_CoverURL As String = ""
            Dim bmpTMPcover As Image = Nothing
            Dim WebCredentials As Net.NetworkCredential = Nothing
            Dim WebProxied As Net.WebProxy = Nothing

            If UseProxy Then
                Try
                    WebCredentials = New Net.NetworkCredential(ProxyUser, ProxyPass, ProxyDomain)
                    WebProxied = New Net.WebProxy(ProxyAddress, ProxyPort)
                Catch ex As Exception

                End Try
            Else
                Try
                    WebCredentials = New Net.NetworkCredential()
                    WebProxied = New Net.WebProxy()
                Catch ex As Exception

                End Try
            End If

            sPath = ""
            Try
                WebProxied.Credentials = WebCredentials
                Dim clt As New Net.WebClient
                clt.Proxy = WebProxied
                clt.Credentials = WebCredentials
                clt.UseDefaultCredentials = True

                Dim strm As IO.Stream = clt.OpenRead("http://books.google.com/books?vid=ISBN" & ISBN)
                sPath = DownloadHTML("http://books.google.com/books?vid=ISBN" & ISBN, ID)
            Catch ex As Exception
                ' Returning Nothing from a function of Structure type gives a default eBOOK whose
                ' fields are all Nothing, not a null reference.
                Return Nothing
            End Try

            Tmp_Author = ""
            Tmp_Summary = ""
            Tmp_Editor = ""
            Tmp_Title = ""
            Tmp_Year = ""
            Tmp_CoverURL = ""
            bmpTMPcover = Nothing

            ' Start WEB FILE processing
            Try
                FileOpen(1, sPath, OpenMode.Input)
                Do While Not EOF(1)
                    Dim TmpB As String = LineInput(1)
                Loop
            Catch ex As Exception

            Finally
                FileClose(1)
            End Try

            Return eDATA
        End Function

        Private Sub AutoISBNConvert(ISBN As String)
            ' Stores the hyphen-free ISBN and derives the other form. The checksum of a 10- or
            ' 13-character input is not verified here.
            Dim s As String = ISBN.Replace("-", "").Trim

            Select Case s.Length
                Case 10
                    pISBN10 = s
                    pISBN10c = ISBN
                    pISBN13 = sConvertN10toN13(pISBN10)
                Case 13
                    pISBN13 = s
                    pISBN13c = ISBN
                    pISBN10 = sConvertN13toN10(pISBN13)
                ' Reached only when the stripped text is neither 10 nor 13 characters long. The
                ' two checks need exactly 10 and 13 characters, so the message appears for every
                ' such input, and pISBN10 and pISBN13 stay unset.
                Case Else
                    ' Check if ISBN is just wrongly typed
                    ' and find out if an error was made when reading and/or converting the ISBN
                    If Not bVerifySum10(s) And Not bVerifySum13(s) Then
                        MsgBox("Seems the ISBN is wrongly typed, or there is an error. Please re-check the ISBN", MsgBoxStyle.Information, "ISBN Check failed")
                    End If
            End Select

        End Sub


    End Class
#End Region

End Module
