Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuItem1 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem31 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem20 = New TD.SandBar.MenuButtonItem()
        Me.Mnutreecompare = New TD.SandBar.MenuButtonItem()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        Me.smenLoadCGM = New System.Windows.Forms.MenuItem()
        Me.smenTabOutput = New System.Windows.Forms.MenuItem()
        Me.smenConvertSVG = New System.Windows.Forms.MenuItem()
        Me.old_MenuItem7 = New TD.SandBar.MenuBarItem()
        Me.old_MenuItem9 = New TD.SandBar.MenuBarItem()
        Me.TGraph = New System.Timers.Timer()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.memcombo = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.timeoutcombo = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
        Me.ChkboxSVGZ = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.FBrowse1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.WebClient1 = New System.Net.WebClient()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.DocumentContainer1 = New TD.SandDock.DocumentContainer()
        Me.DockControl1 = New TD.SandDock.DockControl()
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
        Me.b5 = New System.Windows.Forms.LinkLabel()
        Me.b4 = New System.Windows.Forms.LinkLabel()
        Me.b3 = New System.Windows.Forms.LinkLabel()
        Me.b2 = New System.Windows.Forms.LinkLabel()
        Me.b1 = New System.Windows.Forms.LinkLabel()
        Me.f5 = New System.Windows.Forms.LinkLabel()
        Me.f4 = New System.Windows.Forms.LinkLabel()
        Me.f3 = New System.Windows.Forms.LinkLabel()
        Me.f2 = New System.Windows.Forms.LinkLabel()
        Me.f1 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.DockControl2 = New TD.SandDock.DockControl()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.OFDB = New System.Windows.Forms.OpenFileDialog()
        Me.SFDB = New System.Windows.Forms.SaveFileDialog()
        Me.SandBarManager1 = New TD.SandBar.SandBarManager()
        Me.bottomSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.leftSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.rightSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.topSandBarDock = New TD.SandBar.ToolBarContainer()
        Me.MenuBar1 = New TD.SandBar.MenuBar()
        Me.TabContext = New TD.SandBar.ContextMenuBarItem()
        Me.mnuItem7 = New TD.SandBar.MenuButtonItem()
        Me.mnuItem9 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem2 = New TD.SandBar.MenuBarItem()
        Me.MnuButNewProj = New TD.SandBar.MenuButtonItem()
        Me.MenuItem14 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem15 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem16 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem11 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem12 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem13 = New TD.SandBar.MenuButtonItem()
        Me.mnubutrecent1 = New TD.SandBar.MenuButtonItem()
        Me.mnubutrecent2 = New TD.SandBar.MenuButtonItem()
        Me.mnubutrecent3 = New TD.SandBar.MenuButtonItem()
        Me.mnubutrecent4 = New TD.SandBar.MenuButtonItem()
        Me.mnubutrecent5 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem17 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem3 = New TD.SandBar.MenuBarItem()
        Me.MenuItem18 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem6 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem19 = New TD.SandBar.MenuButtonItem()
        Me.Mnubutreslay = New TD.SandBar.MenuButtonItem()
        Me.LblSetWS = New TD.SandBar.MenuButtonItem()
        Me.MenuItem4 = New TD.SandBar.MenuBarItem()
        Me.mnuCompare = New TD.SandBar.MenuButtonItem()
        Me.MenuItem23 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem10 = New TD.SandBar.MenuBarItem()
        Me.MenuItem27 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem21 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem29 = New TD.SandBar.MenuButtonItem()
        Me.MenuItem30 = New TD.SandBar.MenuButtonItem()
        Me.BtnBuy = New TD.SandBar.MenuButtonItem()
        Me.ContextMenu1 = New TD.SandBar.ContextMenuBarItem()
        Me.MnuButclearall = New TD.SandBar.MenuButtonItem()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ToolBar1 = New TD.SandBar.ToolBar()
        Me.tbbOpenFile = New TD.SandBar.ButtonItem()
        Me.tbbopenfolder = New TD.SandBar.ButtonItem()
        Me.tbbclosefolder = New TD.SandBar.ButtonItem()
        Me.BtnItmLoad = New TD.SandBar.ButtonItem()
        Me.tbbprojectsave = New TD.SandBar.ButtonItem()
        Me.tbbshowlog = New TD.SandBar.ButtonItem()
        Me.tbbconvert = New TD.SandBar.ButtonItem()
        Me.tbbStop = New TD.SandBar.ButtonItem()
        Me.tbbhelp = New TD.SandBar.ButtonItem()
        Me.imlbatch = New System.Windows.Forms.ImageList(Me.components)
        Me.old_MenuItem1 = New TD.SandBar.MenuButtonItem()
        Me.old_MenuItem31 = New TD.SandBar.MenuButtonItem()
        Me.old_MenuItem20 = New TD.SandBar.MenuButtonItem()
        Me.old_Mnutreecompare = New TD.SandBar.MenuButtonItem()
        Me.ImLnew = New System.Windows.Forms.ImageList(Me.components)
        Me.SandDockManager1 = New TD.SandDock.SandDockManager()
        Me.leftSandDock = New TD.SandDock.DockContainer()
        Me.DCoptions = New TD.SandDock.DockControl()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DockControl3 = New TD.SandDock.DockControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DCtree = New TD.SandDock.DockControl()
        Me.rightSandDock = New TD.SandDock.DockContainer()
        Me.bottomSandDock = New TD.SandDock.DockContainer()
        Me.PicCGM = New System.Windows.Forms.PictureBox()
        Me.PicSVG = New System.Windows.Forms.PictureBox()
        Me.PicSRC = New System.Windows.Forms.PictureBox()
        Me.MenuButtonItem1 = New TD.SandBar.MenuButtonItem()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.DocumentContainer1.SuspendLayout()
        Me.DockControl1.SuspendLayout()
        Me.DockControl2.SuspendLayout()
        Me.topSandBarDock.SuspendLayout()
        Me.leftSandDock.SuspendLayout()
        Me.DCoptions.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.DockControl3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.DCtree.SuspendLayout()
        Me.SuspendLayout()
        '
        'OFD
        '
        Me.OFD.Filter = "WebCGM Files|*.cgm|CGM4|*.cgm4"
        Me.OFD.Multiselect = True
        '
        'SFD
        '
        '
        'Timer1
        '
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'MenuItem1
        '
        Me.MenuItem1.Image = CType(resources.GetObject("MenuItem1.Image"), System.Drawing.Image)
        Me.MenuItem1.Text = "Remove Selected"
        Me.MenuItem1.Visible = False
        '
        'MenuItem31
        '
        Me.MenuItem31.Image = CType(resources.GetObject("MenuItem31.Image"), System.Drawing.Image)
        Me.MenuItem31.Text = "Convert Selected"
        Me.MenuItem31.Visible = False
        '
        'MenuItem20
        '
        Me.MenuItem20.Image = CType(resources.GetObject("MenuItem20.Image"), System.Drawing.Image)
        Me.MenuItem20.Text = "View Source"
        Me.MenuItem20.Visible = False
        '
        'Mnutreecompare
        '
        Me.Mnutreecompare.Image = CType(resources.GetObject("Mnutreecompare.Image"), System.Drawing.Image)
        Me.Mnutreecompare.Text = "Compare to CGM"
        Me.Mnutreecompare.Visible = False
        '
        'StatusBarPanel1
        '
        '
        'StatusBarPanel2
        '
        '
        'smenLoadCGM
        '
        Me.smenLoadCGM.Index = -1
        Me.smenLoadCGM.Text = "Load CGM File"
        Me.smenLoadCGM.Visible = False
        '
        'smenTabOutput
        '
        Me.smenTabOutput.Checked = True
        Me.smenTabOutput.Index = -1
        Me.smenTabOutput.Text = "Show SVG Tab Output"
        Me.smenTabOutput.Visible = False
        '
        'smenConvertSVG
        '
        Me.smenConvertSVG.Index = -1
        Me.smenConvertSVG.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.smenConvertSVG.Text = "Convert  to SVG"
        Me.smenConvertSVG.Visible = False
        '
        'TGraph
        '
        Me.TGraph.Enabled = True
        Me.TGraph.Interval = 500
        Me.TGraph.SynchronizingObject = Me
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CheckBox6)
        Me.GroupBox5.Controls.Add(Me.CheckBox5)
        Me.GroupBox5.Controls.Add(Me.LinkLabel1)
        Me.GroupBox5.Controls.Add(Me.CheckBox1)
        Me.GroupBox5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(10, 128)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(168, 56)
        Me.GroupBox5.TabIndex = 29
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Conversion"
        '
        'CheckBox6
        '
        Me.CheckBox6.Checked = True
        Me.CheckBox6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox6.Location = New System.Drawing.Point(8, 88)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(144, 24)
        Me.CheckBox6.TabIndex = 4
        Me.CheckBox6.Text = "SVG Tiny"
        Me.CheckBox6.Visible = False
        '
        'CheckBox5
        '
        Me.CheckBox5.Checked = True
        Me.CheckBox5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox5.Location = New System.Drawing.Point(8, 18)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(16, 24)
        Me.CheckBox5.TabIndex = 2
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(24, 24)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(128, 16)
        Me.LinkLabel1.TabIndex = 3
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Viewport Translation"
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(8, 56)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(136, 24)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Maintain Aspect Ratio"
        Me.CheckBox1.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBox4)
        Me.GroupBox3.Controls.Add(Me.memcombo)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.timeoutcombo)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(10, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(168, 112)
        Me.GroupBox3.TabIndex = 28
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Thread Control"
        '
        'CheckBox4
        '
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox4.Location = New System.Drawing.Point(8, 78)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(80, 24)
        Me.CheckBox4.TabIndex = 35
        Me.CheckBox4.Text = "Enabled"
        '
        'memcombo
        '
        Me.memcombo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.memcombo.Items.AddRange(New Object() {"1 mb", "5 mb", "10 mb", "50 mb", "100 mb", "250 mb", "500 mb", "1000 mb"})
        Me.memcombo.Location = New System.Drawing.Point(72, 54)
        Me.memcombo.Name = "memcombo"
        Me.memcombo.Size = New System.Drawing.Size(88, 22)
        Me.memcombo.TabIndex = 34
        Me.memcombo.Text = "100 mb"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Memory"
        '
        'timeoutcombo
        '
        Me.timeoutcombo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timeoutcombo.Items.AddRange(New Object() {"15 sec", "30 sec", "60 sec", "120 sec", "240 sec", "1000 sec", "2000 sec", "5000 sec"})
        Me.timeoutcombo.Location = New System.Drawing.Point(72, 22)
        Me.timeoutcombo.Name = "timeoutcombo"
        Me.timeoutcombo.Size = New System.Drawing.Size(88, 22)
        Me.timeoutcombo.TabIndex = 33
        Me.timeoutcombo.Text = "30 sec"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Timeout"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LinkLabel5)
        Me.GroupBox2.Controls.Add(Me.ChkboxSVGZ)
        Me.GroupBox2.Controls.Add(Me.CheckBox3)
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.Controls.Add(Me.LinkLabel4)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 192)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(168, 125)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Output"
        '
        'LinkLabel5
        '
        Me.LinkLabel5.Location = New System.Drawing.Point(24, 92)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(100, 16)
        Me.LinkLabel5.TabIndex = 5
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "SVGZ"
        '
        'ChkboxSVGZ
        '
        Me.ChkboxSVGZ.Location = New System.Drawing.Point(8, 88)
        Me.ChkboxSVGZ.Name = "ChkboxSVGZ"
        Me.ChkboxSVGZ.Size = New System.Drawing.Size(16, 24)
        Me.ChkboxSVGZ.TabIndex = 4
        '
        'CheckBox3
        '
        Me.CheckBox3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox3.Location = New System.Drawing.Point(8, 56)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(16, 24)
        Me.CheckBox3.TabIndex = 2
        '
        'CheckBox2
        '
        Me.CheckBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(8, 24)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(112, 24)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "SVG Tab Output"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.Location = New System.Drawing.Point(24, 59)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(128, 16)
        Me.LinkLabel4.TabIndex = 3
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Apply Transformations"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.White
        Me.GroupBox4.Controls.Add(Me.LinkLabel3)
        Me.GroupBox4.Controls.Add(Me.PictureBox3)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 144)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(168, 100)
        Me.GroupBox4.TabIndex = 30
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Forums"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel3.LinkArea = New System.Windows.Forms.LinkArea(27, 13)
        Me.LinkLabel3.Location = New System.Drawing.Point(56, 16)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(88, 80)
        Me.LinkLabel3.TabIndex = 1
        Me.LinkLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(8, 24)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 0
        Me.PictureBox3.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.LinkLabel2)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(168, 110)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Updates"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel2.LinkArea = New System.Windows.Forms.LinkArea(52, 8)
        Me.LinkLabel2.Location = New System.Drawing.Point(56, 16)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(88, 88)
        Me.LinkLabel2.TabIndex = 1
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(7, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = -1
        Me.MenuItem8.Text = "Convert CGM to SVG"
        Me.MenuItem8.Visible = False
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'FBrowse1
        '
        Me.FBrowse1.Description = "Please select a folder containing CGM files."
        '
        'WebClient1
        '
        Me.WebClient1.BaseAddress = ""
        Me.WebClient1.Credentials = Nothing
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = -1
        Me.MenuItem28.Text = "-"
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = -1
        Me.MenuItem26.Text = "-"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = -1
        Me.MenuItem22.Text = "-"
        '
        'DocumentContainer1
        '
        Me.DocumentContainer1.Controls.Add(Me.DockControl1)
        Me.DocumentContainer1.Controls.Add(Me.DockControl2)
        Me.DocumentContainer1.Cursor = System.Windows.Forms.Cursors.Default
        Me.DocumentContainer1.DockingManager = TD.SandDock.DockingManager.Whidbey
        Me.DocumentContainer1.Guid = New System.Guid("283e3d8e-0542-4a42-8c53-f3b1216ecf5d")
        Me.DocumentContainer1.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400, System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.DocumentLayoutSystem(458, 475, New TD.SandDock.DockControl() {Me.DockControl1, Me.DockControl2}, Me.DockControl1)})
        Me.DocumentContainer1.Location = New System.Drawing.Point(190, 59)
        Me.DocumentContainer1.Manager = Nothing
        Me.DocumentContainer1.Name = "DocumentContainer1"
        Me.MenuBar1.SetSandBarMenu(Me.DocumentContainer1, Me.TabContext)
        Me.DocumentContainer1.Size = New System.Drawing.Size(460, 477)
        Me.DocumentContainer1.TabIndex = 1
        '
        'DockControl1
        '
        Me.DockControl1.AutoScroll = True
        Me.DockControl1.Closable = False
        Me.DockControl1.Controls.Add(Me.LinkLabel7)
        Me.DockControl1.Controls.Add(Me.LinkLabel6)
        Me.DockControl1.Controls.Add(Me.b5)
        Me.DockControl1.Controls.Add(Me.b4)
        Me.DockControl1.Controls.Add(Me.b3)
        Me.DockControl1.Controls.Add(Me.b2)
        Me.DockControl1.Controls.Add(Me.b1)
        Me.DockControl1.Controls.Add(Me.f5)
        Me.DockControl1.Controls.Add(Me.f4)
        Me.DockControl1.Controls.Add(Me.f3)
        Me.DockControl1.Controls.Add(Me.f2)
        Me.DockControl1.Controls.Add(Me.f1)
        Me.DockControl1.Controls.Add(Me.PictureBox1)
        Me.DockControl1.Guid = New System.Guid("475c8719-9936-4a0e-b1f3-766da391e514")
        Me.DockControl1.Location = New System.Drawing.Point(3, 23)
        Me.DockControl1.Name = "DockControl1"
        Me.DockControl1.Size = New System.Drawing.Size(454, 451)
        Me.DockControl1.TabImage = CType(resources.GetObject("DockControl1.TabImage"), System.Drawing.Image)
        Me.DockControl1.TabIndex = 0
        Me.DockControl1.Text = "Home"
        '
        'LinkLabel7
        '
        Me.LinkLabel7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LinkLabel7.BackColor = System.Drawing.Color.White
        Me.LinkLabel7.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.LinkLabel7.LinkArea = New System.Windows.Forms.LinkArea(26, 4)
        Me.LinkLabel7.Location = New System.Drawing.Point(25, 350)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(184, 58)
        Me.LinkLabel7.TabIndex = 10
        Me.LinkLabel7.Text = "LinkLabel7"
        '
        'LinkLabel6
        '
        Me.LinkLabel6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LinkLabel6.BackColor = System.Drawing.Color.White
        Me.LinkLabel6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel6.LinkArea = New System.Windows.Forms.LinkArea(28, 22)
        Me.LinkLabel6.Location = New System.Drawing.Point(305, 358)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(176, 50)
        Me.LinkLabel6.TabIndex = 11
        Me.LinkLabel6.Text = "LinkLabel6"
        '
        'b5
        '
        Me.b5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.b5.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.b5.Location = New System.Drawing.Point(-7, 200)
        Me.b5.Name = "b5"
        Me.b5.Size = New System.Drawing.Size(150, 16)
        Me.b5.TabIndex = 4
        Me.b5.TabStop = True
        Me.b5.Text = "LinkLabel6"
        '
        'b4
        '
        Me.b4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.b4.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.b4.Location = New System.Drawing.Point(-7, 176)
        Me.b4.Name = "b4"
        Me.b4.Size = New System.Drawing.Size(150, 16)
        Me.b4.TabIndex = 3
        Me.b4.TabStop = True
        Me.b4.Text = "LinkLabel7"
        '
        'b3
        '
        Me.b3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.b3.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.b3.Location = New System.Drawing.Point(-7, 152)
        Me.b3.Name = "b3"
        Me.b3.Size = New System.Drawing.Size(150, 16)
        Me.b3.TabIndex = 2
        Me.b3.TabStop = True
        Me.b3.Text = "LinkLabel5"
        '
        'b2
        '
        Me.b2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.b2.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.b2.Location = New System.Drawing.Point(-7, 128)
        Me.b2.Name = "b2"
        Me.b2.Size = New System.Drawing.Size(150, 16)
        Me.b2.TabIndex = 1
        Me.b2.TabStop = True
        Me.b2.Text = "LinkLabel4"
        '
        'b1
        '
        Me.b1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.b1.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.b1.Location = New System.Drawing.Point(-7, 104)
        Me.b1.Name = "b1"
        Me.b1.Size = New System.Drawing.Size(150, 16)
        Me.b1.TabIndex = 0
        Me.b1.TabStop = True
        Me.b1.Text = "LinkLabel3"
        '
        'f5
        '
        Me.f5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.f5.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.f5.Location = New System.Drawing.Point(265, 200)
        Me.f5.Name = "f5"
        Me.f5.Size = New System.Drawing.Size(150, 16)
        Me.f5.TabIndex = 9
        Me.f5.TabStop = True
        Me.f5.Text = "LinkLabel8"
        '
        'f4
        '
        Me.f4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.f4.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.f4.Location = New System.Drawing.Point(265, 176)
        Me.f4.Name = "f4"
        Me.f4.Size = New System.Drawing.Size(150, 16)
        Me.f4.TabIndex = 8
        Me.f4.TabStop = True
        Me.f4.Text = "LinkLabel9"
        '
        'f3
        '
        Me.f3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.f3.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.f3.Location = New System.Drawing.Point(265, 152)
        Me.f3.Name = "f3"
        Me.f3.Size = New System.Drawing.Size(150, 16)
        Me.f3.TabIndex = 7
        Me.f3.TabStop = True
        Me.f3.Text = "LinkLabel10"
        '
        'f2
        '
        Me.f2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.f2.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.f2.Location = New System.Drawing.Point(265, 128)
        Me.f2.Name = "f2"
        Me.f2.Size = New System.Drawing.Size(150, 16)
        Me.f2.TabIndex = 6
        Me.f2.TabStop = True
        Me.f2.Text = "f2"
        '
        'f1
        '
        Me.f1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.f1.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.f1.Location = New System.Drawing.Point(265, 104)
        Me.f1.Name = "f1"
        Me.f1.Size = New System.Drawing.Size(150, 16)
        Me.f1.TabIndex = 5
        Me.f1.TabStop = True
        Me.f1.Text = "f1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-50, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(555, 406)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'DockControl2
        '
        Me.DockControl2.Closable = False
        Me.DockControl2.Controls.Add(Me.TextBox1)
        Me.DockControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DockControl2.Guid = New System.Guid("acb593e1-1102-4629-bd7a-c91233484880")
        Me.DockControl2.Location = New System.Drawing.Point(3, 23)
        Me.DockControl2.Name = "DockControl2"
        Me.DockControl2.Size = New System.Drawing.Size(454, 451)
        Me.DockControl2.TabImage = CType(resources.GetObject("DockControl2.TabImage"), System.Drawing.Image)
        Me.DockControl2.TabIndex = 1
        Me.DockControl2.TabText = "Log  "
        Me.DockControl2.Text = "Log"
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.MaxLength = 25000
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(454, 451)
        Me.TextBox1.TabIndex = 38
        Me.TextBox1.Text = ""
        '
        'OFDB
        '
        Me.OFDB.Filter = "Batch Files | *.qsb"
        Me.OFDB.Multiselect = True
        '
        'SFDB
        '
        Me.SFDB.Filter = "Batch (*.qsb) | *.qsb"
        '
        'SandBarManager1
        '
        Me.SandBarManager1.BottomContainer = Me.bottomSandBarDock
        Me.SandBarManager1.LeftContainer = Me.leftSandBarDock
        Me.SandBarManager1.OwnerForm = Me
        Me.SandBarManager1.Renderer = New TD.SandBar.WhidbeyRenderer()
        Me.SandBarManager1.RightContainer = Me.rightSandBarDock
        Me.SandBarManager1.TopContainer = Me.topSandBarDock
        '
        'bottomSandBarDock
        '
        Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 536)
        Me.bottomSandBarDock.Manager = Me.SandBarManager1
        Me.bottomSandBarDock.Name = "bottomSandBarDock"
        Me.bottomSandBarDock.Size = New System.Drawing.Size(840, 0)
        Me.bottomSandBarDock.TabIndex = 46
        '
        'leftSandBarDock
        '
        Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandBarDock.Location = New System.Drawing.Point(0, 59)
        Me.leftSandBarDock.Manager = Me.SandBarManager1
        Me.leftSandBarDock.Name = "leftSandBarDock"
        Me.leftSandBarDock.Size = New System.Drawing.Size(0, 477)
        Me.leftSandBarDock.TabIndex = 44
        '
        'rightSandBarDock
        '
        Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandBarDock.Location = New System.Drawing.Point(840, 59)
        Me.rightSandBarDock.Manager = Me.SandBarManager1
        Me.rightSandBarDock.Name = "rightSandBarDock"
        Me.rightSandBarDock.Size = New System.Drawing.Size(0, 477)
        Me.rightSandBarDock.TabIndex = 45
        '
        'topSandBarDock
        '
        Me.topSandBarDock.Controls.Add(Me.MenuBar1)
        Me.topSandBarDock.Controls.Add(Me.ToolBar1)
        Me.topSandBarDock.Dock = System.Windows.Forms.DockStyle.Top
        Me.topSandBarDock.Location = New System.Drawing.Point(0, 0)
        Me.topSandBarDock.Manager = Me.SandBarManager1
        Me.topSandBarDock.Name = "topSandBarDock"
        Me.topSandBarDock.Size = New System.Drawing.Size(840, 59)
        Me.topSandBarDock.TabIndex = 47
        '
        'MenuBar1
        '
        Me.MenuBar1.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem10, Me.TabContext, Me.ContextMenu1})
        Me.MenuBar1.DockOffset = 1
        Me.MenuBar1.Guid = New System.Guid("19c45f83-62f8-4790-a337-3934276f6f67")
        Me.MenuBar1.Location = New System.Drawing.Point(2, 0)
        Me.MenuBar1.Movable = False
        Me.MenuBar1.Name = "MenuBar1"
        Me.MenuBar1.Size = New System.Drawing.Size(309, 25)
        Me.MenuBar1.Stretch = False
        Me.MenuBar1.TabIndex = 1
        Me.MenuBar1.Tearable = False
        '
        'TabContext
        '
        Me.TabContext.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuItem7, Me.mnuItem9})
        Me.TabContext.Text = "TabContext"
        '
        'mnuItem7
        '
        Me.mnuItem7.Image = CType(resources.GetObject("mnuItem7.Image"), System.Drawing.Image)
        Me.mnuItem7.Text = "Close Tab"
        '
        'mnuItem9
        '
        Me.mnuItem9.Image = CType(resources.GetObject("mnuItem9.Image"), System.Drawing.Image)
        Me.mnuItem9.Text = "Close All Tabs"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MnuButNewProj, Me.MenuItem14, Me.MenuItem15, Me.MenuItem16, Me.MenuItem11, Me.mnubutrecent1, Me.mnubutrecent2, Me.mnubutrecent3, Me.mnubutrecent4, Me.mnubutrecent5, Me.MenuItem17})
        Me.MenuItem2.Text = "File"
        '
        'MnuButNewProj
        '
        Me.MnuButNewProj.Image = CType(resources.GetObject("MnuButNewProj.Image"), System.Drawing.Image)
        Me.MnuButNewProj.Text = "&New Workspace"
        '
        'MenuItem14
        '
        Me.MenuItem14.Image = CType(resources.GetObject("MenuItem14.Image"), System.Drawing.Image)
        Me.MenuItem14.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MenuItem14.Text = "&Load Workspace"
        '
        'MenuItem15
        '
        Me.MenuItem15.Image = CType(resources.GetObject("MenuItem15.Image"), System.Drawing.Image)
        Me.MenuItem15.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MenuItem15.Text = "&Save Workspace"
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "Save Workspace As..."
        '
        'MenuItem11
        '
        Me.MenuItem11.BeginGroup = True
        Me.MenuItem11.Icon = CType(resources.GetObject("MenuItem11.Icon"), System.Drawing.Icon)
        Me.MenuItem11.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuItem12, Me.MenuItem13})
        Me.MenuItem11.Text = "Add CGM"
        '
        'MenuItem12
        '
        Me.MenuItem12.Image = CType(resources.GetObject("MenuItem12.Image"), System.Drawing.Image)
        Me.MenuItem12.Text = "File"
        '
        'MenuItem13
        '
        Me.MenuItem13.Image = CType(resources.GetObject("MenuItem13.Image"), System.Drawing.Image)
        Me.MenuItem13.Text = "Directory"
        '
        'mnubutrecent1
        '
        Me.mnubutrecent1.BeginGroup = True
        Me.mnubutrecent1.Text = "mnubutrecent1"
        '
        'mnubutrecent2
        '
        Me.mnubutrecent2.Text = "mnubutrecent2"
        '
        'mnubutrecent3
        '
        Me.mnubutrecent3.Text = "mnubutrecent3"
        '
        'mnubutrecent4
        '
        Me.mnubutrecent4.Text = "mnubutrecent4"
        '
        'mnubutrecent5
        '
        Me.mnubutrecent5.Text = "mnubutrecent5"
        '
        'MenuItem17
        '
        Me.MenuItem17.BeginGroup = True
        Me.MenuItem17.Image = CType(resources.GetObject("MenuItem17.Image"), System.Drawing.Image)
        Me.MenuItem17.Text = "Exit"
        '
        'MenuItem3
        '
        Me.MenuItem3.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuItem18, Me.MenuItem6, Me.MenuItem19, Me.Mnubutreslay, Me.LblSetWS})
        Me.MenuItem3.Text = "Edit"
        '
        'MenuItem18
        '
        Me.MenuItem18.Enabled = True
        Me.MenuItem18.Text = "Dynamic CGM Handler"
        Me.MenuItem18.Visible = True
        '
        'MenuItem6
        '
        Me.MenuItem6.Enabled = False
        Me.MenuItem6.Text = "Dynamic SVG Editor"
        Me.MenuItem6.Visible = True
        '
        'MenuItem19
        '
        Me.MenuItem19.Enabled = False
        Me.MenuItem19.Image = CType(resources.GetObject("MenuItem19.Image"), System.Drawing.Image)
        Me.MenuItem19.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MenuItem19.Text = "SVG Source"
        '
        'Mnubutreslay
        '
        Me.Mnubutreslay.Image = CType(resources.GetObject("Mnubutreslay.Image"), System.Drawing.Image)
        Me.Mnubutreslay.Text = "Reset Layout"
        '
        'LblSetWS
        '
        Me.LblSetWS.Image = CType(resources.GetObject("LblSetWS.Image"), System.Drawing.Image)
        Me.LblSetWS.Text = "Set Startup Project"
        '
        'MenuItem4
        '
        Me.MenuItem4.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.mnuCompare, Me.MenuItem23})
        Me.MenuItem4.Text = "View"
        '
        'mnuCompare
        '
        Me.mnuCompare.Image = CType(resources.GetObject("mnuCompare.Image"), System.Drawing.Image)
        Me.mnuCompare.Text = "Compare All"
        '
        'MenuItem23
        '
        Me.MenuItem23.Text = "Options..."
        Me.MenuItem23.Visible = True
        '
        'MenuItem10
        '
        Me.MenuItem10.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuItem27, Me.MenuItem21, Me.MenuItem29, Me.MenuItem30, Me.BtnBuy})
        Me.MenuItem10.Text = "Help"
        '
        'MenuItem27
        '
        Me.MenuItem27.Image = CType(resources.GetObject("MenuItem27.Image"), System.Drawing.Image)
        Me.MenuItem27.Text = "Geekspeak Forums"
        '
        'MenuItem21
        '
        Me.MenuItem21.Image = CType(resources.GetObject("MenuItem21.Image"), System.Drawing.Image)
        Me.MenuItem21.Text = "Help"
        '
        'MenuItem29
        '
        Me.MenuItem29.BeginGroup = True
        Me.MenuItem29.Image = CType(resources.GetObject("MenuItem29.Image"), System.Drawing.Image)
        Me.MenuItem29.Text = "About"
        '
        'MenuItem30
        '
        Me.MenuItem30.Image = CType(resources.GetObject("MenuItem30.Image"), System.Drawing.Image)
        Me.MenuItem30.Text = "Activate"
        '
        'BtnBuy
        '
        Me.BtnBuy.Image = CType(resources.GetObject("BtnBuy.Image"), System.Drawing.Image)
        Me.BtnBuy.Text = "Buy Now"
        Me.BtnBuy.Visible = False
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuItem1, Me.MenuItem20, Me.MenuItem31, Me.Mnutreecompare, Me.MnuButclearall})
        Me.ContextMenu1.Text = "ContextMenu1"
        '
        'MnuButclearall
        '
        Me.MnuButclearall.Image = CType(resources.GetObject("MnuButclearall.Image"), System.Drawing.Image)
        Me.MnuButclearall.Text = "Remove All"
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.CausesValidation = False
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 9
        Me.TreeView1.ImageList = Me.ImageList2
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Documents", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Input"), New System.Windows.Forms.TreeNode("Output")})})
        Me.MenuBar1.SetSandBarMenu(Me.TreeView1, Me.ContextMenu1)
        Me.TreeView1.SelectedImageIndex = 9
        Me.TreeView1.Size = New System.Drawing.Size(186, 434)
        Me.TreeView1.TabIndex = 1
        '
        'ToolBar1
        '
        Me.ToolBar1.AddRemoveButtonsVisible = False
        Me.ToolBar1.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.tbbOpenFile, Me.tbbopenfolder, Me.tbbclosefolder, Me.BtnItmLoad, Me.tbbprojectsave, Me.tbbshowlog, Me.tbbconvert, Me.tbbStop, Me.tbbhelp})
        Me.ToolBar1.Closable = False
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolBar1.DockLine = 1
        Me.ToolBar1.DockOffset = 1
        Me.ToolBar1.DrawActionsButton = False
        Me.ToolBar1.Guid = New System.Guid("d139d9bb-2341-4cb6-8b0d-b048d7930527")
        Me.ToolBar1.ImageList = Me.imlbatch
        Me.ToolBar1.Location = New System.Drawing.Point(2, 25)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(319, 34)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.TextAlign = TD.SandBar.ToolBarTextAlign.Right
        '
        'tbbOpenFile
        '
        Me.tbbOpenFile.Image = CType(resources.GetObject("tbbOpenFile.Image"), System.Drawing.Image)
        Me.tbbOpenFile.ImageIndex = 0
        Me.tbbOpenFile.ToolTipText = "Add CGM Files"
        '
        'tbbopenfolder
        '
        Me.tbbopenfolder.Image = CType(resources.GetObject("tbbopenfolder.Image"), System.Drawing.Image)
        Me.tbbopenfolder.ImageIndex = 1
        Me.tbbopenfolder.ToolTipText = "Add CGM Folder"
        '
        'tbbclosefolder
        '
        Me.tbbclosefolder.BeginGroup = True
        Me.tbbclosefolder.Image = CType(resources.GetObject("tbbclosefolder.Image"), System.Drawing.Image)
        Me.tbbclosefolder.ImageIndex = 14
        Me.tbbclosefolder.ToolTipText = "New Workspace"
        '
        'BtnItmLoad
        '
        Me.BtnItmLoad.Image = CType(resources.GetObject("BtnItmLoad.Image"), System.Drawing.Image)
        Me.BtnItmLoad.ToolTipText = "Load Workspace"
        '
        'tbbprojectsave
        '
        Me.tbbprojectsave.Image = CType(resources.GetObject("tbbprojectsave.Image"), System.Drawing.Image)
        Me.tbbprojectsave.ToolTipText = "Save Workspace"
        '
        'tbbshowlog
        '
        Me.tbbshowlog.BeginGroup = True
        Me.tbbshowlog.Image = CType(resources.GetObject("tbbshowlog.Image"), System.Drawing.Image)
        Me.tbbshowlog.ImageIndex = 17
        Me.tbbshowlog.Importance = TD.SandBar.ToolbarItemBase.ToolBarItemImportance.High
        Me.tbbshowlog.ToolTipText = "Show Log"
        '
        'tbbconvert
        '
        Me.tbbconvert.BeginGroup = True
        Me.tbbconvert.IconSize = New System.Drawing.Size(24, 24)
        Me.tbbconvert.Image = CType(resources.GetObject("tbbconvert.Image"), System.Drawing.Image)
        Me.tbbconvert.ToolTipText = "Convert Now"
        '
        'tbbStop
        '
        Me.tbbStop.Enabled = False
        Me.tbbStop.Image = CType(resources.GetObject("tbbStop.Image"), System.Drawing.Image)
        Me.tbbStop.ToolTipText = "Stop Convert"
        '
        'tbbhelp
        '
        Me.tbbhelp.BeginGroup = True
        Me.tbbhelp.Image = CType(resources.GetObject("tbbhelp.Image"), System.Drawing.Image)
        Me.tbbhelp.ImageIndex = 10
        Me.tbbhelp.Importance = TD.SandBar.ToolbarItemBase.ToolBarItemImportance.High
        Me.tbbhelp.ToolTipText = "Help"
        '
        'imlbatch
        '
        Me.imlbatch.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlbatch.ImageSize = New System.Drawing.Size(24, 24)
        Me.imlbatch.ImageStream = CType(resources.GetObject("imlbatch.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlbatch.TransparentColor = System.Drawing.Color.Empty
        '
        'old_MenuItem1
        '
        Me.old_MenuItem1.Image = CType(resources.GetObject("old_MenuItem1.Image"), System.Drawing.Image)
        Me.old_MenuItem1.Text = "Remove Selected"
        '
        'old_MenuItem31
        '
        Me.old_MenuItem31.Image = CType(resources.GetObject("old_MenuItem31.Image"), System.Drawing.Image)
        Me.old_MenuItem31.Text = "Convert Selected"
        '
        'old_MenuItem20
        '
        Me.old_MenuItem20.Image = CType(resources.GetObject("old_MenuItem20.Image"), System.Drawing.Image)
        Me.old_MenuItem20.Text = "View Source"
        '
        'old_Mnutreecompare
        '
        Me.old_Mnutreecompare.Image = CType(resources.GetObject("old_Mnutreecompare.Image"), System.Drawing.Image)
        Me.old_Mnutreecompare.Text = "Compare to CGM"
        '
        'ImLnew
        '
        Me.ImLnew.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImLnew.ImageStream = CType(resources.GetObject("ImLnew.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImLnew.TransparentColor = System.Drawing.Color.Transparent
        '
        'SandDockManager1
        '
        Me.SandDockManager1.DockingManager = TD.SandDock.DockingManager.Whidbey
        Me.SandDockManager1.OwnerForm = Me
        '
        'leftSandDock
        '
        Me.leftSandDock.Controls.Add(Me.DCoptions)
        Me.leftSandDock.Controls.Add(Me.DockControl3)
        Me.leftSandDock.Controls.Add(Me.DCtree)
        Me.leftSandDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandDock.DockingManager = TD.SandDock.DockingManager.Whidbey
        Me.leftSandDock.Guid = New System.Guid("da8d9e30-4473-4f92-9dc9-89ea5b21fa5e")
        Me.leftSandDock.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400, System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.SplitLayoutSystem(186, 477, System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(186, 477, New TD.SandDock.DockControl() {Me.DCtree, Me.DockControl3, Me.DCoptions}, Me.DCtree)})})
        Me.leftSandDock.Location = New System.Drawing.Point(0, 59)
        Me.leftSandDock.Manager = Me.SandDockManager1
        Me.leftSandDock.MinimumSize = 0
        Me.leftSandDock.Name = "leftSandDock"
        Me.leftSandDock.Size = New System.Drawing.Size(190, 477)
        Me.leftSandDock.TabIndex = 0
        '
        'DCoptions
        '
        Me.DCoptions.BackColor = System.Drawing.Color.Coral
        Me.DCoptions.Closable = False
        Me.DCoptions.Controls.Add(Me.Panel2)
        Me.DCoptions.FloatingSize = New System.Drawing.Size(190, 400)
        Me.DCoptions.Guid = New System.Guid("975ffc8d-385a-40c2-aa0f-a38dbf223273")
        Me.DCoptions.Location = New System.Drawing.Point(0, 20)
        Me.DCoptions.Name = "DCoptions"
        Me.DCoptions.Size = New System.Drawing.Size(186, 434)
        Me.DCoptions.TabImage = CType(resources.GetObject("DCoptions.TabImage"), System.Drawing.Image)
        Me.DCoptions.TabIndex = 1
        Me.DCoptions.Text = "Options"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.GroupBox5)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(186, 434)
        Me.Panel2.TabIndex = 30
        '
        'DockControl3
        '
        Me.DockControl3.BackColor = System.Drawing.Color.Coral
        Me.DockControl3.Closable = False
        Me.DockControl3.Controls.Add(Me.Panel1)
        Me.DockControl3.FloatingSize = New System.Drawing.Size(190, 400)
        Me.DockControl3.Guid = New System.Guid("f13911bf-fa2e-47c8-abad-bfc908a03171")
        Me.DockControl3.Location = New System.Drawing.Point(0, 20)
        Me.DockControl3.Name = "DockControl3"
        Me.DockControl3.Size = New System.Drawing.Size(186, 434)
        Me.DockControl3.TabImage = CType(resources.GetObject("DockControl3.TabImage"), System.Drawing.Image)
        Me.DockControl3.TabIndex = 2
        Me.DockControl3.Text = "Web"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(186, 434)
        Me.Panel1.TabIndex = 31
        '
        'DCtree
        '
        Me.DCtree.BackColor = System.Drawing.Color.Coral
        Me.DCtree.Closable = False
        Me.DCtree.Controls.Add(Me.TreeView1)
        Me.DCtree.FloatingSize = New System.Drawing.Size(186, 400)
        Me.DCtree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DCtree.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DCtree.Guid = New System.Guid("9ec0bad4-b591-47bc-baad-897093a48500")
        Me.DCtree.Location = New System.Drawing.Point(0, 20)
        Me.DCtree.Name = "DCtree"
        Me.DCtree.Size = New System.Drawing.Size(186, 434)
        Me.DCtree.TabImage = CType(resources.GetObject("DCtree.TabImage"), System.Drawing.Image)
        Me.DCtree.TabIndex = 0
        Me.DCtree.Text = "Project"
        '
        'rightSandDock
        '
        Me.rightSandDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandDock.DockingManager = TD.SandDock.DockingManager.Whidbey
        Me.rightSandDock.Guid = New System.Guid("0080b478-9034-452c-a4fb-7784578d9fd4")
        Me.rightSandDock.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400)
        Me.rightSandDock.Location = New System.Drawing.Point(650, 59)
        Me.rightSandDock.Manager = Me.SandDockManager1
        Me.rightSandDock.Name = "rightSandDock"
        Me.rightSandDock.Size = New System.Drawing.Size(190, 477)
        Me.rightSandDock.TabIndex = 2
        '
        'bottomSandDock
        '
        Me.bottomSandDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandDock.Guid = New System.Guid("ef70559f-f549-4a46-bb25-bb1a50325332")
        Me.bottomSandDock.LayoutSystem = New TD.SandDock.SplitLayoutSystem(250, 400)
        Me.bottomSandDock.Location = New System.Drawing.Point(0, 536)
        Me.bottomSandDock.Manager = Me.SandDockManager1
        Me.bottomSandDock.Name = "bottomSandDock"
        Me.bottomSandDock.Size = New System.Drawing.Size(840, 0)
        Me.bottomSandDock.TabIndex = 50
        '
        'PicCGM
        '
        Me.PicCGM.Image = CType(resources.GetObject("PicCGM.Image"), System.Drawing.Image)
        Me.PicCGM.Location = New System.Drawing.Point(-25, 400)
        Me.PicCGM.Name = "PicCGM"
        Me.PicCGM.Size = New System.Drawing.Size(16, 16)
        Me.PicCGM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicCGM.TabIndex = 51
        Me.PicCGM.TabStop = False
        Me.PicCGM.Visible = False
        '
        'PicSVG
        '
        Me.PicSVG.Image = CType(resources.GetObject("PicSVG.Image"), System.Drawing.Image)
        Me.PicSVG.Location = New System.Drawing.Point(-30, 400)
        Me.PicSVG.Name = "PicSVG"
        Me.PicSVG.Size = New System.Drawing.Size(16, 16)
        Me.PicSVG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicSVG.TabIndex = 52
        Me.PicSVG.TabStop = False
        Me.PicSVG.Visible = False
        '
        'PicSRC
        '
        Me.PicSRC.Image = CType(resources.GetObject("PicSRC.Image"), System.Drawing.Image)
        Me.PicSRC.Location = New System.Drawing.Point(-20, 400)
        Me.PicSRC.Name = "PicSRC"
        Me.PicSRC.Size = New System.Drawing.Size(16, 16)
        Me.PicSRC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicSRC.TabIndex = 53
        Me.PicSRC.TabStop = False
        Me.PicSRC.Visible = False
        '
        'MenuButtonItem1
        '
        Me.MenuButtonItem1.Text = "MenuButtonItem1"
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(840, 536)
        Me.Controls.Add(Me.DocumentContainer1)
        Me.Controls.Add(Me.leftSandDock)
        Me.Controls.Add(Me.rightSandDock)
        Me.Controls.Add(Me.bottomSandDock)
        Me.Controls.Add(Me.leftSandBarDock)
        Me.Controls.Add(Me.rightSandBarDock)
        Me.Controls.Add(Me.bottomSandBarDock)
        Me.Controls.Add(Me.topSandBarDock)
        Me.Controls.Add(Me.PicCGM)
        Me.Controls.Add(Me.PicSRC)
        Me.Controls.Add(Me.PicSVG)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(770, 570)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MenuBar1.SetSandBarMenu(Me, Me.ContextMenu1)
        Me.Text = "Quick.SVG 2005"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.DocumentContainer1.ResumeLayout(False)
        Me.DockControl1.ResumeLayout(False)
        Me.DockControl2.ResumeLayout(False)
        Me.topSandBarDock.ResumeLayout(False)
        Me.leftSandDock.ResumeLayout(False)
        Me.DCoptions.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.DockControl3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.DCtree.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
