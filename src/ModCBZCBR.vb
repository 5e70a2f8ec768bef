Imports System.IO

Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports RARNET

#Region "Comics Management"

Module ModCBZCBR
  'Cette fonction permet d'obtenir la vignette (cover) sur les fichiers CBA (soit cbz ou cbr) qui ne servent que d'archive. (chaque chapitre contient son propre fichier au format CBA)
  Public cbFiles As Array
  Public WithEvents CBZBox As New PictureBox
  Private ExtractDir As String = ""
  ''' <summary>
  ''' Each book extracts into a subfolder named by its ID, e.g. UsrTmpDir\42\page01.jpg.
  ''' </summary>
  Public UsrTmpDir As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), Application.ProductName)
  ''' <summary>
  ''' The .cbr branch of ExtractFileFromCBArchive unpacks through this decompressor, so
  ''' GetFilenamesCBArchive must list the same archive first.
  ''' </summary>
  Private CbrDecompressor As RARNET.Decompressor


  Public Function GetCBThumb(ByVal archiveFilename As String, ByVal IDBook As Integer) As Image

    Dim BtpDir As String
    Dim LargePic As New Bitmap(150, 200)
    ' The cover is the first name after sorting. With no image entries there is no cover.
    Dim CBFilesp As Array = GetFilenamesCBArchive(archiveFilename)
    Dim CBFileName As String
    If CBFilesp Is Nothing Then Return Nothing

    'Saviez vous que lorsque l'on lance une commande pour generer un array dynamiquement celui ci commence TOUJOURS A ZERO (0) ???
    CBFileName = CBFilesp(0)
    BtpDir = ExtractFileFromCBArchive(archiveFilename, IDBook, CBFileName)

    Try
      ' An empty path or an unreadable file lands in the Catch, and the function returns Nothing.
      ' FromFile keeps the file locked while the image lives.
      LargePic = Bitmap.FromFile(IO.Path.GetFullPath(BtpDir), True)
      ' Only larger images are resized, and always to exactly 150 x 200, so 1000 x 1500 becomes
      ' 150 x 200 and the aspect ratio is lost.
      If LargePic.Width > 150 Or LargePic.Height > 200 Then
        Dim Original As Image = LargePic
        LargePic = Resize(LargePic, 150, 200)
        ' The file's own picture goes once the smaller copy is made.
        If LargePic IsNot Original Then Original.Dispose()
      End If
    Catch Err As Exception
      LargePic = Nothing
    End Try
    Return LargePic
  End Function

  ''' <summary>
  ''' Entries qualify by their lower-cased extension, so ".JPG" counts but ".jpeg" does not. Sorting
  ''' is plain string order, so "page10.jpg" comes before "page2.jpg".
  ''' </summary>
  Public Function GetFilenamesCBArchive(ByVal archiveFilename As String) As Array
    ' Cette procedure permet d'obtenir la liste de tous les fichiers image situes dans l'archive (cbz ou cbr)
    ' et renvoie un Array contenant tous les fichiers; elle est triee!
    ' en gros la premiere entree de l'array sera le premier fichier dans l'ordre alphanumerique
    Dim i As Integer
    Dim Items() As String = Nothing
    Dim Filename As RARNET.Decompressor.RAREntry
    Dim Filename2 As ICSharpCode.SharpZipLib.Zip.ZipEntry
    Dim FExtension As String
    Dim OrgFilename As String
    Dim IFiles As Integer


    'Lister selon le type de fichier CB*
    Select Case System.IO.Path.GetExtension(archiveFilename).ToLower(System.Globalization.CultureInfo.CurrentCulture)
      Case ".cbr"
        ' Lister le contenu de cbr....
        CbrDecompressor = New Decompressor(archiveFilename)
        i = 0
        Dim fn As RARNET.Decompressor.RAREntry
        For Each fn In CbrDecompressor.RARFiles
          Filename = fn
          FExtension = System.IO.Path.GetExtension(Filename.FileName).ToLower(System.Globalization.CultureInfo.CurrentCulture)


          If FExtension = ".png" Or FExtension = ".gif" Or FExtension = ".jpg" Or FExtension = ".bmp" Then
            Array.Resize(Items, i + 1)
            ' CBR names are kept as the entry reports them, while CBZ names below are cut to the
            ' bare file name.
            Items(i) = Filename.FileName
            i = i + 1
          End If
        Next

        ' Trier le tableau
        Try
          ' With no images Items is Nothing, and the sort error is swallowed, so Nothing is
          ' returned.
          System.Array.Sort(Items)
        Catch Err As Exception
        End Try

      Case ".cbz"
        ' Lister le contenu de cbz....
        IFiles = 0

        Dim zipStream As ZipInputStream = New ZipInputStream(New FileStream(archiveFilename, FileMode.Open, FileAccess.Read))

        Filename2 = zipStream.GetNextEntry()
        While Not Filename2 Is Nothing
          If Filename2.IsDirectory = False Then
            FExtension = System.IO.Path.GetExtension(Filename2.Name).ToLower(System.Globalization.CultureInfo.CurrentCulture)

            If FExtension = ".png" Or FExtension = ".gif" Or FExtension = ".jpg" Or FExtension = ".bmp" Then
              OrgFilename = System.IO.Path.GetFileName(Filename2.Name)
              Array.Resize(Items, IFiles + 1)
              Items(IFiles) = OrgFilename
              IFiles = IFiles + 1
            End If
            Filename2 = zipStream.GetNextEntry()
          Else
            Filename2 = zipStream.GetNextEntry()
          End If

        End While

        If Not zipStream Is Nothing Then
          zipStream.Close()
        End If

        ' Trier le tableau (with no images Items is Nothing, as in the CBR branch)
        If Items IsNot Nothing Then System.Array.Sort(Items)
    End Select
    Return Items
  End Function

  Public Function ExtractFileFromCBArchive(ByVal archiveFilename As String, ByVal IDBook As Integer, ByVal Filename As String) As String
    ' Cette fonction permet d'extraire un fichier contenu dans une archive cba vers le repertoire temporaire UsrTmpDir
    ' (si le fichier existe deja (Filename) ne retire rien ! )
    ' (on conserve les fichiers qui ont ete extraits pour eviter l'usage d'une ressource supplementaire)

    Dim zipStream As ZipInputStream = Nothing
    Dim ZipFExtension As String
    Dim ZipFileName As String
    Dim BookExtractedName As String
    Dim buf As Byte()
    Dim len As Integer
    Dim zipStream2 As FileStream
    Dim BookExtractedFile As String = ""
    Dim ZipEntry2 As ZipEntry

    Select Case System.IO.Path.GetExtension(archiveFilename).ToLower(System.Globalization.CultureInfo.CurrentCulture)
      Case ".cbr"
        ' Names that resolve outside the book folder, e.g. "..\a.jpg", are rejected and the caller
        ' gets "".
        If Not IsInsideFolder(UsrTmpDir & "\" & CStr(IDBook), Filename) Then
          Return BookExtractedFile
        End If

        ' Files already extracted are reused and never extracted again.
        If System.IO.File.Exists(UsrTmpDir & "\" & IDBook & "\" & Filename) = False Then
          CbrDecompressor.UnPack(Filename, UsrTmpDir & "\" & CStr(IDBook) & "\")
        End If

        Return UsrTmpDir & "\" & CStr(IDBook) & "\" & Filename
      Case ".cbz"

        If System.IO.File.Exists((UsrTmpDir & "\" & CStr(IDBook) & "\" & Filename)) = False Then
          ExtractDir = UsrTmpDir & "\" & IDBook.ToString(System.Globalization.CultureInfo.CurrentCulture)

          zipStream2 = Nothing
          zipStream = New ZipInputStream(New FileStream(archiveFilename, FileMode.Open, FileAccess.Read))
          ZipEntry2 = zipStream.GetNextEntry()
          System.IO.Directory.CreateDirectory(ExtractDir)
          Do Until ZipEntry2 Is Nothing
            ZipFileName = System.IO.Path.GetFileName(ZipEntry2.Name)
            ' Entries are matched by bare file name, so the first entry with that name in any
            ' folder is used.
            If ZipFileName = Filename Then
              If ZipEntry2.IsDirectory = True Then
                Continue Do
              Else
                ZipFExtension = System.IO.Path.GetExtension(ZipEntry2.Name).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                ' Tous les chapitres seront automatiquement extraits du cbx dans le dossier tmp de l'application, il y aura simplement un sous dossier par book pour ne pas avoir de confusion avec les fichiers du meme nom!

                If ZipFExtension = ".png" Or ZipFExtension = ".gif" Or ZipFExtension = ".jpg" Or ZipFExtension = ".bmp" Then
                  BookExtractedName = ExtractDir & "\" & System.IO.Path.GetFileName(ZipEntry2.Name)
                  BookExtractedFile = BookExtractedName
                  ' The file is known to be absent here, so OpenOrCreate starts it empty.
                  zipStream2 = New FileStream(BookExtractedName, FileMode.OpenOrCreate, FileAccess.Write)
                End If
                buf = New [Byte](4096) {}
                len = zipStream.Read(buf, 0, 4096)

                Do While len > 0
                  zipStream2.Write(buf, 0, len)
                  ' The UI keeps handling messages during the copy, so event handlers can run
                  ' before the file is complete.
                  My.Application.DoEvents()
                  len = zipStream.Read(buf, 0, 4096)
                Loop

                zipStream2.Close()

                Exit Do
              End If 'ZipEntry2.IsDirectory

            End If 'ZipFileName = Filename

            ' A read error on the next entry ends the loop as if the archive had ended.
            Try
              ZipEntry2 = zipStream.GetNextEntry
            Catch ex As Exception
              ZipEntry2 = Nothing
            End Try

          Loop

          ZipEntry2 = Nothing

          If zipStream IsNot Nothing Then
            zipStream.Close()
          End If

          If zipStream2 IsNot Nothing Then
            zipStream2.Close()
          End If
        Else
          Return UsrTmpDir & "\" & CStr(IDBook) & "\" & Filename

        End If

    End Select

    Return BookExtractedFile
  End Function

  Private Function IsInsideFolder(ByVal baseDir As String, ByVal relativePath As String) As Boolean
    Try
      ' The trailing separator stops "C:\T\42" from accepting "C:\T\420\a.jpg".
      Dim root As String = System.IO.Path.GetFullPath(baseDir).TrimEnd(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
      Dim fullPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(root, relativePath))
      Return fullPath.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    Catch ex As Exception
      ' Invalid path characters make GetFullPath throw, and that counts as outside the folder.
      Return False
    End Try
  End Function

End Module

#End Region
