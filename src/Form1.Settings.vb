' Loads and saves the form's user settings as string values under the current user's SOFTWARE\eLIB
' registry key, all through ModRegistry. ReadRegValues restores the layout, column menu checks,
' view mode, thumbnail size, viewer choice and proxy settings, and the Read/Write pairs handle
' thumbnail dimensions, paths, background, splash and version-check flags. Reads fall back to
' built-in defaults when a value is missing, either by comparing ErrInfo or the returned text to a
' fixed message, or by catching conversion errors. Writes swallow every exception, so a failed
' save leaves no trace.
Imports System
Imports System.IO
Imports System.Data.SqlClient

Imports System.Windows.Forms.ListView
Imports System.Windows.Forms.ListViewItem
Imports System.IO.Path
Imports System.Net.Sockets
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Threading.Thread
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads every startup setting and applies it to controls, shared fields and ModNet, in this
    ''' order: splitter positions, column checks, view mode, thumbnail size, viewer, proxy. It sets
    ''' FirstRun only when Split1 is missing; nothing here clears FirstRun.
    ''' </summary>
    Public Sub ReadRegValues()
        Dim Split1, Split2, Split3, Lastview, ErrInfo As String

        ErrInfo = ""
        Split1 = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Split1", ErrInfo)
        ' A missing value is detected by ErrInfo being set to this exact text. Only a missing
        ' Split1 marks the first run; the other missing values only pick defaults.
        If ErrInfo = "No value found for requested registry key" Then
            FirstRun = True
            Split1 = "200"
        End If
        Split2 = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Split2", ErrInfo)
        If ErrInfo = "No value found for requested registry key" Then
            Split2 = "661"
        End If
        Split3 = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Split3", ErrInfo)
        If ErrInfo = "No value found for requested registry key" Then
            Split3 = "755"
        End If

        Lastview = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Lastview", ErrInfo)
        If ErrInfo = "No value found for requested registry key" Then
            Lastview = "THUMB"
        End If

        Dim Thumbsize As String
        Thumbsize = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ThumbSize", ErrInfo)
        If ErrInfo = "No value found for requested registry key" Then
            Thumbsize = "MEDIUM"
        End If

        ' LastFile gets no missing-value check, so it holds whatever text ReadRegValue returns.
        LastFile = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "LastFile", ErrInfo)

        ' CBool accepts "True"/"False" or numeric text. If any column value fails to convert, the
        ' catch checks every menu item. Columns read before the failure keep their read values,
        ' and the rest keep their prior values.
        Try
            c_Title = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColTitle", ErrInfo))
            c_Size = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColSize", ErrInfo))
            c_ReadCount = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColReadCount", ErrInfo))
            c_LastRead = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColLastRead", ErrInfo))
            c_Ext = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColExt", ErrInfo))
            c_Rating = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColRating", ErrInfo))
            c_Filename = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColFilename", ErrInfo))
            c_ISBN = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColISBN", ErrInfo))
            c_Year = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColYear", ErrInfo))
            c_Author = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColAuthor", ErrInfo))
            c_Publisher = CBool(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ColPublisher", ErrInfo))

            TitleToolStripMenuItem1.Checked = c_Title
            SizeToolStripMenuItem.Checked = c_Size
            ReadCountToolStripMenuItem.Checked = c_ReadCount
            LastReadToolStripMenuItem.Checked = c_LastRead
            ExtensionToolStripMenuItem.Checked = c_Ext
            RatingToolStripMenuItem1.Checked = c_Rating
            FilenameToolStripMenuItem1.Checked = c_Filename
            ISBNToolStripMenuItem.Checked = c_ISBN
            YearToolStripMenuItem.Checked = c_Year
            AuthorToolStripMenuItem.Checked = c_Author
            PublisherToolStripMenuItem.Checked = c_Publisher
        Catch ex As Exception
            TitleToolStripMenuItem1.Checked = True
            SizeToolStripMenuItem.Checked = True
            ReadCountToolStripMenuItem.Checked = True
            LastReadToolStripMenuItem.Checked = True
            ExtensionToolStripMenuItem.Checked = True
            RatingToolStripMenuItem1.Checked = True
            FilenameToolStripMenuItem1.Checked = True
            ISBNToolStripMenuItem.Checked = True
            YearToolStripMenuItem.Checked = True
            AuthorToolStripMenuItem.Checked = True
            PublisherToolStripMenuItem.Checked = True
        End Try

        ' The splitters are set one by one. A failure, such as non-numeric text, skips the
        ' remaining ones and leaves them at their designer positions.
        Try
            SplitContainer1.SplitterDistance = CInt(Split1)
            SplitContainer2.SplitterDistance = CInt(Split2)
            SplitContainer4.SplitterDistance = CInt(Split3)
        Catch ex As Exception

        End Try

        ' Only "DETAILS" turns thumbnail mode off. Any other text, a missing value, or an
        ' exception from SetListviewMode ends in thumbnail mode.
        Try
            Select Case Lastview
                Case "THUMB"
                    THUMBMODE = True
                    SetListviewMode(Form1.MODETYPE.NONE, False)
                Case "DETAILS"
                    THUMBMODE = False
                    SetListviewMode(Form1.MODETYPE.NONE, False)
                Case Else
                    THUMBMODE = True
                    SetListviewMode(Form1.MODETYPE.NONE, False)
            End Select
        Catch ex As Exception
            THUMBMODE = True
            SetListviewMode(Form1.MODETYPE.NONE, False)
        End Try

        Try
            ' There is no Case Else, so an unknown size text calls nothing and leaves the image
            ' list as it was. MEDIUM is only forced when SetImageListSIZE throws.
            Select Case Thumbsize
                Case "SMALL"
                    SetImageListSIZE("SMALL")
                Case "MEDIUM"
                    SetImageListSIZE("MEDIUM")
                Case "BIG"
                    SetImageListSIZE("BIG")
                Case "HUGE"
                    SetImageListSIZE("HUGE")
            End Select
        Catch ex As Exception
            SetImageListSIZE("MEDIUM")
        End Try

        Dim Internalviewer As String
        Try
            ' Here the missing case is detected from the returned text rather than from ErrInfo.
            ' Text that CType cannot turn into a Boolean jumps to the empty catch and leaves
            ' vUseInternalViewer unchanged.
            Internalviewer = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "UseInternalViewer", ErrInfo)
            If Internalviewer = "No value found for requested registry key" Then
                vUseInternalViewer = True
            Else
                vUseInternalViewer = CType(Internalviewer, Boolean)
            End If
        Catch ex As Exception
        End Try

        Dim useproxy As String
        Try
            ' Every proxy field is read inside one Try. An unconvertible UseProxy or ProxyPort
            ' value skips all the fields after it, which keep their previous ModNet values.
            useproxy = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "UseProxy", ErrInfo)
            If useproxy = "No value found for requested registry key" Then
                ModNet.UseProxy = False
            Else
                ModNet.UseProxy = CType(useproxy, Boolean)
            End If

            ModNet.ProxyAddress = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyAddress", ErrInfo)
            If ModNet.ProxyAddress = "No value found for requested registry key" Then ModNet.ProxyAddress = ""

            ' useproxy is reused to hold the port text. A missing port gives 80, and "8080" gives
            ' 8080 through CType.
            useproxy = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyPort", ErrInfo)
            If useproxy = "No value found for requested registry key" Then
                ModNet.ProxyPort = 80
            Else
                ModNet.ProxyPort = CType(useproxy, Integer)
            End If

            ModNet.ProxyUser = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyUser", ErrInfo)
            If ModNet.ProxyUser = "No value found for requested registry key" Then ModNet.ProxyUser = ""
            ModNet.ProxyDomain = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyDomain", ErrInfo)
            If ModNet.ProxyDomain = "No value found for requested registry key" Then ModNet.ProxyDomain = ""
            ModNet.ProxyPass = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "ProxyPass", ErrInfo)
            If ModNet.ProxyPass = "No value found for requested registry key" Then ModNet.ProxyPass = ""

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the eight thumbnail dimension fields. Each Read function already catches its own
    ''' errors and returns its built-in default. The catch values here apply only if the call itself
    ''' throws, and they can differ: the huge size falls back to 171 × 228 inside the functions but
    ''' 128 × 171 here.
    ''' </summary>
    Public Sub ReadThumbValues()
        Try
            sW = ReadSmallWThumbValue()
        Catch ex As Exception
            sW = 72
        End Try

        Try
            sH = ReadSmallHThumbValue()
        Catch ex As Exception
            sH = 96
        End Try

        Try
            mW = ReadMediumWThumbValue()
        Catch ex As Exception
            mW = 96
        End Try

        Try
            mH = ReadMediumHThumbValue()
        Catch ex As Exception
            mH = 128
        End Try

        Try
            bW = ReadBigWThumbValue()
        Catch ex As Exception
            bW = 128
        End Try

        Try
            bH = ReadBigHThumbValue()
        Catch ex As Exception
            bH = 171
        End Try

        Try
            hW = ReadHugeWThumbValue()
        Catch ex As Exception
            hW = 128
        End Try

        Try
            hH = ReadHugeHThumbValue()
        Catch ex As Exception
            hH = 171
        End Try

    End Sub
    ''' <summary>
    ''' Builds the value name from the argument, so "3" reads Path3. This matches the Path1–Path5
    ''' names that WritePathsValues stores. A read exception returns an empty string.
    ''' </summary>
    Public Shared Function ReadPathsValues(ByVal PathNumber As String) As String
        Dim Value As String = ""

        Dim ErrInfo As String = ""

        Try
            Value = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Path" & PathNumber, ErrInfo)
        Catch ex As Exception

        End Try

        Return Value
    End Function
    ''' <summary>
    ''' Returns the background image path stored by WriteBG, or an empty string when the read
    ''' throws.
    ''' </summary>
    Public Shared Function ReadBG() As String
        Dim Value As String = ""

        Dim ErrInfo As String = ""
        Try
            Value = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BG", ErrInfo)
        Catch ex As Exception

            Value = ""
        End Try

        Return Value
    End Function

    ''' <summary>
    ''' Only the exact text "White" yields white text. Anything else, including a missing value or a
    ''' failed read, yields black, matching the two names WriteBG stores.
    ''' </summary>
    Public Shared Function ReadColorFont() As Color
        Dim Value As String = ""

        Dim ErrInfo As String = ""
        Dim FC As Color = Color.Black

        Try
            Value = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BGColorFont", ErrInfo)

        Catch ex As Exception

        End Try

        If Value = "White" Then
            FC = Color.White
        Else
            FC = Color.Black
        End If

        Return FC
    End Function

    ''' <summary>
    ''' Updates the shared BgTiled field as well as returning it. "YES" is substituted only when the
    ''' read throws; otherwise whatever text comes back is kept.
    ''' </summary>
    Public Shared Function ReadBGTiled() As String
        Dim ErrInfo As String = ""

        Try
            BgTiled = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BGTiled", ErrInfo)
        Catch ex As Exception
            BgTiled = "YES"
        End Try

        Return BgTiled
    End Function
    ''' <summary>
    ''' Stores the result in vCheckVersion and returns it. The "YES" default applies only on an
    ''' exception, not on a missing value.
    ''' </summary>
    Public Function ReadCheckVersion() As String
        Dim ErrInfo As String = ""
        Try

            vCheckVersion = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "CheckVersion", ErrInfo)
        Catch ex As Exception
            vCheckVersion = "YES"
        End Try

        Return vCheckVersion
    End Function
    ''' <summary>
    ''' Writes "YES" or "NO" and updates vCheckVersion in the same branch. If the registry write
    ''' throws, the in-memory flag keeps its old value.
    ''' </summary>
    Public Sub WriteCheckVersion(ByVal YesorNo As Boolean)
        Try
            If YesorNo Then

                ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "CheckVersion", "YES")
                vCheckVersion = "YES"
            Else
                ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "CheckVersion", "NO")
                vCheckVersion = "NO"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Updates the in-memory background, font colour and tiling fields before the Try. A failed
    ''' registry write therefore still changes the current session, but the change is not saved for
    ''' the next run.
    ''' </summary>
    Public Sub WriteBG(ByVal BackGroundPath As String, ByVal Tiled As Boolean, ByVal vColor As Color)
        CustomBG = BackGroundPath
        ColorFont = vColor
        Dim TiledText As String = "YES"
        If Tiled = False Then TiledText = "NO"
        BgTiled = TiledText
        Try
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BG", BackGroundPath)
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BGTiled", TiledText)

            Dim FontColorName As String = "Black"
            ' Color equality compares more than the ARGB value, so a white built with
            ' Color.FromArgb does not match Color.White and is saved as "Black".
            If vColor = Color.White Then
                FontColorName = "White"
            Else
                FontColorName = "Black"
            End If

            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BGColorFont", FontColorName)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This and the following seven functions share one pattern. The default in Value survives when
    ''' the read or the Decimal conversion throws, so a missing or non-numeric SmallW returns 72.
    ''' </summary>
    Public Shared Function ReadSmallWThumbValue() As Decimal
        Dim Value As Decimal = 72

        Dim ErrInfo As String = ""
        Try
            Value = CType(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "SmallW", ErrInfo), Decimal)
        Catch ex As Exception

        End Try

        Return Value
    End Function

    Public Shared Function ReadSmallHThumbValue() As Decimal
        Dim Value As Decimal = 96

        Dim ErrInfo As String = ""
        Try
            Value = CType(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "SmallH", ErrInfo), Decimal)
        Catch ex As Exception

        End Try

        Return Value
    End Function

    Public Shared Function ReadMediumWThumbValue() As Decimal
        Dim Value As Decimal = 96

        Dim ErrInfo As String = ""
        Try
            Value = CType(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "MediumW", ErrInfo), Decimal)
        Catch ex As Exception

        End Try

        Return Value
    End Function

    Public Shared Function ReadMediumHThumbValue() As Decimal
        Dim Value As Decimal = 128

        Dim ErrInfo As String = ""
        Try
            Value = CType(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "MediumH", ErrInfo), Decimal)
        Catch ex As Exception

        End Try

        Return Value
    End Function

    Public Shared Function ReadBigWThumbValue() As Decimal
        Dim Value As Decimal = 128

        Dim ErrInfo As String = ""
        Try
            Value = CType(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BigW", ErrInfo), Decimal)
        Catch ex As Exception

        End Try

        Return Value
    End Function

    Public Shared Function ReadBigHThumbValue() As Decimal
        Dim Value As Decimal = 171

        Dim ErrInfo As String = ""
        Try
            Value = CType(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BigH", ErrInfo), Decimal)
        Catch ex As Exception

        End Try

        Return Value
    End Function

    Public Shared Function ReadHugeWThumbValue() As Decimal
        ' The huge-width default of 171 equals the big-height default, unlike the 128 fallback
        ' used in ReadThumbValues.
        Dim Value As Decimal = 171

        Dim ErrInfo As String = ""
        Try
            Value = CType(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "HugeW", ErrInfo), Decimal)
        Catch ex As Exception

        End Try

        Return Value
    End Function

    Public Shared Function ReadHugeHThumbValue() As Decimal
        Dim Value As Decimal = 228

        Dim ErrInfo As String = ""
        Try
            Value = CType(ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "HugeH", ErrInfo), Decimal)
        Catch ex As Exception

        End Try

        Return Value
    End Function

    ''' <summary>
    ''' Saves the eight thumbnail dimensions as current-culture text, so they can be read back by
    ''' the CType conversions in the Read functions. A failure on any write skips the remaining
    ''' values.
    ''' </summary>
    Public Sub WriteThumbValues()
        Try
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "SmallW", sW.ToString(Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "SmallH", sH.ToString(Globalization.CultureInfo.CurrentCulture))

            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "MediumW", mW.ToString(Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "MediumH", mH.ToString(Globalization.CultureInfo.CurrentCulture))

            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BigW", bW.ToString(Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "BigH", bH.ToString(Globalization.CultureInfo.CurrentCulture))

            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "HugeW", hW.ToString(Globalization.CultureInfo.CurrentCulture))
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "HugeH", hH.ToString(Globalization.CultureInfo.CurrentCulture))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns False only for the exact texts "NO" or "False". A missing, empty or unreadable value
    ''' means the splash is shown. WriteSplashValue stores Boolean.ToString output, which is "True"
    ''' or "False" in every culture, so its saved False is recognised here.
    ''' </summary>
    Public Shared Function ReadSplashValue() As Boolean
        Dim Value As String = ""
        Dim ErrInfo As String
        Dim Result As Boolean = True

        ErrInfo = ""
        Try
            Value = ModRegistry.ReadRegValue(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Splash", ErrInfo)
            If Value = "NO" Or Value = "False" Then
                Result = False
            End If
        Catch ex As Exception

        End Try

        Return Result
    End Function

    Public Shared Sub WriteSplashValue(ByVal YesorNo As Boolean)
        Try
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Splash", YesorNo.ToString(Globalization.CultureInfo.CurrentCulture))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the five path fields as Path1 to Path5, the names ReadPathsValues rebuilds from its
    ''' number argument. An exception stops the remaining writes silently.
    ''' </summary>
    Public Sub WritePathsValues()
        Try
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Path1", gPATH1)
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Path2", gPATH2)
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Path3", gPATH3)
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Path4", gPATH4)
            ModRegistry.WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\eLIB\", "Path5", gPATH5)
        Catch ex As Exception

        End Try
    End Sub

End Class
