' Declares the main window of a CGM-to-SVG conversion tool, along with the state its conversion
' work shares. That state covers conversion settings (viewport extents, a per-file timeout, a
' memory threshold), a queue and counter for pending items, a flag that tells conversion threads
' to stop, and a delegate used to update the tree asynchronously. The shared constructor sets the
' en-US culture on the thread that first touches the type. Construction then runs in a fixed
' order: base form, then field initializers, then control creation, then wiring of the tree-update
' delegate. Dispose releases the designer's component container before handing off to the base
' form.
Imports Microsoft.Win32
Imports System.Threading
Imports System.Timers
Imports System.Runtime.Remoting
Imports System.Runtime.InteropServices
Imports VBCGM.CGM2SVG
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Net
Imports System.Collections.ArrayList
Imports TD.SandBar
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declare Variables"

  ''' <summary>
  ''' Assigning a control to any WithEvents field attaches every Handles clause bound to it, and
  ''' assigning a new object moves those handlers to the replacement.
  ''' </summary>
  Friend WithEvents MenuItem12 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem13 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem11 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem14 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem10 As TD.SandBar.MenuBarItem
  Friend WithEvents MenuItem15 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem16 As TD.SandBar.MenuButtonItem
  Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
  Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
  Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
  Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
  Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
  Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
  Friend WithEvents smenLoadCGM As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem6 As TD.SandBar.MenuButtonItem
  ''' <summary>
  ''' Unless SynchronizingObject is set, this timer raises Elapsed on a thread-pool thread, so a
  ''' handler that touches controls must marshal through Invoke.
  ''' </summary>
  Friend WithEvents TGraph As System.Timers.Timer
  Friend WithEvents smenConvertSVG As System.Windows.Forms.MenuItem
  Friend WithEvents smenTabOutput As System.Windows.Forms.MenuItem
  Friend WithEvents FBrowse1 As System.Windows.Forms.FolderBrowserDialog
  Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
  Friend WithEvents MenuItem4 As TD.SandBar.MenuBarItem
  Friend WithEvents WebClient1 As System.Net.WebClient
  Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
  Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
  Friend WithEvents MenuItem3 As TD.SandBar.MenuBarItem
  Friend WithEvents OFDB As System.Windows.Forms.OpenFileDialog
  Friend WithEvents SFDB As System.Windows.Forms.SaveFileDialog
  Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem2 As TD.SandBar.MenuBarItem
  Friend WithEvents old_MenuItem1 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
  Friend WithEvents ContextMenu1 As TD.SandBar.ContextMenuBarItem
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
  Friend WithEvents memcombo As System.Windows.Forms.ComboBox
  Friend WithEvents timeoutcombo As System.Windows.Forms.ComboBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
  Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
  Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
  Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
  Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
  Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
  Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
  Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
  Friend WithEvents ChkboxSVGZ As System.Windows.Forms.CheckBox
  Friend WithEvents LinkLabel5 As System.Windows.Forms.LinkLabel
  Friend WithEvents MenuItem1 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem31 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem20 As TD.SandBar.MenuButtonItem
  Friend WithEvents Mnutreecompare As TD.SandBar.MenuButtonItem
  Friend WithEvents old_MenuItem7 As TD.SandBar.MenuBarItem
  Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
  Friend WithEvents old_MenuItem9 As TD.SandBar.MenuBarItem
  Friend WithEvents SandBarManager1 As TD.SandBar.SandBarManager
  Friend WithEvents leftSandBarDock As TD.SandBar.ToolBarContainer
  Friend WithEvents rightSandBarDock As TD.SandBar.ToolBarContainer
  Friend WithEvents bottomSandBarDock As TD.SandBar.ToolBarContainer
  Friend WithEvents topSandBarDock As TD.SandBar.ToolBarContainer
  Friend WithEvents MenuBar1 As TD.SandBar.MenuBar
  Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
  Friend WithEvents MenuItem17 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem18 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem19 As TD.SandBar.MenuButtonItem
  Friend WithEvents LblSetWS As TD.SandBar.MenuButtonItem
  Friend WithEvents mnuCompare As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem23 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem27 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem21 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem29 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuItem30 As TD.SandBar.MenuButtonItem
  Friend WithEvents old_MenuItem31 As TD.SandBar.MenuButtonItem
  Friend WithEvents old_MenuItem20 As TD.SandBar.MenuButtonItem
  Friend WithEvents old_Mnutreecompare As TD.SandBar.MenuButtonItem
  Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
  Friend WithEvents ImLnew As System.Windows.Forms.ImageList
  Friend WithEvents tbbOpenFile As TD.SandBar.ButtonItem
  Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
  Friend WithEvents tbbopenfolder As TD.SandBar.ButtonItem
  Friend WithEvents tbbclosefolder As TD.SandBar.ButtonItem
  Friend WithEvents tbbshowlog As TD.SandBar.ButtonItem
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents tbbhelp As TD.SandBar.ButtonItem
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents tbbconvert As TD.SandBar.ButtonItem
  Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
  Friend WithEvents imlbatch As System.Windows.Forms.ImageList
  Friend WithEvents tbbStop As TD.SandBar.ButtonItem
  Friend WithEvents SandDockManager1 As TD.SandDock.SandDockManager
  Friend WithEvents leftSandDock As TD.SandDock.DockContainer
  Friend WithEvents rightSandDock As TD.SandDock.DockContainer
  Friend WithEvents BtnBuy As TD.SandBar.MenuButtonItem
  Friend WithEvents Mnubutreslay As TD.SandBar.MenuButtonItem
  Friend WithEvents MnuButclearall As TD.SandBar.MenuButtonItem
  ''' <summary>
  ''' Unlike TGraph, this timer raises Tick on the UI thread through the message loop, so its
  ''' handler may touch controls directly.
  ''' </summary>
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents BtnItmLoad As TD.SandBar.ButtonItem
  Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
  Friend WithEvents MnuButNewProj As TD.SandBar.MenuButtonItem
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents mnubutrecent5 As TD.SandBar.MenuButtonItem
  Friend WithEvents mnubutrecent4 As TD.SandBar.MenuButtonItem
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents mnubutrecent3 As TD.SandBar.MenuButtonItem
  Friend WithEvents bottomSandDock As TD.SandDock.DockContainer
  Friend WithEvents tbbprojectsave As TD.SandBar.ButtonItem
  Friend WithEvents DCtree As TD.SandDock.DockControl
  Friend WithEvents DCoptions As TD.SandDock.DockControl
  Friend WithEvents mnubutrecent2 As TD.SandBar.MenuButtonItem
  Friend WithEvents DocumentContainer1 As TD.SandDock.DocumentContainer
  Friend WithEvents DockControl2 As TD.SandDock.DockControl
  Friend WithEvents DockControl1 As TD.SandDock.DockControl
  Friend WithEvents DockControl3 As TD.SandDock.DockControl
  Friend WithEvents PicCGM As System.Windows.Forms.PictureBox
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents PicSVG As System.Windows.Forms.PictureBox
  Friend WithEvents PicSRC As System.Windows.Forms.PictureBox
  Friend WithEvents TabContext As TD.SandBar.ContextMenuBarItem
  Friend WithEvents mnuItem7 As TD.SandBar.MenuButtonItem
  Friend WithEvents mnubutrecent1 As TD.SandBar.MenuButtonItem
  Friend WithEvents mnuItem9 As TD.SandBar.MenuButtonItem
  Friend WithEvents MenuButtonItem1 As TD.SandBar.MenuButtonItem
  Friend WithEvents b5 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel7 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel6 As System.Windows.Forms.LinkLabel
  Friend WithEvents f1 As System.Windows.Forms.LinkLabel
  Friend WithEvents f2 As System.Windows.Forms.LinkLabel
  Friend WithEvents f3 As System.Windows.Forms.LinkLabel
  Friend WithEvents f4 As System.Windows.Forms.LinkLabel
  Friend WithEvents f5 As System.Windows.Forms.LinkLabel
  Friend WithEvents b1 As System.Windows.Forms.LinkLabel
  Friend WithEvents b4 As System.Windows.Forms.LinkLabel
  Friend WithEvents b2 As System.Windows.Forms.LinkLabel
  Friend WithEvents b3 As System.Windows.Forms.LinkLabel

#Region "Variables"
  ''' <summary>
  ''' As a Const, the value is copied into any assembly that references it, so changing it means
  ''' rebuilding those assemblies.
  ''' </summary>
  Public Const VERSIONSTRING As String = "1.1"
  Public QACTIVATED As Boolean = True
  Private debugmode As Boolean = False
  Private foundin As Microsoft.Win32.RegistryKey
  ''' <summary>
  ''' Relative subkey path; which hive it sits under depends on where it is opened.
  ''' </summary>
  Private ProgramKey As String = "SOFTWARE\VELVEMEX\App"
  ''' <summary>
  ''' Read once per instance while the form is built. AppSettings returns Nothing when the
  ''' "FormsUrl" key is absent from the configuration file, so users of this field must allow for
  ''' Nothing.
  ''' </summary>
  Private VERSIONLINK As Object = System.Configuration.ConfigurationSettings.AppSettings("FormsUrl")
  ''' <summary>
  ''' Date.Parse follows the current thread's culture; the en-US culture from the shared constructor
  ''' makes this text read as month/day/year when construction happens on that thread.
  ''' </summary>
  Public VERSIONDATE As Date = Date.Parse("2/24/2005")
  ''' <summary>
  ''' Both extents default to 10000, and they are public so other code can override them before
  ''' conversion.
  ''' </summary>
  Public XViewport As Integer = 10000
  Public YViewport As Integer = 10000

  Public bTabOutput As Boolean
  ''' <summary>
  ''' Arguments are hours, minutes and seconds, giving 30 seconds.
  ''' </summary>
  Public TimeOut As TimeSpan = New TimeSpan(0, 0, 30)

  Public StartMemory As Long
  ''' <summary>
  ''' 100 * 1024 * 1024 is evaluated as Integer, giving 104,857,600, and then widened to Long. Any
  ''' value above 2047 MB written this way would overflow the Integer product before widening, so
  ''' larger limits need a Long literal such as 1024L.
  ''' </summary>
  Public memToRun As Long = 100 * 1024 * 1024 'currently set at 100 mb
  Public LogLocation As String = ""

  Public showform As frmcgm
  Public convertedCGM As New Collections.ArrayList 'list of CGM files converted.
  ''' <summary>
  ''' Plain Boolean flag, starting False; setting it to True asks running conversion work to end.
  ''' </summary>
  Private stopconvert As Boolean = False 'Stops the convertion threads.
  Private itemsToProcess As Integer  'use to keep track of how many SVG's have loaded
  ''' <summary>
  ''' Non-generic first-in, first-out queue holding Object items, so callers cast items when
  ''' dequeuing.
  ''' </summary>
  Private processQueue As New Collections.Queue
  ''' <summary>
  ''' Stays Nothing until the constructor assigns it after InitializeComponent.
  ''' </summary>
  Private updateTreehandle As updateTree  'Asyn callback to methods when finished "updating Tree"

  Private myFilters As New Collections.ArrayList  'use to keep a list of filter applied to the image
  Private svgz As Boolean = False  'used to keep track if svgz should be generated as well as svg, cgm button has been pressed.
  Private svgzsize As Double = 0 'how small the gzip file was in % of the overal orginal size
  ''' <summary>
  ''' Created as a field initializer, so it exists before InitializeComponent runs and controls
  ''' built there can refer to it.
  ''' </summary>
  Public StatusBar1 As New progressnstat

  ''' <summary>
  ''' These start as True and False respectively, and they are public so other forms can change
  ''' them.
  ''' </summary>
  Public svgzdel As Boolean = True
  Public svgzthresB As Boolean = False
  Public myContextMenu As String
  Private sandsavedock As String
  Private sandsavebar As String
#End Region

#End Region

    ''' <summary>
    ''' Stays Nothing until work is started on a separate thread, so callers should test for Nothing
    ''' before calling Join or Abort.
    ''' </summary>
    Public t As System.Threading.Thread = Nothing

    ''' <summary>
    ''' Holds Date.MinValue until assigned.
    ''' </summary>
    Private started As Date
    Private _inTree As Boolean

#Region "Initialization"

    ''' <summary>
    ''' Runs once, before the first instance is created or any shared member is used. CurrentCulture
    ''' is per thread, so only the thread that triggers this constructor gets en-US formatting;
    ''' threads started later keep the system culture unless they set it themselves.
    ''' </summary>
    Shared Sub New()
    ' create the locale for all threaded processes.
    Dim enUSNumberFormat As New Globalization.CultureInfo("en-US")
    ' assign the locale to the current thread
    Thread.CurrentThread.CurrentCulture = enUSNumberFormat
  End Sub

    ''' <summary>
    ''' In VB, instance field initializers run right after MyBase.New, so StatusBar1 and the
    ''' collections already exist when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        ' Creates the underlying Form, so Form properties are usable from here on.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        updateTreehandle = New updateTree(AddressOf Me.updateTreeNode)

    End Sub

#End Region

#Region "Cleanup Code"

  'Clean Up Method
  Overloads Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' disposing is True when called through Dispose() and False when called from the finalizer;
    ' managed components are released only in the True case, because during finalization they may
    ' already have been collected.
    If disposing Then
      ' components stays Nothing if the designer never added a non-visual component to it.
      If Not (components Is Nothing) Then

        components.Dispose()
      End If
    End If
    ' Called on both paths so the base form can release its window handle and its child controls.
    MyBase.Dispose(disposing)

  End Sub

#End Region

#Region " Windows Form Designer generated code "

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

#End Region

End Class
