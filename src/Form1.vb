' Declares the main reader window's controls, its view and library state, and how the form is
' built and torn down. The constructor calls InitializeComponent, which creates and lays out the
' controls stored in the WithEvents fields. The remaining fields keep state between event handlers
' and start at their declared defaults or the type defaults. Dispose releases the components
' container and then the base Form, in that order.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.OleDb

Imports Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.Security.Cryptography

Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

#End Region

''' <summary> The Form1 class represents the graphical interface of ELib Reader </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Container for designer-created components that need disposal; it can stay Nothing, which is
    ''' why Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each control is declared WithEvents, so any Handles clause that names it stays bound even if
    ''' a new instance is later assigned to the field.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageListStar As System.Windows.Forms.ImageList
    Friend WithEvents ImageListEXT As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' The split containers hold splitter positions that can be read and restored, for example
    ''' through the Integer kept in SplitDist2.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Five PictureBoxes are declared separately rather than as an array, so any code that loops
    ''' over them must reference each by name.
    ''' </summary>
    Friend WithEvents PictureBoxStar5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxStar4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxStar2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxStar3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxStar1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Because this field is WithEvents, its navigation events can be handled with Handles clauses.
    ''' </summary>
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' Menu items are nested at run time through DropDownItems, not by these declarations, so the
    ''' declaration order says nothing about menu order.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThumbnailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MediumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateLibraryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CompressDBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PublisherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuthorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuthorToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YearToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PublisherToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ISBNToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ISBNLookupWebToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' A ToolStripProgressBar defaults to Minimum 0 and Maximum 100, so any updates to it must stay
    ''' within whatever range is set on it.
    ''' </summary>
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearEBookInfosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ISBNLabel As System.Windows.Forms.Label

    ''' <summary>
    ''' Starts True, unlike the other Boolean fields here, which start False.
    ''' </summary>
    Private ShowCollTab As Boolean = True
    Private SplitDist2 As Integer
    Private DRAGGING As Boolean
    Private CBZLOAD As Boolean
    ''' <summary>
    ''' Starts at -3 and is Public, so other classes can read or change it directly.
    ''' </summary>
    Public ActualNodeSelected As Integer = -3
    ''' <summary>
    ''' Holds a TreeNode reference that stays Nothing until it is assigned.
    ''' </summary>
    Private NodeBeforeDrag As System.Windows.Forms.TreeNode
    Private SORT As Boolean
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string comparisons on it will not fail
    ''' with a null reference before a value is set.
    ''' </summary>
    Private ColumnSort As String = ""
    Private CurrentStar As Integer
    Public NewCollectionNumber As Integer
    Private isTreeviewExpand As Boolean
    Private RightNodeClicked As System.Windows.Forms.TreeNode
    Private LastFile As String = ""
    Private SQ As String = ""
    Private FormIsLoaded As Boolean
    Private FirstRun As Boolean
    ''' <summary>
    ''' The five path fields are Public and start as Nothing, so any code reading them before they
    ''' are assigned must allow for Nothing.
    ''' </summary>
    Public gPATH1 As String
    Public gPATH2 As String
    Public gPATH3 As String
    Public gPATH4 As String
    Public gPATH5 As String
    ''' <summary>
    ''' These eight Decimal fields are Public and start at 0 until assigned.
    ''' </summary>
    Public sW As Decimal
    Public sH As Decimal
    Public mW As Decimal
    Public mH As Decimal
    Public bW As Decimal
    Public bH As Decimal
    Public hW As Decimal
    Public hH As Decimal
    ''' <summary>
    ''' Initialised to an empty string, while Pict1BG below starts as Nothing.
    ''' </summary>
    Public CustomBG As String = ""
    Private Pict1BG As System.Drawing.Bitmap
    ''' <summary>
    ''' Holds the text "YES" as a String rather than a Boolean, so checks against it depend on exact
    ''' string matching.
    ''' </summary>
    Public vCheckVersion As String = "YES"
    Public vUseInternalViewer As Boolean = True
    Public ColorFont As System.Drawing.Color
    ''' <summary>
    ''' Created with no container argument, so it is never added to components, and
    ''' components.Dispose in Dispose does not reach it.
    ''' </summary>
    Private toolTip1 As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip()
    Private THUMBMODE As Boolean
    ''' <summary>
    ''' These eleven Boolean flags all start False.
    ''' </summary>
    Private c_Title As Boolean
    Private c_Size As Boolean
    Private c_ReadCount As Boolean
    Private c_LastRead As Boolean
    Private c_Ext As Boolean
    Private c_Rating As Boolean
    Private c_Filename As Boolean
    Private c_ISBN As Boolean
    Private c_Year As Boolean
    Private c_Author As Boolean
    Private c_Publisher As Boolean

    ''' <summary>
    ''' InitializeComponent must run before any other code touches the control fields; until then
    ''' they are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Marked DebuggerNonUserCode, so the debugger steps over this method by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base Form is disposed even if components.Dispose throws.
        Try
            ' The disposing flag is False when the call comes from finalization, and then managed
            ' components are not disposed.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passes the same disposing flag on, so the Form releases its window handle and child
            ' controls in either case.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
