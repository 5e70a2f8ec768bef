Imports System.IO
Imports ThumbExtract
#Region " Bitmap-Related Functions "

Module ModBitmap

  ''' <summary>
  ''' Resize(img, 150, 200) gives 150 wide by 200 high. A non-numeric or non-positive size returns
  ''' IMG unchanged.
  ''' </summary>
  Public Function Resize(ByVal IMG As Image, ByVal Width As String, ByVal Height As String) As Image
    Dim IReturn As Image = IMG
    Try
      If CDbl(Width) > 0 And CDbl(Height) > 0 Then
        IReturn = IMG.GetThumbnailImage(CInt(Width), CInt(Height), Nothing, IntPtr.Zero)
      End If
    Catch ex As Exception
    End Try
    Return IReturn
  End Function

  'This method is used to generate thumbnails from chapter files.
  'When generating a thumbnail, the image needs to be optimized for both the coverflow view (PictureBox with a larger,
  'round-cornered image) and browse view (which makes use of the ULVImageList object and smaller, realized images).
  Public Sub GenerateThumbnail(ByVal FilePath As String, ByVal BookID As Integer, Optional ByVal PutInImageList As Boolean = False, Optional ByVal DisplayImage As Boolean = False)

    Dim Large As Bitmap = Nothing
    Dim Optimize As Bitmap


    Select Case System.IO.Path.GetExtension(FilePath).ToLower(System.Globalization.CultureInfo.CurrentCulture)
      Case ".cbz", ".cbr"
        'Comic books will always have a cover (hopefully) so this function either generates the cover or gets it from the DB
        Large = GetCBThumb(FilePath, BookID)
      Case Else
        Large = modExtract.ExtractImage(FilePath, 150, 200)
    End Select

    ' The cover is stored as BMP bytes before the image list and preview are touched.
    Call ModDB.DB_Book_SetCoverArt(BookID, ModBitmap.GetBytesFromImage(Large)) 'Save image to database because it's the scalable version :)

    If PutInImageList Then
      ' The old entry is removed first so a regenerated cover replaces it, e.g. under the key
      ' "Val42".
      If Form1.ImageList2.Images.ContainsKey("Val" & BookID.ToString(System.Globalization.CultureInfo.CurrentCulture)) Then
        Form1.ImageList2.Images.RemoveByKey("Val" & BookID.ToString(System.Globalization.CultureInfo.CurrentCulture))
      End If

      If Not System.IO.Path.GetExtension(FilePath).ToLower(System.Globalization.CultureInfo.CurrentCulture) = ".cbz" And Not System.IO.Path.GetExtension(FilePath).ToLower(System.Globalization.CultureInfo.CurrentCulture) = ".cbr" Then
        Optimize = OptimizeImage(Large)
        Form1.ImageList2.Images.Add("Val" & BookID.ToString, Optimize)
      Else
        ' OptimizeImage changes the bitmap it receives, so Large is added with those transparency
        ' changes applied.
        Optimize = OptimizeImage(Large)
        Form1.ImageList2.Images.Add("Val" & BookID.ToString, Large)
      End If
    End If


    If DisplayImage Then
      Form1.PictureBox1.BackgroundImage = Nothing
      ' The byte round trip gives OptimizeImage a copy, so its in-place changes do not reach
      ' Large.
      Form1.PictureBox1.Image = OptimizeImage(ModBitmap.LoadImageFromBytes(ModBitmap.GetBytesFromImage(Large)))
    End If
  End Sub


  ''' <summary>
  ''' The stream is not disposed, because GDI+ needs it for as long as the image is in use.
  ''' </summary>
  Public Function LoadImageFromBytes(ByVal StreamBytes() As Byte) As Image
    'Converts a stream of bytes into an object
    Return Image.FromStream(New MemoryStream(StreamBytes))
  End Function

  Public Function GetBytesFromImageInClipboard() As Byte()
    'Gets bytes from image that resides in clipboard
    Return GetBytesFromImage(Clipboard.GetImage)
  End Function

  Public Function GetBytesFromImage(ByVal vImage As Image) As Byte()
    'Define memory stream to work with
    Using Stream As New MemoryStream

      'Save image to bitmap in memory stream
      vImage.Save(Stream, System.Drawing.Imaging.ImageFormat.Bmp)

      'Read bytes from working memory stream into byte array
      Dim bytes(Stream.Length()) As Byte
      ' VB declares the upper bound, so bytes has Stream.Length + 1 elements and one zero byte
      ' follows the BMP data. The Seek is needed because Save leaves the position at the end.
      Stream.Seek(0, SeekOrigin.Begin)
      Stream.Read(bytes, 0, Stream.Length)

      'Return byte array
      Return bytes
    End Using

  End Function

  ''' <summary>
  ''' This changes Img in place. An image at least 65 pixels wide or high goes on a 150 x 200
  ''' canvas, and a smaller one goes on the size chosen in the menu.
  ''' </summary>
  Public Function OptimizeImage(ByVal Img As Bitmap) As Bitmap
    Dim OptimizedCover As Bitmap
    Dim Monochrome As Boolean = False

    'Monochrome images will need to be resized in a different way than normal color images.
    'Small images (under 65 x 65) are treated as monochrome; the color of the top left corner is made transparent.
    If Img.Width < 65 And Img.Height < 65 Then
      Img.MakeTransparent(Img.GetPixel(0, 0))
      Monochrome = True
    End If

    If Not Monochrome Then
      OptimizedCover = New Bitmap(150, 200)
    Else
      ' The first checked item wins, and with none checked the size is 96 x 128.
      If Form1.SmallToolStripMenuItem.Checked = True Then
        'Small covers will provided highest visual performance at 72 x 96 (include 12 x 12 border...)
        OptimizedCover = New Bitmap(72, 96)

      ElseIf Form1.MediumToolStripMenuItem.Checked = True Then
        'Medium covers will provided highest visual performance at 96 x 128 (add 16 x 16 border...)
        OptimizedCover = New Bitmap(96, 128)

      ElseIf Form1.BigToolStripMenuItem.Checked = True Then
        'Bigger covers will provided highest visual performance at 128 x 171
        OptimizedCover = New Bitmap(128, 171)

      ElseIf Form1.HugeToolStripMenuItem.Checked = True Then
        'Huge covers will provided highest visual performance at 171 x 228
        OptimizedCover = New Bitmap(171, 228)

      Else
        OptimizedCover = New Bitmap(96, 128)
      End If
    End If


    Try
      'Custom work for monochrome images, to be sure to make them fit (remove transparency)...
      Img.MakeTransparent(Color.FromArgb(13, 11, 12))

      'Declaration of variables for drawing graphics
      Using IMG2 As Graphics = Graphics.FromImage(OptimizedCover)
        'Everything happens behind IMG2... (taken from the variable using IMG2 as Graphics = ...)
        'Center the image inside the cover
        With Img
          ' The image is drawn unscaled and centred. A 48 x 48 icon on 96 x 128 lands at (24, 40),
          ' and a 300 x 400 image on 150 x 200 starts at (-75, -100), so it is cropped evenly.
          IMG2.DrawImage(Img, (OptimizedCover.Width - Img.Width) / 2.0F, (OptimizedCover.Height - Img.Height) / 2.0F, Img.Width, Img.Height)
        End With

      End Using
      'Ensure pic does not display 'alpha' area
      OptimizedCover.MakeTransparent(Color.Magenta)

    Catch ex As Exception
      'Do nothing
    End Try

    Return OptimizedCover
  End Function

End Module
#End Region
