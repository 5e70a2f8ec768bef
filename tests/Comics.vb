Imports System.IO
Imports ICSharpCode.SharpZipLib.Checksum
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>Comic archives for the tests: numbered pages of different widths, one in a subfolder, and a text entry.</summary>
Friend Module Comics

    ''' <summary>The entries: page N is a (100 + N) pixel wide picture.</summary>
    Friend Function Pages(ByVal sep As String) As List(Of KeyValuePair(Of String, Byte()))
        Dim entries As New List(Of KeyValuePair(Of String, Byte()))
        For Each page As KeyValuePair(Of String, Imaging.ImageFormat) In {New KeyValuePair(Of String, Imaging.ImageFormat)("p1.png", Imaging.ImageFormat.Png),
                                                                        New KeyValuePair(Of String, Imaging.ImageFormat)("p2.jpg", Imaging.ImageFormat.Jpeg),
                                                                        New KeyValuePair(Of String, Imaging.ImageFormat)("sub" & sep & "p3.png", Imaging.ImageFormat.Png)}
            ' entries.Count is 0, 1 and 2 for the three pages, so the widths are 101, 102 and 103,
            ' each 140 pixels high.
            Using bmp As New Bitmap(100 + entries.Count + 1, 140), ms As New MemoryStream()
                bmp.Save(ms, page.Value)
                entries.Add(New KeyValuePair(Of String, Byte())(page.Key, ms.ToArray()))
            End Using
        Next
        ' A non-picture entry is added, which the viewer must not count as a page.
        entries.Add(New KeyValuePair(Of String, Byte())("notes.txt", Text.Encoding.ASCII.GetBytes("not a page")))
        Return entries
    End Function

    Friend Sub WriteCbz(ByVal file As String, ByVal entries As List(Of KeyValuePair(Of String, Byte())))
        ' The zip is finished when the stream is disposed at the end of Using, and each
        ' PutNextEntry starts a new entry.
        Using zip As New ZipOutputStream(IO.File.Create(file))
            For Each e As KeyValuePair(Of String, Byte()) In entries
                zip.PutNextEntry(New ZipEntry(e.Key))
                zip.Write(e.Value, 0, e.Value.Length)
            Next
        End Using
    End Sub

    ''' <summary>A RAR 4 archive with stored (uncompressed) entries.</summary>
    Friend Sub WriteCbr(ByVal file As String, ByVal entries As List(Of KeyValuePair(Of String, Byte())))
        Using out As New BinaryWriter(IO.File.Create(file))
            out.Write(New Byte() {&H52, &H61, &H72, &H21, &H1A, &H7, &H0})
            WriteBlock(out, New Byte() {&H73, 0, 0, 13, 0, 0, 0, 0, 0, 0, 0})
            For Each e As KeyValuePair(Of String, Byte()) In entries
                Dim name() As Byte = Text.Encoding.ASCII.GetBytes(e.Key)
                ' The CRC of the entry's data goes into its header.
                Dim crc As New Crc32()
                crc.Update(e.Value)
                Using header As New MemoryStream(), w As New BinaryWriter(header)
                    ' 32 + name length is the full header size: the 2-byte CRC that WriteBlock
                    ' prepends, plus the 30 fixed bytes written here, plus the name.
                    w.Write(CByte(&H74)) : w.Write(CUShort(&H8000)) : w.Write(CUShort(32 + name.Length))
                    ' The size is written twice, packed and unpacked, and both are the same
                    ' because the data is stored uncompressed.
                    w.Write(e.Value.Length) : w.Write(e.Value.Length) : w.Write(CByte(0)) : w.Write(CUInt(crc.Value))
                    w.Write(&H210000) : w.Write(CByte(20)) : w.Write(CByte(&H30)) : w.Write(CUShort(name.Length)) : w.Write(&H20) : w.Write(name)
                    w.Flush()
                    WriteBlock(out, header.ToArray())
                End Using
                ' The entry's data follows its header directly.
                out.Write(e.Value)
            Next
            out.Write(New Byte() {&HC4, &H3D, &H7B, 0, &H40, 7, 0})
        End Using
    End Sub

    Private Sub WriteBlock(ByVal out As BinaryWriter, ByVal body() As Byte)
        Dim crc As New Crc32()
        crc.Update(body)
        ' Only the low 16 bits of the CRC32 of the body are written, ahead of the body.
        out.Write(CUShort(crc.Value And &HFFFF))
        out.Write(body)
    End Sub

    ''' <summary>A one-page PDF that pdftoppm can draw.</summary>
    Friend Sub WritePdf(ByVal file As String)
        ' A catalog, a pages tree and a single 300 by 400 page with no content.
        IO.File.WriteAllText(file, "%PDF-1.4" & vbLf & "1 0 obj <</Type /Catalog /Pages 2 0 R>> endobj" & vbLf & "2 0 obj <</Type /Pages /Kids [3 0 R] /Count 1>> endobj" & vbLf &
                                   "3 0 obj <</Type /Page /Parent 2 0 R /MediaBox [0 0 300 400]>> endobj" & vbLf & "trailer <</Root 1 0 R /Size 4>>" & vbLf & "%%EOF" & vbLf)
    End Sub

    ''' <summary>Adds a file already written to the library.</summary>
    Friend Function AddFile(ByVal file As String) As Integer
        ' The id is looked up by the file's full path after the add.
        ModDB.DB_AddBook(Path.GetFileNameWithoutExtension(file), file, ModDB.GetFileSize(file))
        Return ModDB.GetBookIdFromFilename(file)
    End Function

End Module
