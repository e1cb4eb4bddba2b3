Partial Class QrzLookupForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QrzLookupForm))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.WebSource = New System.Windows.Forms.RichTextBox()
        Me.LookupFrame = New System.Windows.Forms.GroupBox()
        Me.txtCallsign = New System.Windows.Forms.TextBox()
        Me.btnCall = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Back = New System.Windows.Forms.ToolStripButton()
        Me.Forward = New System.Windows.Forms.ToolStripButton()
        Me.RefreshPage = New System.Windows.Forms.ToolStripButton()
        Me.Home = New System.Windows.Forms.ToolStripButton()
        Me.Stopbtn = New System.Windows.Forms.ToolStripButton()
        Me.txtURL = New System.Windows.Forms.ToolStripTextBox()
        Me.Go = New System.Windows.Forms.ToolStripButton()
        Me.SetupMenu = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuOpenSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDebug = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDebugOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDebugOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendBugReports1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestZipTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClickMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuOpenSetup1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDebug1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDebugOn1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDebugOff1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVersion1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendBugReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckForUpdates1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResetXMLSessionKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoPages = New System.Windows.Forms.TabControl()
        Me.InfoPage = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NickName = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Lexpdate = New System.Windows.Forms.Label()
        Me.Lclass = New System.Windows.Forms.Label()
        Me.label16 = New System.Windows.Forms.Label()
        Me.Lemail = New System.Windows.Forms.Label()
        Me.label11 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.Lefdate = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.Lcodes = New System.Windows.Forms.Label()
        Me.label18 = New System.Windows.Forms.Label()
        Me.Lu_views = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.Lp_call = New System.Windows.Forms.Label()
        Me.QslManagerLabel = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.Ltrustee = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.Laliases = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Lcounty = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.Lgrid = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.Llon = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.Llat = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.label23 = New System.Windows.Forms.Label()
        Me.LTimeZone = New System.Windows.Forms.Label()
        Me.label24 = New System.Windows.Forms.Label()
        Me.LGMTOffset = New System.Windows.Forms.Label()
        Me.label25 = New System.Windows.Forms.Label()
        Me.DstLabel = New System.Windows.Forms.Label()
        Me.CqZoneLabel = New System.Windows.Forms.Label()
        Me.Lituzone = New System.Windows.Forms.Label()
        Me.Liota = New System.Windows.Forms.Label()
        Me.label28 = New System.Windows.Forms.Label()
        Me.label31 = New System.Windows.Forms.Label()
        Me.label22 = New System.Windows.Forms.Label()
        Me.label29 = New System.Windows.Forms.Label()
        Me.LAreaCode = New System.Windows.Forms.Label()
        Me.Lversion = New System.Windows.Forms.Label()
        Me.label36 = New System.Windows.Forms.Label()
        Me.LSubExp = New System.Windows.Forms.Label()
        Me.label35 = New System.Windows.Forms.Label()
        Me.Llotw = New System.Windows.Forms.Label()
        Me.MqslLabel = New System.Windows.Forms.Label()
        Me.label27 = New System.Windows.Forms.Label()
        Me.Lcountry = New System.Windows.Forms.Label()
        Me.EqslLabel = New System.Windows.Forms.Label()
        Me.Laddr2 = New System.Windows.Forms.Label()
        Me.Laddr1 = New System.Windows.Forms.Label()
        Me.label26 = New System.Windows.Forms.Label()
        Me.label33 = New System.Windows.Forms.Label()
        Me.Lfullname = New System.Windows.Forms.Label()
        Me.Lcall = New System.Windows.Forms.Label()
        Me.BioPage = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.BioBrowser = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.ImagePage = New System.Windows.Forms.TabPage()
        Me.Imagepb = New System.Windows.Forms.PictureBox()
        Me.MapPage = New System.Windows.Forms.TabPage()
        Me.GMapControl1 = New GMap.NET.WindowsForms.GMapControl()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuMapType = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMapTypeNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMapTypeSatellite = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.TestBtn = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.WaitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Webbrowser = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.ConnectTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TextBox = New System.Windows.Forms.TextBox()
        Me.LookupFrame.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.InfoPages.SuspendLayout()
        Me.InfoPage.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.BioPage.SuspendLayout()
        CType(Me.BioBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ImagePage.SuspendLayout()
        CType(Me.Imagepb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MapPage.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.Webbrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(339, 198)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(71, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'WebSource
        '
        Me.WebSource.Location = New System.Drawing.Point(452, 131)
        Me.WebSource.Name = "WebSource"
        Me.WebSource.Size = New System.Drawing.Size(255, 188)
        Me.WebSource.TabIndex = 1
        Me.WebSource.Text = ""
        '
        'LookupFrame
        '
        Me.LookupFrame.Controls.Add(Me.txtCallsign)
        Me.LookupFrame.Controls.Add(Me.btnCall)
        Me.LookupFrame.Controls.Add(Me.Label1)
        Me.LookupFrame.Location = New System.Drawing.Point(485, 66)
        Me.LookupFrame.Name = "LookupFrame"
        Me.LookupFrame.Size = New System.Drawing.Size(245, 36)
        Me.LookupFrame.TabIndex = 2
        Me.LookupFrame.TabStop = False
        '
        'txtCallsign
        '
        Me.txtCallsign.BackColor = System.Drawing.Color.LightYellow
        Me.txtCallsign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCallsign.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCallsign.Location = New System.Drawing.Point(86, 10)
        Me.txtCallsign.Multiline = True
        Me.txtCallsign.Name = "txtCallsign"
        Me.txtCallsign.Size = New System.Drawing.Size(111, 20)
        Me.txtCallsign.TabIndex = 3
        '
        'btnCall
        '
        Me.btnCall.Location = New System.Drawing.Point(200, 10)
        Me.btnCall.Name = "btnCall"
        Me.btnCall.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnCall.Size = New System.Drawing.Size(39, 21)
        Me.btnCall.TabIndex = 2
        Me.btnCall.Text = "Go"
        Me.btnCall.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(1, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Lookup Call:"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Back, Me.Forward, Me.RefreshPage, Me.Home, Me.Stopbtn, Me.txtURL, Me.Go, Me.SetupMenu})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 35)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1150, 33)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Back
        '
        Me.Back.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Back.Image = CType(resources.GetObject("Back.Image"), System.Drawing.Image)
        Me.Back.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Back.Name = "Back"
        Me.Back.Size = New System.Drawing.Size(23, 30)
        Me.Back.Text = "Back"
        Me.Back.ToolTipText = "Back"
        '
        'Forward
        '
        Me.Forward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Forward.Image = CType(resources.GetObject("Forward.Image"), System.Drawing.Image)
        Me.Forward.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Forward.Name = "Forward"
        Me.Forward.Size = New System.Drawing.Size(23, 30)
        Me.Forward.Text = "Forward"
        Me.Forward.ToolTipText = "Forward"
        '
        'RefreshPage
        '
        Me.RefreshPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefreshPage.Image = CType(resources.GetObject("RefreshPage.Image"), System.Drawing.Image)
        Me.RefreshPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshPage.Name = "RefreshPage"
        Me.RefreshPage.Size = New System.Drawing.Size(23, 30)
        Me.RefreshPage.Text = "Refresh"
        '
        'Home
        '
        Me.Home.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Home.Image = CType(resources.GetObject("Home.Image"), System.Drawing.Image)
        Me.Home.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Home.Name = "Home"
        Me.Home.Size = New System.Drawing.Size(23, 30)
        Me.Home.Text = "Home"
        '
        'Stopbtn
        '
        Me.Stopbtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Stopbtn.Image = CType(resources.GetObject("Stopbtn.Image"), System.Drawing.Image)
        Me.Stopbtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Stopbtn.Name = "Stopbtn"
        Me.Stopbtn.Size = New System.Drawing.Size(23, 30)
        Me.Stopbtn.Text = "Stop"
        '
        'txtURL
        '
        Me.txtURL.AcceptsReturn = True
        Me.txtURL.AcceptsTab = True
        Me.txtURL.AutoSize = False
        Me.txtURL.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtURL.Margin = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.txtURL.Size = New System.Drawing.Size(400, 20)
        '
        'Go
        '
        Me.Go.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Go.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Go.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Go.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Go.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.Go.Name = "Go"
        Me.Go.Size = New System.Drawing.Size(27, 30)
        Me.Go.Text = "Go"
        '
        'SetupMenu
        '
        Me.SetupMenu.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.SetupMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SetupMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenSetup, Me.mnuDebug, Me.mnuAbout, Me.mnuSendBugReports1, Me.mnuCheckForUpdates, Me.TestZipTool, Me.ClickMenu})
        Me.SetupMenu.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupMenu.Image = CType(resources.GetObject("SetupMenu.Image"), System.Drawing.Image)
        Me.SetupMenu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SetupMenu.Name = "SetupMenu"
        Me.SetupMenu.Size = New System.Drawing.Size(53, 30)
        Me.SetupMenu.Text = "Setup"
        '
        'mnuOpenSetup
        '
        Me.mnuOpenSetup.Name = "mnuOpenSetup"
        Me.mnuOpenSetup.Size = New System.Drawing.Size(245, 22)
        Me.mnuOpenSetup.Text = "Open Setup"
        '
        'mnuDebug
        '
        Me.mnuDebug.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDebugOn, Me.mnuDebugOff})
        Me.mnuDebug.Name = "mnuDebug"
        Me.mnuDebug.Size = New System.Drawing.Size(245, 22)
        Me.mnuDebug.Text = "Debug On/Off"
        '
        'mnuDebugOn
        '
        Me.mnuDebugOn.Name = "mnuDebugOn"
        Me.mnuDebugOn.Size = New System.Drawing.Size(133, 22)
        Me.mnuDebugOn.Tag = "1"
        Me.mnuDebugOn.Text = "Debug On"
        '
        'mnuDebugOff
        '
        Me.mnuDebugOff.Name = "mnuDebugOff"
        Me.mnuDebugOff.Size = New System.Drawing.Size(133, 22)
        Me.mnuDebugOff.Tag = "2"
        Me.mnuDebugOff.Text = "Debug Off"
        '
        'mnuAbout
        '
        Me.mnuAbout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVersion})
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(245, 22)
        Me.mnuAbout.Text = "About"
        '
        'mnuVersion
        '
        Me.mnuVersion.Name = "mnuVersion"
        Me.mnuVersion.Size = New System.Drawing.Size(115, 22)
        Me.mnuVersion.Text = "Version"
        '
        'mnuSendBugReports1
        '
        Me.mnuSendBugReports1.Name = "mnuSendBugReports1"
        Me.mnuSendBugReports1.Size = New System.Drawing.Size(245, 22)
        Me.mnuSendBugReports1.Text = "Send Bug Reports or Feedback"
        '
        'mnuCheckForUpdates
        '
        Me.mnuCheckForUpdates.Name = "mnuCheckForUpdates"
        Me.mnuCheckForUpdates.Size = New System.Drawing.Size(245, 22)
        Me.mnuCheckForUpdates.Text = "Check for Updates"
        '
        'TestZipTool
        '
        Me.TestZipTool.Name = "TestZipTool"
        Me.TestZipTool.Size = New System.Drawing.Size(245, 22)
        Me.TestZipTool.Text = "TestZip"
        Me.TestZipTool.Visible = False
        '
        'ClickMenu
        '
        Me.ClickMenu.Name = "ClickMenu"
        Me.ClickMenu.Size = New System.Drawing.Size(245, 22)
        Me.ClickMenu.Text = "click"
        Me.ClickMenu.Visible = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip2.AutoSize = False
        Me.ToolStrip2.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1})
        Me.ToolStrip2.Location = New System.Drawing.Point(9, 415)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1159, 25)
        Me.ToolStrip2.TabIndex = 5
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.AutoSize = False
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenSetup1, Me.mnuDebug1, Me.mnuAbout1, Me.mnuSendBugReports, Me.mnuCheckForUpdates1, Me.mnuResetXMLSessionKey})
        Me.ToolStripDropDownButton1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripDropDownButton1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripDropDownButton1.Text = "Setup"
        Me.ToolStripDropDownButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'mnuOpenSetup1
        '
        Me.mnuOpenSetup1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenSetup1.Name = "mnuOpenSetup1"
        Me.mnuOpenSetup1.Size = New System.Drawing.Size(245, 22)
        Me.mnuOpenSetup1.Text = "Open Setup"
        '
        'mnuDebug1
        '
        Me.mnuDebug1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDebugOn1, Me.mnuDebugOff1})
        Me.mnuDebug1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDebug1.Name = "mnuDebug1"
        Me.mnuDebug1.Size = New System.Drawing.Size(245, 22)
        Me.mnuDebug1.Text = "Debug On/Off"
        '
        'mnuDebugOn1
        '
        Me.mnuDebugOn1.Name = "mnuDebugOn1"
        Me.mnuDebugOn1.Size = New System.Drawing.Size(133, 22)
        Me.mnuDebugOn1.Tag = "1"
        Me.mnuDebugOn1.Text = "Debug On"
        '
        'mnuDebugOff1
        '
        Me.mnuDebugOff1.Name = "mnuDebugOff1"
        Me.mnuDebugOff1.Size = New System.Drawing.Size(133, 22)
        Me.mnuDebugOff1.Tag = "2"
        Me.mnuDebugOff1.Text = "Debug Off"
        '
        'mnuAbout1
        '
        Me.mnuAbout1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVersion1})
        Me.mnuAbout1.Name = "mnuAbout1"
        Me.mnuAbout1.Size = New System.Drawing.Size(245, 22)
        Me.mnuAbout1.Text = "About"
        '
        'mnuVersion1
        '
        Me.mnuVersion1.Name = "mnuVersion1"
        Me.mnuVersion1.Size = New System.Drawing.Size(115, 22)
        Me.mnuVersion1.Text = "Version"
        '
        'mnuSendBugReports
        '
        Me.mnuSendBugReports.Name = "mnuSendBugReports"
        Me.mnuSendBugReports.Size = New System.Drawing.Size(245, 22)
        Me.mnuSendBugReports.Text = "Send Bug Reports or Feedback"
        '
        'mnuCheckForUpdates1
        '
        Me.mnuCheckForUpdates1.Name = "mnuCheckForUpdates1"
        Me.mnuCheckForUpdates1.Size = New System.Drawing.Size(245, 22)
        Me.mnuCheckForUpdates1.Text = "Check for Updates"
        '
        'mnuResetXMLSessionKey
        '
        Me.mnuResetXMLSessionKey.Name = "mnuResetXMLSessionKey"
        Me.mnuResetXMLSessionKey.Size = New System.Drawing.Size(245, 22)
        Me.mnuResetXMLSessionKey.Text = "Reset XML Session Key"
        '
        'InfoPages
        '
        Me.InfoPages.Controls.Add(Me.InfoPage)
        Me.InfoPages.Controls.Add(Me.BioPage)
        Me.InfoPages.Controls.Add(Me.ImagePage)
        Me.InfoPages.Controls.Add(Me.MapPage)
        Me.InfoPages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InfoPages.Location = New System.Drawing.Point(0, 106)
        Me.InfoPages.Margin = New System.Windows.Forms.Padding(0)
        Me.InfoPages.Name = "InfoPages"
        Me.InfoPages.Padding = New System.Drawing.Point(1, 1)
        Me.InfoPages.SelectedIndex = 0
        Me.InfoPages.Size = New System.Drawing.Size(675, 322)
        Me.InfoPages.TabIndex = 6
        '
        'InfoPage
        '
        Me.InfoPage.AllowDrop = True
        Me.InfoPage.Controls.Add(Me.GroupBox1)
        Me.InfoPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InfoPage.Location = New System.Drawing.Point(4, 20)
        Me.InfoPage.Name = "InfoPage"
        Me.InfoPage.Padding = New System.Windows.Forms.Padding(3)
        Me.InfoPage.Size = New System.Drawing.Size(667, 298)
        Me.InfoPage.TabIndex = 0
        Me.InfoPage.Text = "Info"
        Me.InfoPage.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NickName)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Lversion)
        Me.GroupBox1.Controls.Add(Me.label36)
        Me.GroupBox1.Controls.Add(Me.LSubExp)
        Me.GroupBox1.Controls.Add(Me.label35)
        Me.GroupBox1.Controls.Add(Me.Llotw)
        Me.GroupBox1.Controls.Add(Me.MqslLabel)
        Me.GroupBox1.Controls.Add(Me.label27)
        Me.GroupBox1.Controls.Add(Me.Lcountry)
        Me.GroupBox1.Controls.Add(Me.EqslLabel)
        Me.GroupBox1.Controls.Add(Me.Laddr2)
        Me.GroupBox1.Controls.Add(Me.Laddr1)
        Me.GroupBox1.Controls.Add(Me.label26)
        Me.GroupBox1.Controls.Add(Me.label33)
        Me.GroupBox1.Controls.Add(Me.Lfullname)
        Me.GroupBox1.Controls.Add(Me.Lcall)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(613, 275)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'NickName
        '
        Me.NickName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NickName.ForeColor = System.Drawing.Color.Blue
        Me.NickName.Location = New System.Drawing.Point(173, 44)
        Me.NickName.Name = "NickName"
        Me.NickName.Size = New System.Drawing.Size(100, 32)
        Me.NickName.TabIndex = 163
        Me.NickName.Tag = "x"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Lexpdate)
        Me.GroupBox3.Controls.Add(Me.Lclass)
        Me.GroupBox3.Controls.Add(Me.label16)
        Me.GroupBox3.Controls.Add(Me.Lemail)
        Me.GroupBox3.Controls.Add(Me.label11)
        Me.GroupBox3.Controls.Add(Me.label9)
        Me.GroupBox3.Controls.Add(Me.label8)
        Me.GroupBox3.Controls.Add(Me.label7)
        Me.GroupBox3.Controls.Add(Me.Lefdate)
        Me.GroupBox3.Controls.Add(Me.label14)
        Me.GroupBox3.Controls.Add(Me.Lcodes)
        Me.GroupBox3.Controls.Add(Me.label18)
        Me.GroupBox3.Controls.Add(Me.Lu_views)
        Me.GroupBox3.Controls.Add(Me.label13)
        Me.GroupBox3.Controls.Add(Me.Lp_call)
        Me.GroupBox3.Controls.Add(Me.QslManagerLabel)
        Me.GroupBox3.Controls.Add(Me.label12)
        Me.GroupBox3.Controls.Add(Me.Ltrustee)
        Me.GroupBox3.Controls.Add(Me.label15)
        Me.GroupBox3.Controls.Add(Me.Laliases)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 152)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(593, 99)
        Me.GroupBox3.TabIndex = 162
        Me.GroupBox3.TabStop = False
        '
        'Lexpdate
        '
        Me.Lexpdate.AutoSize = True
        Me.Lexpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lexpdate.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lexpdate.Location = New System.Drawing.Point(64, 49)
        Me.Lexpdate.Name = "Lexpdate"
        Me.Lexpdate.Size = New System.Drawing.Size(0, 13)
        Me.Lexpdate.TabIndex = 125
        Me.Lexpdate.Tag = "x"
        '
        'Lclass
        '
        Me.Lclass.AutoSize = True
        Me.Lclass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lclass.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lclass.Location = New System.Drawing.Point(263, 16)
        Me.Lclass.Name = "Lclass"
        Me.Lclass.Size = New System.Drawing.Size(0, 13)
        Me.Lclass.TabIndex = 129
        Me.Lclass.Tag = "x"
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label16.Location = New System.Drawing.Point(6, 16)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(41, 13)
        Me.label16.TabIndex = 119
        Me.label16.Tag = "a"
        Me.label16.Text = "Email:"
        '
        'Lemail
        '
        Me.Lemail.AutoSize = True
        Me.Lemail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lemail.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lemail.Location = New System.Drawing.Point(64, 16)
        Me.Lemail.Name = "Lemail"
        Me.Lemail.Size = New System.Drawing.Size(0, 13)
        Me.Lemail.TabIndex = 120
        Me.Lemail.Tag = "x"
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label11.Location = New System.Drawing.Point(216, 16)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(41, 13)
        Me.label11.TabIndex = 128
        Me.label11.Tag = "a"
        Me.label11.Text = "Class:"
        Me.label11.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label9.Location = New System.Drawing.Point(6, 49)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(52, 13)
        Me.label9.TabIndex = 124
        Me.label9.Tag = "a"
        Me.label9.Text = "Expires:"
        Me.label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label8.Location = New System.Drawing.Point(6, 33)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(48, 13)
        Me.label8.TabIndex = 122
        Me.label8.Tag = "a"
        Me.label8.Text = "Issued:"
        Me.label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label7.Location = New System.Drawing.Point(333, 16)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(51, 13)
        Me.label7.TabIndex = 121
        Me.label7.Tag = "a"
        Me.label7.Text = "Aliases:"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Lefdate
        '
        Me.Lefdate.AutoSize = True
        Me.Lefdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lefdate.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lefdate.Location = New System.Drawing.Point(64, 33)
        Me.Lefdate.Name = "Lefdate"
        Me.Lefdate.Size = New System.Drawing.Size(0, 13)
        Me.Lefdate.TabIndex = 123
        Me.Lefdate.Tag = "x"
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label14.Location = New System.Drawing.Point(215, 33)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(46, 13)
        Me.label14.TabIndex = 115
        Me.label14.Tag = "a"
        Me.label14.Text = "Codes:"
        Me.label14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Lcodes
        '
        Me.Lcodes.AutoSize = True
        Me.Lcodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lcodes.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lcodes.Location = New System.Drawing.Point(263, 33)
        Me.Lcodes.Name = "Lcodes"
        Me.Lcodes.Size = New System.Drawing.Size(0, 13)
        Me.Lcodes.TabIndex = 116
        Me.Lcodes.Tag = "x"
        '
        'label18
        '
        Me.label18.AutoSize = True
        Me.label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label18.Location = New System.Drawing.Point(215, 49)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(59, 13)
        Me.label18.TabIndex = 123
        Me.label18.Tag = "a"
        Me.label18.Text = "Lookups:"
        Me.label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Lu_views
        '
        Me.Lu_views.AutoSize = True
        Me.Lu_views.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lu_views.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lu_views.Location = New System.Drawing.Point(263, 49)
        Me.Lu_views.Name = "Lu_views"
        Me.Lu_views.Size = New System.Drawing.Size(0, 13)
        Me.Lu_views.TabIndex = 124
        Me.Lu_views.Tag = "x"
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label13.Location = New System.Drawing.Point(6, 64)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(54, 13)
        Me.label13.TabIndex = 113
        Me.label13.Tag = "a"
        Me.label13.Text = "Trustee:"
        Me.label13.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Lp_call
        '
        Me.Lp_call.AutoSize = True
        Me.Lp_call.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lp_call.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lp_call.Location = New System.Drawing.Point(409, 33)
        Me.Lp_call.Name = "Lp_call"
        Me.Lp_call.Size = New System.Drawing.Size(0, 13)
        Me.Lp_call.TabIndex = 112
        Me.Lp_call.Tag = "x"
        '
        'QslManagerLabel
        '
        Me.QslManagerLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QslManagerLabel.ForeColor = System.Drawing.Color.MediumBlue
        Me.QslManagerLabel.Location = New System.Drawing.Point(263, 64)
        Me.QslManagerLabel.Name = "QslManagerLabel"
        Me.QslManagerLabel.Size = New System.Drawing.Size(339, 32)
        Me.QslManagerLabel.TabIndex = 118
        Me.QslManagerLabel.Tag = "x"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label12.Location = New System.Drawing.Point(333, 33)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(85, 13)
        Me.label12.TabIndex = 111
        Me.label12.Tag = "a"
        Me.label12.Text = "Previous Call:"
        Me.label12.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Ltrustee
        '
        Me.Ltrustee.BackColor = System.Drawing.Color.Transparent
        Me.Ltrustee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ltrustee.ForeColor = System.Drawing.Color.MediumBlue
        Me.Ltrustee.Location = New System.Drawing.Point(66, 64)
        Me.Ltrustee.Name = "Ltrustee"
        Me.Ltrustee.Size = New System.Drawing.Size(127, 32)
        Me.Ltrustee.TabIndex = 114
        Me.Ltrustee.Tag = "x"
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label15.Location = New System.Drawing.Point(215, 64)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(60, 13)
        Me.label15.TabIndex = 117
        Me.label15.Tag = "a"
        Me.label15.Text = "QSL Mgr:"
        Me.label15.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Laliases
        '
        Me.Laliases.AutoSize = True
        Me.Laliases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Laliases.ForeColor = System.Drawing.Color.MediumBlue
        Me.Laliases.Location = New System.Drawing.Point(409, 16)
        Me.Laliases.Name = "Laliases"
        Me.Laliases.Size = New System.Drawing.Size(0, 13)
        Me.Laliases.TabIndex = 102
        Me.Laliases.Tag = "x"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Lcounty)
        Me.GroupBox2.Controls.Add(Me.label4)
        Me.GroupBox2.Controls.Add(Me.Lgrid)
        Me.GroupBox2.Controls.Add(Me.label5)
        Me.GroupBox2.Controls.Add(Me.Llon)
        Me.GroupBox2.Controls.Add(Me.label3)
        Me.GroupBox2.Controls.Add(Me.Llat)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.label23)
        Me.GroupBox2.Controls.Add(Me.LTimeZone)
        Me.GroupBox2.Controls.Add(Me.label24)
        Me.GroupBox2.Controls.Add(Me.LGMTOffset)
        Me.GroupBox2.Controls.Add(Me.label25)
        Me.GroupBox2.Controls.Add(Me.DstLabel)
        Me.GroupBox2.Controls.Add(Me.CqZoneLabel)
        Me.GroupBox2.Controls.Add(Me.Lituzone)
        Me.GroupBox2.Controls.Add(Me.Liota)
        Me.GroupBox2.Controls.Add(Me.label28)
        Me.GroupBox2.Controls.Add(Me.label31)
        Me.GroupBox2.Controls.Add(Me.label22)
        Me.GroupBox2.Controls.Add(Me.label29)
        Me.GroupBox2.Controls.Add(Me.LAreaCode)
        Me.GroupBox2.Location = New System.Drawing.Point(279, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(321, 116)
        Me.GroupBox2.TabIndex = 161
        Me.GroupBox2.TabStop = False
        '
        'Lcounty
        '
        Me.Lcounty.AutoSize = True
        Me.Lcounty.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lcounty.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lcounty.Location = New System.Drawing.Point(81, 56)
        Me.Lcounty.Name = "Lcounty"
        Me.Lcounty.Size = New System.Drawing.Size(0, 13)
        Me.Lcounty.TabIndex = 118
        Me.Lcounty.Tag = "x"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label4.Location = New System.Drawing.Point(4, 56)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(50, 13)
        Me.label4.TabIndex = 117
        Me.label4.Tag = "a"
        Me.label4.Text = "County:"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Lgrid
        '
        Me.Lgrid.AutoSize = True
        Me.Lgrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lgrid.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lgrid.Location = New System.Drawing.Point(81, 41)
        Me.Lgrid.Name = "Lgrid"
        Me.Lgrid.Size = New System.Drawing.Size(0, 13)
        Me.Lgrid.TabIndex = 116
        Me.Lgrid.Tag = "x"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label5.Location = New System.Drawing.Point(4, 41)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(78, 13)
        Me.label5.TabIndex = 115
        Me.label5.Tag = "a"
        Me.label5.Text = "Grid Square:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Llon
        '
        Me.Llon.AutoSize = True
        Me.Llon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Llon.ForeColor = System.Drawing.Color.MediumBlue
        Me.Llon.Location = New System.Drawing.Point(81, 26)
        Me.Llon.Name = "Llon"
        Me.Llon.Size = New System.Drawing.Size(0, 13)
        Me.Llon.TabIndex = 114
        Me.Llon.Tag = "x"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label3.Location = New System.Drawing.Point(4, 26)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(67, 13)
        Me.label3.TabIndex = 113
        Me.label3.Tag = "a"
        Me.label3.Text = "Longitude:"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Llat
        '
        Me.Llat.AutoSize = True
        Me.Llat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Llat.ForeColor = System.Drawing.Color.MediumBlue
        Me.Llat.Location = New System.Drawing.Point(81, 11)
        Me.Llat.Name = "Llat"
        Me.Llat.Size = New System.Drawing.Size(0, 13)
        Me.Llat.TabIndex = 112
        Me.Llat.Tag = "x"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 111
        Me.Label2.Tag = "a"
        Me.Label2.Text = "Latitude:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'label23
        '
        Me.label23.AutoSize = True
        Me.label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label23.Location = New System.Drawing.Point(177, 11)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(67, 13)
        Me.label23.TabIndex = 133
        Me.label23.Tag = "a"
        Me.label23.Text = "TimeZone:"
        Me.label23.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LTimeZone
        '
        Me.LTimeZone.AutoSize = True
        Me.LTimeZone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LTimeZone.ForeColor = System.Drawing.Color.MediumBlue
        Me.LTimeZone.Location = New System.Drawing.Point(250, 11)
        Me.LTimeZone.Name = "LTimeZone"
        Me.LTimeZone.Size = New System.Drawing.Size(0, 13)
        Me.LTimeZone.TabIndex = 134
        Me.LTimeZone.Tag = "x"
        '
        'label24
        '
        Me.label24.AutoSize = True
        Me.label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label24.Location = New System.Drawing.Point(177, 26)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(72, 13)
        Me.label24.TabIndex = 135
        Me.label24.Tag = "a"
        Me.label24.Text = "GMTOffset:"
        Me.label24.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LGMTOffset
        '
        Me.LGMTOffset.AutoSize = True
        Me.LGMTOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LGMTOffset.ForeColor = System.Drawing.Color.MediumBlue
        Me.LGMTOffset.Location = New System.Drawing.Point(250, 26)
        Me.LGMTOffset.Name = "LGMTOffset"
        Me.LGMTOffset.Size = New System.Drawing.Size(0, 13)
        Me.LGMTOffset.TabIndex = 136
        Me.LGMTOffset.Tag = "x"
        '
        'label25
        '
        Me.label25.AutoSize = True
        Me.label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label25.Location = New System.Drawing.Point(177, 41)
        Me.label25.Name = "label25"
        Me.label25.Size = New System.Drawing.Size(36, 13)
        Me.label25.TabIndex = 137
        Me.label25.Tag = "a"
        Me.label25.Text = "DST:"
        Me.label25.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'DstLabel
        '
        Me.DstLabel.AutoSize = True
        Me.DstLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DstLabel.ForeColor = System.Drawing.Color.MediumBlue
        Me.DstLabel.Location = New System.Drawing.Point(248, 41)
        Me.DstLabel.Name = "DstLabel"
        Me.DstLabel.Size = New System.Drawing.Size(0, 13)
        Me.DstLabel.TabIndex = 138
        Me.DstLabel.Tag = "x"
        '
        'CqZoneLabel
        '
        Me.CqZoneLabel.AutoSize = True
        Me.CqZoneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CqZoneLabel.ForeColor = System.Drawing.Color.MediumBlue
        Me.CqZoneLabel.Location = New System.Drawing.Point(81, 87)
        Me.CqZoneLabel.Name = "CqZoneLabel"
        Me.CqZoneLabel.Size = New System.Drawing.Size(0, 13)
        Me.CqZoneLabel.TabIndex = 144
        Me.CqZoneLabel.Tag = "x"
        '
        'Lituzone
        '
        Me.Lituzone.AutoSize = True
        Me.Lituzone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lituzone.ForeColor = System.Drawing.Color.MediumBlue
        Me.Lituzone.Location = New System.Drawing.Point(248, 71)
        Me.Lituzone.Name = "Lituzone"
        Me.Lituzone.Size = New System.Drawing.Size(0, 13)
        Me.Lituzone.TabIndex = 146
        Me.Lituzone.Tag = "x"
        '
        'Liota
        '
        Me.Liota.AutoSize = True
        Me.Liota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Liota.ForeColor = System.Drawing.Color.MediumBlue
        Me.Liota.Location = New System.Drawing.Point(81, 71)
        Me.Liota.Name = "Liota"
        Me.Liota.Size = New System.Drawing.Size(0, 13)
        Me.Liota.TabIndex = 150
        Me.Liota.Tag = "x"
        '
        'label28
        '
        Me.label28.AutoSize = True
        Me.label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label28.Location = New System.Drawing.Point(4, 87)
        Me.label28.Name = "label28"
        Me.label28.Size = New System.Drawing.Size(61, 13)
        Me.label28.TabIndex = 143
        Me.label28.Tag = "a"
        Me.label28.Text = "CQ Zone:"
        Me.label28.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'label31
        '
        Me.label31.AutoSize = True
        Me.label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label31.Location = New System.Drawing.Point(6, 71)
        Me.label31.Name = "label31"
        Me.label31.Size = New System.Drawing.Size(40, 13)
        Me.label31.TabIndex = 149
        Me.label31.Tag = "a"
        Me.label31.Text = "IOTA:"
        Me.label31.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'label22
        '
        Me.label22.AutoSize = True
        Me.label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label22.Location = New System.Drawing.Point(177, 56)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(66, 13)
        Me.label22.TabIndex = 131
        Me.label22.Tag = "a"
        Me.label22.Text = "AreaCode:"
        Me.label22.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'label29
        '
        Me.label29.AutoSize = True
        Me.label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label29.Location = New System.Drawing.Point(177, 71)
        Me.label29.Name = "label29"
        Me.label29.Size = New System.Drawing.Size(65, 13)
        Me.label29.TabIndex = 145
        Me.label29.Tag = "a"
        Me.label29.Text = "ITU Zone:"
        Me.label29.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LAreaCode
        '
        Me.LAreaCode.AutoSize = True
        Me.LAreaCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAreaCode.ForeColor = System.Drawing.Color.MediumBlue
        Me.LAreaCode.Location = New System.Drawing.Point(248, 56)
        Me.LAreaCode.Name = "LAreaCode"
        Me.LAreaCode.Size = New System.Drawing.Size(0, 13)
        Me.LAreaCode.TabIndex = 132
        Me.LAreaCode.Tag = "x"
        '
        'Lversion
        '
        Me.Lversion.AutoSize = True
        Me.Lversion.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Lversion.Location = New System.Drawing.Point(481, 254)
        Me.Lversion.Name = "Lversion"
        Me.Lversion.Size = New System.Drawing.Size(18, 13)
        Me.Lversion.TabIndex = 160
        Me.Lversion.Tag = ""
        Me.Lversion.Text = "lat"
        '
        'label36
        '
        Me.label36.AutoSize = True
        Me.label36.Location = New System.Drawing.Point(357, 254)
        Me.label36.Name = "label36"
        Me.label36.Size = New System.Drawing.Size(126, 13)
        Me.label36.TabIndex = 159
        Me.label36.Tag = "a"
        Me.label36.Text = "Using QRZ XML Version:"
        Me.label36.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LSubExp
        '
        Me.LSubExp.AutoSize = True
        Me.LSubExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LSubExp.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LSubExp.Location = New System.Drawing.Point(184, 254)
        Me.LSubExp.Name = "LSubExp"
        Me.LSubExp.Size = New System.Drawing.Size(61, 13)
        Me.LSubExp.TabIndex = 158
        Me.LSubExp.Tag = ""
        Me.LSubExp.Text = "0000-00-00"
        '
        'label35
        '
        Me.label35.AutoSize = True
        Me.label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label35.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.label35.Location = New System.Drawing.Point(13, 254)
        Me.label35.Name = "label35"
        Me.label35.Size = New System.Drawing.Size(172, 13)
        Me.label35.TabIndex = 157
        Me.label35.Tag = "a"
        Me.label35.Text = "Your XML Subscription expires on :"
        Me.label35.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Llotw
        '
        Me.Llotw.AutoSize = True
        Me.Llotw.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Llotw.ForeColor = System.Drawing.Color.MediumBlue
        Me.Llotw.Location = New System.Drawing.Point(83, 136)
        Me.Llotw.Name = "Llotw"
        Me.Llotw.Size = New System.Drawing.Size(0, 13)
        Me.Llotw.TabIndex = 154
        Me.Llotw.Tag = "x"
        '
        'MqslLabel
        '
        Me.MqslLabel.AutoSize = True
        Me.MqslLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MqslLabel.ForeColor = System.Drawing.Color.MediumBlue
        Me.MqslLabel.Location = New System.Drawing.Point(285, 136)
        Me.MqslLabel.Name = "MqslLabel"
        Me.MqslLabel.Size = New System.Drawing.Size(0, 13)
        Me.MqslLabel.TabIndex = 142
        Me.MqslLabel.Tag = "x"
        '
        'label27
        '
        Me.label27.AutoSize = True
        Me.label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label27.Location = New System.Drawing.Point(220, 136)
        Me.label27.Name = "label27"
        Me.label27.Size = New System.Drawing.Size(66, 13)
        Me.label27.TabIndex = 141
        Me.label27.Tag = "a"
        Me.label27.Text = "Uses Mail:"
        Me.label27.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Lcountry
        '
        Me.Lcountry.AutoSize = True
        Me.Lcountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lcountry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lcountry.Location = New System.Drawing.Point(6, 108)
        Me.Lcountry.Name = "Lcountry"
        Me.Lcountry.Size = New System.Drawing.Size(0, 16)
        Me.Lcountry.TabIndex = 90
        Me.Lcountry.Tag = "x"
        '
        'EqslLabel
        '
        Me.EqslLabel.AutoSize = True
        Me.EqslLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EqslLabel.ForeColor = System.Drawing.Color.MediumBlue
        Me.EqslLabel.Location = New System.Drawing.Point(193, 136)
        Me.EqslLabel.Name = "EqslLabel"
        Me.EqslLabel.Size = New System.Drawing.Size(0, 13)
        Me.EqslLabel.TabIndex = 140
        Me.EqslLabel.Tag = "x"
        '
        'Laddr2
        '
        Me.Laddr2.AutoSize = True
        Me.Laddr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Laddr2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Laddr2.Location = New System.Drawing.Point(6, 92)
        Me.Laddr2.Name = "Laddr2"
        Me.Laddr2.Size = New System.Drawing.Size(0, 16)
        Me.Laddr2.TabIndex = 89
        Me.Laddr2.Tag = "x"
        '
        'Laddr1
        '
        Me.Laddr1.AutoSize = True
        Me.Laddr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Laddr1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Laddr1.Location = New System.Drawing.Point(7, 76)
        Me.Laddr1.Name = "Laddr1"
        Me.Laddr1.Size = New System.Drawing.Size(0, 16)
        Me.Laddr1.TabIndex = 88
        Me.Laddr1.Tag = "x"
        '
        'label26
        '
        Me.label26.AutoSize = True
        Me.label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label26.Location = New System.Drawing.Point(120, 136)
        Me.label26.Name = "label26"
        Me.label26.Size = New System.Drawing.Size(74, 13)
        Me.label26.TabIndex = 139
        Me.label26.Tag = "a"
        Me.label26.Text = "Uses eQSL:"
        Me.label26.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'label33
        '
        Me.label33.AutoSize = True
        Me.label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label33.Location = New System.Drawing.Point(7, 136)
        Me.label33.Name = "label33"
        Me.label33.Size = New System.Drawing.Size(79, 13)
        Me.label33.TabIndex = 153
        Me.label33.Tag = "a"
        Me.label33.Text = "Uses LOTW:"
        Me.label33.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Lfullname
        '
        Me.Lfullname.BackColor = System.Drawing.Color.Transparent
        Me.Lfullname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lfullname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lfullname.Location = New System.Drawing.Point(7, 44)
        Me.Lfullname.Name = "Lfullname"
        Me.Lfullname.Size = New System.Drawing.Size(160, 32)
        Me.Lfullname.TabIndex = 87
        Me.Lfullname.Tag = "x"
        '
        'Lcall
        '
        Me.Lcall.AutoSize = True
        Me.Lcall.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lcall.ForeColor = System.Drawing.Color.Red
        Me.Lcall.Location = New System.Drawing.Point(6, 16)
        Me.Lcall.Name = "Lcall"
        Me.Lcall.Size = New System.Drawing.Size(60, 24)
        Me.Lcall.TabIndex = 86
        Me.Lcall.Tag = "x"
        Me.Lcall.Text = "CALL"
        '
        'BioPage
        '
        Me.BioPage.BackColor = System.Drawing.SystemColors.Control
        Me.BioPage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BioPage.Controls.Add(Me.Button2)
        Me.BioPage.Controls.Add(Me.BioBrowser)
        Me.BioPage.Location = New System.Drawing.Point(4, 20)
        Me.BioPage.Name = "BioPage"
        Me.BioPage.Padding = New System.Windows.Forms.Padding(3)
        Me.BioPage.Size = New System.Drawing.Size(667, 298)
        Me.BioPage.TabIndex = 1
        Me.BioPage.Text = "Bio"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(608, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(53, 22)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Back"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'BioBrowser
        '
        Me.BioBrowser.AllowExternalDrop = True
        Me.BioBrowser.CreationProperties = Nothing
        Me.BioBrowser.DefaultBackgroundColor = System.Drawing.Color.White
        Me.BioBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BioBrowser.Location = New System.Drawing.Point(3, 3)
        Me.BioBrowser.Name = "BioBrowser"
        Me.BioBrowser.Size = New System.Drawing.Size(661, 292)
        Me.BioBrowser.TabIndex = 0
        Me.BioBrowser.ZoomFactor = 1.0R
        '
        'ImagePage
        '
        Me.ImagePage.BackColor = System.Drawing.SystemColors.Control
        Me.ImagePage.Controls.Add(Me.Imagepb)
        Me.ImagePage.Location = New System.Drawing.Point(4, 20)
        Me.ImagePage.Name = "ImagePage"
        Me.ImagePage.Size = New System.Drawing.Size(667, 298)
        Me.ImagePage.TabIndex = 2
        Me.ImagePage.Text = "Image"
        '
        'Imagepb
        '
        Me.Imagepb.BackColor = System.Drawing.SystemColors.Control
        Me.Imagepb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Imagepb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Imagepb.Location = New System.Drawing.Point(0, 0)
        Me.Imagepb.Margin = New System.Windows.Forms.Padding(0)
        Me.Imagepb.Name = "Imagepb"
        Me.Imagepb.Size = New System.Drawing.Size(667, 298)
        Me.Imagepb.TabIndex = 0
        Me.Imagepb.TabStop = False
        '
        'MapPage
        '
        Me.MapPage.Controls.Add(Me.GMapControl1)
        Me.MapPage.Controls.Add(Me.MenuStrip1)
        Me.MapPage.Location = New System.Drawing.Point(4, 20)
        Me.MapPage.Name = "MapPage"
        Me.MapPage.Size = New System.Drawing.Size(667, 298)
        Me.MapPage.TabIndex = 3
        Me.MapPage.Text = "Map"
        Me.MapPage.UseVisualStyleBackColor = True
        '
        'GMapControl1
        '
        Me.GMapControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GMapControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GMapControl1.Bearing = 0!
        Me.GMapControl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GMapControl1.CanDragMap = True
        Me.GMapControl1.EmptyTileColor = System.Drawing.Color.Navy
        Me.GMapControl1.GrayScaleMode = False
        Me.GMapControl1.HelperLineOption = GMap.NET.WindowsForms.HelperLineOptions.DontShow
        Me.GMapControl1.LevelsKeepInMemory = 5
        Me.GMapControl1.Location = New System.Drawing.Point(0, 27)
        Me.GMapControl1.MarkersEnabled = True
        Me.GMapControl1.MaxZoom = 50
        Me.GMapControl1.MinZoom = 2
        Me.GMapControl1.MouseWheelZoomEnabled = True
        Me.GMapControl1.MouseWheelZoomType = GMap.NET.MouseWheelZoomType.ViewCenter
        Me.GMapControl1.Name = "GMapControl1"
        Me.GMapControl1.NegativeMode = False
        Me.GMapControl1.PolygonsEnabled = True
        Me.GMapControl1.RetryLoadTile = 0
        Me.GMapControl1.RoutesEnabled = True
        Me.GMapControl1.ScaleMode = GMap.NET.WindowsForms.ScaleModes.[Integer]
        Me.GMapControl1.SelectedAreaFillColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.GMapControl1.ShowTileGridLines = False
        Me.GMapControl1.Size = New System.Drawing.Size(664, 268)
        Me.GMapControl1.TabIndex = 0
        Me.GMapControl1.Zoom = 2.0R
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMapType})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(667, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuMapType
        '
        Me.mnuMapType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMapTypeNormal, Me.mnuMapTypeSatellite})
        Me.mnuMapType.Name = "mnuMapType"
        Me.mnuMapType.Size = New System.Drawing.Size(70, 20)
        Me.mnuMapType.Text = "Map Type"
        '
        'mnuMapTypeNormal
        '
        Me.mnuMapTypeNormal.Name = "mnuMapTypeNormal"
        Me.mnuMapTypeNormal.Size = New System.Drawing.Size(182, 22)
        Me.mnuMapTypeNormal.Tag = "0"
        Me.mnuMapTypeNormal.Text = "Normal Google Map"
        '
        'mnuMapTypeSatellite
        '
        Me.mnuMapTypeSatellite.Name = "mnuMapTypeSatellite"
        Me.mnuMapTypeSatellite.Size = New System.Drawing.Size(182, 22)
        Me.mnuMapTypeSatellite.Tag = "1"
        Me.mnuMapTypeSatellite.Text = "Satellite Map"
        '
        'UpdateTimer
        '
        Me.UpdateTimer.Interval = 5000
        '
        'lblUpdate
        '
        Me.lblUpdate.BackColor = System.Drawing.Color.White
        Me.lblUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdate.ForeColor = System.Drawing.Color.Red
        Me.lblUpdate.Location = New System.Drawing.Point(264, -2)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(171, 37)
        Me.lblUpdate.TabIndex = 7
        Me.lblUpdate.Text = "UPDATE AVAILABLE!! Click to Update"
        Me.lblUpdate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TestBtn
        '
        Me.TestBtn.Location = New System.Drawing.Point(571, -1)
        Me.TestBtn.Name = "TestBtn"
        Me.TestBtn.Size = New System.Drawing.Size(37, 19)
        Me.TestBtn.TabIndex = 8
        Me.TestBtn.Text = "Button2"
        Me.TestBtn.UseVisualStyleBackColor = True
        Me.TestBtn.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel, Me.ProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 463)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1150, 22)
        Me.StatusStrip1.TabIndex = 9
        Me.StatusStrip1.Text = "StatusStrip"
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(802, 17)
        Me.StatusLabel.Spring = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(300, 16)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'WaitTimer
        '
        Me.WaitTimer.Interval = 5000
        '
        'Webbrowser
        '
        Me.Webbrowser.AllowExternalDrop = True
        Me.Webbrowser.CreationProperties = Nothing
        Me.Webbrowser.DefaultBackgroundColor = System.Drawing.Color.White
        Me.Webbrowser.Location = New System.Drawing.Point(685, 102)
        Me.Webbrowser.Name = "Webbrowser"
        Me.Webbrowser.Size = New System.Drawing.Size(453, 298)
        Me.Webbrowser.TabIndex = 10
        Me.Webbrowser.ZoomFactor = 1.0R
        '
        'TextBox
        '
        Me.TextBox.Location = New System.Drawing.Point(816, 443)
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Size = New System.Drawing.Size(295, 20)
        Me.TextBox.TabIndex = 11
        Me.TextBox.Visible = False
        '
        'QrzLookupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SkyBlue
        Me.ClientSize = New System.Drawing.Size(1150, 485)
        Me.Controls.Add(Me.TextBox)
        Me.Controls.Add(Me.Webbrowser)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TestBtn)
        Me.Controls.Add(Me.lblUpdate)
        Me.Controls.Add(Me.InfoPages)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.LookupFrame)
        Me.Controls.Add(Me.WebSource)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "QrzLookupForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "InternetCallsignLookup"
        Me.TopMost = True
        Me.LookupFrame.ResumeLayout(False)
        Me.LookupFrame.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.InfoPages.ResumeLayout(False)
        Me.InfoPage.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.BioPage.ResumeLayout(False)
        CType(Me.BioBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ImagePage.ResumeLayout(False)
        CType(Me.Imagepb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MapPage.ResumeLayout(False)
        Me.MapPage.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.Webbrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
