Imports System
Imports Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Win32
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ButtonSelectHomePage = New System.Windows.Forms.Button
        Me.tbHome = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabGenerateWebsite = New System.Windows.Forms.TabPage
        Me.pgBar2 = New System.Windows.Forms.ProgressBar
        Me.pgBar = New System.Windows.Forms.ProgressBar
        Me.gbSelectTemple = New System.Windows.Forms.GroupBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.cbTemplates = New System.Windows.Forms.ComboBox
        Me.butGo = New System.Windows.Forms.Button
        Me.gbCompileMode = New System.Windows.Forms.GroupBox
        Me.rbLive = New System.Windows.Forms.RadioButton
        Me.rbTest = New System.Windows.Forms.RadioButton
        Me.MenuConfigBox = New System.Windows.Forms.RichTextBox
        Me.TabExtras = New System.Windows.Forms.TabPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.gbSelectTemple2 = New System.Windows.Forms.GroupBox
        Me.cbTemplates2 = New System.Windows.Forms.ComboBox
        Me.gbCompanyDetails = New System.Windows.Forms.GroupBox
        Me.lCName = New System.Windows.Forms.Label
        Me.tbCName = New System.Windows.Forms.TextBox
        Me.lCSlogan = New System.Windows.Forms.Label
        Me.tbCSlogan = New System.Windows.Forms.TextBox
        Me.gbWebsiteReferencing = New System.Windows.Forms.GroupBox
        Me.lURL = New System.Windows.Forms.Label
        Me.tbURL = New System.Windows.Forms.TextBox
        Me.lPathFromRoot = New System.Windows.Forms.Label
        Me.tbPathFromRoot = New System.Windows.Forms.TextBox
        Me.gbFTPDetails = New System.Windows.Forms.GroupBox
        Me.lFTPHost = New System.Windows.Forms.Label
        Me.tbFTPHost = New System.Windows.Forms.TextBox
        Me.lFTPDir = New System.Windows.Forms.Label
        Me.tbFTPDir = New System.Windows.Forms.TextBox
        Me.lFTPUser = New System.Windows.Forms.Label
        Me.tbFTPPassword = New System.Windows.Forms.TextBox
        Me.tbFTPUser = New System.Windows.Forms.TextBox
        Me.lFTPPassword = New System.Windows.Forms.Label
        Me.butDeleteCache = New System.Windows.Forms.Button
        Me.gbSEO = New System.Windows.Forms.GroupBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.cbSitemap = New System.Windows.Forms.CheckBox
        Me.gbServerCompatibility = New System.Windows.Forms.GroupBox
        Me.cbHTMLOnly = New System.Windows.Forms.CheckBox
        Me.gbMarketingFeedback = New System.Windows.Forms.GroupBox
        Me.butSetupWebStats = New System.Windows.Forms.Button
        Me.cbWebstats = New System.Windows.Forms.CheckBox
        Me.gbVisitorExperience = New System.Windows.Forms.GroupBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.cbSearchEngine = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.TabHelp = New System.Windows.Forms.TabPage
        Me.pRightMouseButton = New System.Windows.Forms.PictureBox
        Me.lHelp = New System.Windows.Forms.Label
        Me.TabAbout = New System.Windows.Forms.TabPage
        Me.lRetailer = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.rtbUpdates = New System.Windows.Forms.RichTextBox
        Me.lFree = New System.Windows.Forms.Label
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.lRegisterURL = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label8 = New System.Windows.Forms.Label
        Me.lHomesite = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabGenerateWebsite.SuspendLayout()
        Me.gbSelectTemple.SuspendLayout()
        Me.gbCompileMode.SuspendLayout()
        Me.TabExtras.SuspendLayout()
        Me.gbSelectTemple2.SuspendLayout()
        Me.gbCompanyDetails.SuspendLayout()
        Me.gbWebsiteReferencing.SuspendLayout()
        Me.gbFTPDetails.SuspendLayout()
        Me.gbSEO.SuspendLayout()
        Me.gbServerCompatibility.SuspendLayout()
        Me.gbMarketingFeedback.SuspendLayout()
        Me.gbVisitorExperience.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabHelp.SuspendLayout()
        Me.TabAbout.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonSelectHomePage
        '
        Me.ButtonSelectHomePage.Location = New System.Drawing.Point(192, 48)
        Me.ButtonSelectHomePage.Name = "ButtonSelectHomePage"
        Me.ButtonSelectHomePage.Size = New System.Drawing.Size(120, 20)
        Me.ButtonSelectHomePage.TabIndex = 0
        Me.ButtonSelectHomePage.Text = "Select Home Page"
        '
        'tbHome
        '
        Me.tbHome.Location = New System.Drawing.Point(0, 24)
        Me.tbHome.Name = "tbHome"
        Me.tbHome.ReadOnly = True
        Me.tbHome.Size = New System.Drawing.Size(520, 20)
        Me.tbHome.TabIndex = 3
        Me.tbHome.Text = "(choose any Word document as home page)"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(0, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(520, 40)
        Me.Label1.TabIndex = 7
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabGenerateWebsite)
        Me.TabControl1.Controls.Add(Me.TabExtras)
        Me.TabControl1.Controls.Add(Me.TabHelp)
        Me.TabControl1.Controls.Add(Me.TabAbout)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(648, 500)
        Me.TabControl1.TabIndex = 9
        '
        'TabGenerateWebsite
        '
        Me.TabGenerateWebsite.Controls.Add(Me.pgBar2)
        Me.TabGenerateWebsite.Controls.Add(Me.pgBar)
        Me.TabGenerateWebsite.Controls.Add(Me.gbSelectTemple)
        Me.TabGenerateWebsite.Controls.Add(Me.butGo)
        Me.TabGenerateWebsite.Controls.Add(Me.gbCompileMode)
        Me.TabGenerateWebsite.Controls.Add(Me.Label1)
        Me.TabGenerateWebsite.Controls.Add(Me.ButtonSelectHomePage)
        Me.TabGenerateWebsite.Controls.Add(Me.tbHome)
        Me.TabGenerateWebsite.Controls.Add(Me.MenuConfigBox)
        Me.TabGenerateWebsite.Location = New System.Drawing.Point(4, 22)
        Me.TabGenerateWebsite.Name = "TabGenerateWebsite"
        Me.TabGenerateWebsite.Size = New System.Drawing.Size(640, 474)
        Me.TabGenerateWebsite.TabIndex = 0
        Me.TabGenerateWebsite.Text = "Generate Website"
        '
        'pgBar2
        '
        Me.pgBar2.Location = New System.Drawing.Point(0, 128)
        Me.pgBar2.Name = "pgBar2"
        Me.pgBar2.Size = New System.Drawing.Size(520, 10)
        Me.pgBar2.TabIndex = 19
        Me.pgBar2.Visible = False
        '
        'pgBar
        '
        Me.pgBar.Location = New System.Drawing.Point(0, 144)
        Me.pgBar.Name = "pgBar"
        Me.pgBar.Size = New System.Drawing.Size(520, 10)
        Me.pgBar.TabIndex = 18
        Me.pgBar.Visible = False
        '
        'gbSelectTemple
        '
        Me.gbSelectTemple.Controls.Add(Me.Button2)
        Me.gbSelectTemple.Controls.Add(Me.cbTemplates)
        Me.gbSelectTemple.Location = New System.Drawing.Point(200, 200)
        Me.gbSelectTemple.Name = "gbSelectTemple"
        Me.gbSelectTemple.Size = New System.Drawing.Size(170, 88)
        Me.gbSelectTemple.TabIndex = 16
        Me.gbSelectTemple.TabStop = False
        Me.gbSelectTemple.Text = "Select a template"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(11, 54)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(144, 21)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Template Editor"
        '
        'cbTemplates
        '
        Me.cbTemplates.Location = New System.Drawing.Point(11, 23)
        Me.cbTemplates.Name = "cbTemplates"
        Me.cbTemplates.Size = New System.Drawing.Size(144, 21)
        Me.cbTemplates.TabIndex = 0
        '
        'butGo
        '
        Me.butGo.Enabled = False
        Me.butGo.Location = New System.Drawing.Point(382, 205)
        Me.butGo.Name = "butGo"
        Me.butGo.Size = New System.Drawing.Size(130, 82)
        Me.butGo.TabIndex = 15
        Me.butGo.Text = "Generate Website"
        '
        'gbCompileMode
        '
        Me.gbCompileMode.Controls.Add(Me.rbLive)
        Me.gbCompileMode.Controls.Add(Me.rbTest)
        Me.gbCompileMode.Location = New System.Drawing.Point(16, 200)
        Me.gbCompileMode.Name = "gbCompileMode"
        Me.gbCompileMode.Size = New System.Drawing.Size(170, 88)
        Me.gbCompileMode.TabIndex = 14
        Me.gbCompileMode.TabStop = False
        Me.gbCompileMode.Text = "Website Compiling Mode"
        '
        'rbLive
        '
        Me.rbLive.Location = New System.Drawing.Point(8, 50)
        Me.rbLive.Name = "rbLive"
        Me.rbLive.Size = New System.Drawing.Size(160, 24)
        Me.rbLive.TabIndex = 1
        Me.rbLive.Text = "Update website (live mode)"
        '
        'rbTest
        '
        Me.rbTest.Checked = True
        Me.rbTest.Location = New System.Drawing.Point(8, 24)
        Me.rbTest.Name = "rbTest"
        Me.rbTest.Size = New System.Drawing.Size(128, 24)
        Me.rbTest.TabIndex = 0
        Me.rbTest.TabStop = True
        Me.rbTest.Text = "Preview (test mode)"
        '
        'MenuConfigBox
        '
        Me.MenuConfigBox.BulletIndent = 5
        Me.MenuConfigBox.Enabled = False
        Me.MenuConfigBox.Location = New System.Drawing.Point(8, 8)
        Me.MenuConfigBox.Name = "MenuConfigBox"
        Me.MenuConfigBox.Size = New System.Drawing.Size(8, 8)
        Me.MenuConfigBox.TabIndex = 2
        Me.MenuConfigBox.Text = ""
        Me.MenuConfigBox.Visible = False
        '
        'TabExtras
        '
        Me.TabExtras.Controls.Add(Me.Label6)
        Me.TabExtras.Controls.Add(Me.gbSelectTemple2)
        Me.TabExtras.Controls.Add(Me.gbCompanyDetails)
        Me.TabExtras.Controls.Add(Me.gbWebsiteReferencing)
        Me.TabExtras.Controls.Add(Me.gbFTPDetails)
        Me.TabExtras.Controls.Add(Me.butDeleteCache)
        Me.TabExtras.Controls.Add(Me.gbSEO)
        Me.TabExtras.Controls.Add(Me.gbServerCompatibility)
        Me.TabExtras.Controls.Add(Me.gbMarketingFeedback)
        Me.TabExtras.Controls.Add(Me.gbVisitorExperience)
        Me.TabExtras.Controls.Add(Me.GroupBox6)
        Me.TabExtras.Location = New System.Drawing.Point(4, 22)
        Me.TabExtras.Name = "TabExtras"
        Me.TabExtras.Size = New System.Drawing.Size(640, 474)
        Me.TabExtras.TabIndex = 2
        Me.TabExtras.Text = "Settings"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(184, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(328, 64)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Please note that the variables on this page will not be saved. Therefore if you q" & _
            "uit the program or choose another template, any changes will be lost. To save you" & _
            "r variables, please register them - it's free!"
        '
        'gbSelectTemple2
        '
        Me.gbSelectTemple2.Controls.Add(Me.cbTemplates2)
        Me.gbSelectTemple2.Location = New System.Drawing.Point(0, 8)
        Me.gbSelectTemple2.Name = "gbSelectTemple2"
        Me.gbSelectTemple2.Size = New System.Drawing.Size(170, 70)
        Me.gbSelectTemple2.TabIndex = 22
        Me.gbSelectTemple2.TabStop = False
        Me.gbSelectTemple2.Text = "Select a template"
        '
        'cbTemplates2
        '
        Me.cbTemplates2.Location = New System.Drawing.Point(11, 28)
        Me.cbTemplates2.Name = "cbTemplates2"
        Me.cbTemplates2.Size = New System.Drawing.Size(144, 21)
        Me.cbTemplates2.TabIndex = 0
        '
        'gbCompanyDetails
        '
        Me.gbCompanyDetails.Controls.Add(Me.lCName)
        Me.gbCompanyDetails.Controls.Add(Me.tbCName)
        Me.gbCompanyDetails.Controls.Add(Me.lCSlogan)
        Me.gbCompanyDetails.Controls.Add(Me.tbCSlogan)
        Me.gbCompanyDetails.Location = New System.Drawing.Point(0, 83)
        Me.gbCompanyDetails.Name = "gbCompanyDetails"
        Me.gbCompanyDetails.Size = New System.Drawing.Size(520, 64)
        Me.gbCompanyDetails.TabIndex = 21
        Me.gbCompanyDetails.TabStop = False
        Me.gbCompanyDetails.Text = "Company details"
        '
        'lCName
        '
        Me.lCName.Location = New System.Drawing.Point(8, 16)
        Me.lCName.Name = "lCName"
        Me.lCName.Size = New System.Drawing.Size(88, 16)
        Me.lCName.TabIndex = 13
        Me.lCName.Text = "Name:"
        Me.lCName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbCName
        '
        Me.tbCName.Location = New System.Drawing.Point(104, 16)
        Me.tbCName.Name = "tbCName"
        Me.tbCName.Size = New System.Drawing.Size(408, 20)
        Me.tbCName.TabIndex = 11
        Me.tbCName.Text = ""
        '
        'lCSlogan
        '
        Me.lCSlogan.Location = New System.Drawing.Point(16, 40)
        Me.lCSlogan.Name = "lCSlogan"
        Me.lCSlogan.Size = New System.Drawing.Size(80, 16)
        Me.lCSlogan.TabIndex = 14
        Me.lCSlogan.Text = "Slogan:"
        Me.lCSlogan.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbCSlogan
        '
        Me.tbCSlogan.Location = New System.Drawing.Point(104, 40)
        Me.tbCSlogan.Name = "tbCSlogan"
        Me.tbCSlogan.Size = New System.Drawing.Size(408, 20)
        Me.tbCSlogan.TabIndex = 12
        Me.tbCSlogan.Text = ""
        '
        'gbWebsiteReferencing
        '
        Me.gbWebsiteReferencing.Controls.Add(Me.lURL)
        Me.gbWebsiteReferencing.Controls.Add(Me.tbURL)
        Me.gbWebsiteReferencing.Controls.Add(Me.lPathFromRoot)
        Me.gbWebsiteReferencing.Controls.Add(Me.tbPathFromRoot)
        Me.gbWebsiteReferencing.Location = New System.Drawing.Point(0, 154)
        Me.gbWebsiteReferencing.Name = "gbWebsiteReferencing"
        Me.gbWebsiteReferencing.Size = New System.Drawing.Size(520, 40)
        Me.gbWebsiteReferencing.TabIndex = 20
        Me.gbWebsiteReferencing.TabStop = False
        Me.gbWebsiteReferencing.Text = " Website referencing"
        '
        'lURL
        '
        Me.lURL.Location = New System.Drawing.Point(8, 14)
        Me.lURL.Name = "lURL"
        Me.lURL.Size = New System.Drawing.Size(88, 16)
        Me.lURL.TabIndex = 7
        Me.lURL.Text = "Complete URL:"
        Me.lURL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbURL
        '
        Me.tbURL.Location = New System.Drawing.Point(104, 14)
        Me.tbURL.Name = "tbURL"
        Me.tbURL.Size = New System.Drawing.Size(176, 20)
        Me.tbURL.TabIndex = 1
        Me.tbURL.Text = ""
        '
        'lPathFromRoot
        '
        Me.lPathFromRoot.Location = New System.Drawing.Point(280, 14)
        Me.lPathFromRoot.Name = "lPathFromRoot"
        Me.lPathFromRoot.Size = New System.Drawing.Size(80, 16)
        Me.lPathFromRoot.TabIndex = 8
        Me.lPathFromRoot.Text = "Path from root:"
        Me.lPathFromRoot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbPathFromRoot
        '
        Me.tbPathFromRoot.Location = New System.Drawing.Point(368, 14)
        Me.tbPathFromRoot.Name = "tbPathFromRoot"
        Me.tbPathFromRoot.Size = New System.Drawing.Size(144, 20)
        Me.tbPathFromRoot.TabIndex = 2
        Me.tbPathFromRoot.Text = ""
        '
        'gbFTPDetails
        '
        Me.gbFTPDetails.Controls.Add(Me.lFTPHost)
        Me.gbFTPDetails.Controls.Add(Me.tbFTPHost)
        Me.gbFTPDetails.Controls.Add(Me.lFTPDir)
        Me.gbFTPDetails.Controls.Add(Me.tbFTPDir)
        Me.gbFTPDetails.Controls.Add(Me.lFTPUser)
        Me.gbFTPDetails.Controls.Add(Me.tbFTPPassword)
        Me.gbFTPDetails.Controls.Add(Me.tbFTPUser)
        Me.gbFTPDetails.Controls.Add(Me.lFTPPassword)
        Me.gbFTPDetails.Location = New System.Drawing.Point(0, 201)
        Me.gbFTPDetails.Name = "gbFTPDetails"
        Me.gbFTPDetails.Size = New System.Drawing.Size(520, 64)
        Me.gbFTPDetails.TabIndex = 19
        Me.gbFTPDetails.TabStop = False
        Me.gbFTPDetails.Text = "FTP details"
        '
        'lFTPHost
        '
        Me.lFTPHost.Location = New System.Drawing.Point(8, 14)
        Me.lFTPHost.Name = "lFTPHost"
        Me.lFTPHost.Size = New System.Drawing.Size(88, 16)
        Me.lFTPHost.TabIndex = 9
        Me.lFTPHost.Text = "Host Address:"
        Me.lFTPHost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbFTPHost
        '
        Me.tbFTPHost.Location = New System.Drawing.Point(104, 14)
        Me.tbFTPHost.Name = "tbFTPHost"
        Me.tbFTPHost.Size = New System.Drawing.Size(176, 20)
        Me.tbFTPHost.TabIndex = 3
        Me.tbFTPHost.Text = ""
        '
        'lFTPDir
        '
        Me.lFTPDir.Location = New System.Drawing.Point(8, 38)
        Me.lFTPDir.Name = "lFTPDir"
        Me.lFTPDir.Size = New System.Drawing.Size(88, 16)
        Me.lFTPDir.TabIndex = 10
        Me.lFTPDir.Text = "Remote folder:"
        Me.lFTPDir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbFTPDir
        '
        Me.tbFTPDir.Location = New System.Drawing.Point(104, 38)
        Me.tbFTPDir.Name = "tbFTPDir"
        Me.tbFTPDir.Size = New System.Drawing.Size(176, 20)
        Me.tbFTPDir.TabIndex = 4
        Me.tbFTPDir.Text = ""
        '
        'lFTPUser
        '
        Me.lFTPUser.Location = New System.Drawing.Point(288, 14)
        Me.lFTPUser.Name = "lFTPUser"
        Me.lFTPUser.Size = New System.Drawing.Size(72, 16)
        Me.lFTPUser.TabIndex = 11
        Me.lFTPUser.Text = "Username:"
        Me.lFTPUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbFTPPassword
        '
        Me.tbFTPPassword.Location = New System.Drawing.Point(368, 38)
        Me.tbFTPPassword.Name = "tbFTPPassword"
        Me.tbFTPPassword.Size = New System.Drawing.Size(144, 20)
        Me.tbFTPPassword.TabIndex = 6
        Me.tbFTPPassword.Text = ""
        '
        'tbFTPUser
        '
        Me.tbFTPUser.Location = New System.Drawing.Point(368, 14)
        Me.tbFTPUser.Name = "tbFTPUser"
        Me.tbFTPUser.Size = New System.Drawing.Size(144, 20)
        Me.tbFTPUser.TabIndex = 5
        Me.tbFTPUser.Text = ""
        '
        'lFTPPassword
        '
        Me.lFTPPassword.Location = New System.Drawing.Point(296, 38)
        Me.lFTPPassword.Name = "lFTPPassword"
        Me.lFTPPassword.Size = New System.Drawing.Size(64, 16)
        Me.lFTPPassword.TabIndex = 12
        Me.lFTPPassword.Text = "Password:"
        Me.lFTPPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'butDeleteCache
        '
        Me.butDeleteCache.Location = New System.Drawing.Point(392, 392)
        Me.butDeleteCache.Name = "butDeleteCache"
        Me.butDeleteCache.Size = New System.Drawing.Size(128, 23)
        Me.butDeleteCache.TabIndex = 18
        Me.butDeleteCache.Text = "Delete all Cache"
        '
        'gbSEO
        '
        Me.gbSEO.Controls.Add(Me.CheckBox4)
        Me.gbSEO.Controls.Add(Me.cbSitemap)
        Me.gbSEO.Location = New System.Drawing.Point(208, 272)
        Me.gbSEO.Name = "gbSEO"
        Me.gbSEO.Size = New System.Drawing.Size(160, 80)
        Me.gbSEO.TabIndex = 14
        Me.gbSEO.TabStop = False
        Me.gbSEO.Text = "Search engine optimization"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(8, 40)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(144, 24)
        Me.CheckBox4.TabIndex = 11
        Me.CheckBox4.Text = "Generate keywords"
        Me.CheckBox4.Visible = False
        '
        'cbSitemap
        '
        Me.cbSitemap.Enabled = False
        Me.cbSitemap.Location = New System.Drawing.Point(8, 16)
        Me.cbSitemap.Name = "cbSitemap"
        Me.cbSitemap.Size = New System.Drawing.Size(144, 24)
        Me.cbSitemap.TabIndex = 10
        Me.cbSitemap.Text = "Generate site map page"
        '
        'gbServerCompatibility
        '
        Me.gbServerCompatibility.Controls.Add(Me.cbHTMLOnly)
        Me.gbServerCompatibility.Location = New System.Drawing.Point(0, 360)
        Me.gbServerCompatibility.Name = "gbServerCompatibility"
        Me.gbServerCompatibility.Size = New System.Drawing.Size(192, 56)
        Me.gbServerCompatibility.TabIndex = 13
        Me.gbServerCompatibility.TabStop = False
        Me.gbServerCompatibility.Text = "Server compatibility"
        '
        'cbHTMLOnly
        '
        Me.cbHTMLOnly.Location = New System.Drawing.Point(16, 24)
        Me.cbHTMLOnly.Name = "cbHTMLOnly"
        Me.cbHTMLOnly.Size = New System.Drawing.Size(168, 24)
        Me.cbHTMLOnly.TabIndex = 0
        Me.cbHTMLOnly.Text = "Output HTML only (no PHP)"
        '
        'gbMarketingFeedback
        '
        Me.gbMarketingFeedback.Controls.Add(Me.butSetupWebStats)
        Me.gbMarketingFeedback.Controls.Add(Me.cbWebstats)
        Me.gbMarketingFeedback.Location = New System.Drawing.Point(392, 272)
        Me.gbMarketingFeedback.Name = "gbMarketingFeedback"
        Me.gbMarketingFeedback.Size = New System.Drawing.Size(128, 104)
        Me.gbMarketingFeedback.TabIndex = 12
        Me.gbMarketingFeedback.TabStop = False
        Me.gbMarketingFeedback.Text = "Marketing feedback"
        '
        'butSetupWebStats
        '
        Me.butSetupWebStats.Enabled = False
        Me.butSetupWebStats.Location = New System.Drawing.Point(16, 56)
        Me.butSetupWebStats.Name = "butSetupWebStats"
        Me.butSetupWebStats.Size = New System.Drawing.Size(96, 23)
        Me.butSetupWebStats.TabIndex = 12
        Me.butSetupWebStats.Text = "Setup web stats"
        '
        'cbWebstats
        '
        Me.cbWebstats.Enabled = False
        Me.cbWebstats.Location = New System.Drawing.Point(16, 16)
        Me.cbWebstats.Name = "cbWebstats"
        Me.cbWebstats.Size = New System.Drawing.Size(96, 24)
        Me.cbWebstats.TabIndex = 11
        Me.cbWebstats.Text = "Web statistics"
        '
        'gbVisitorExperience
        '
        Me.gbVisitorExperience.Controls.Add(Me.CheckBox3)
        Me.gbVisitorExperience.Controls.Add(Me.cbSearchEngine)
        Me.gbVisitorExperience.Location = New System.Drawing.Point(0, 272)
        Me.gbVisitorExperience.Name = "gbVisitorExperience"
        Me.gbVisitorExperience.Size = New System.Drawing.Size(192, 80)
        Me.gbVisitorExperience.TabIndex = 17
        Me.gbVisitorExperience.TabStop = False
        Me.gbVisitorExperience.Text = "Visitor experience"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(160, 24)
        Me.CheckBox3.TabIndex = 0
        Me.CheckBox3.Text = "Printer friendly pages"
        Me.CheckBox3.Visible = False
        '
        'cbSearchEngine
        '
        Me.cbSearchEngine.Enabled = False
        Me.cbSearchEngine.Location = New System.Drawing.Point(16, 16)
        Me.cbSearchEngine.Name = "cbSearchEngine"
        Me.cbSearchEngine.Size = New System.Drawing.Size(168, 24)
        Me.cbSearchEngine.TabIndex = 0
        Me.cbSearchEngine.Text = "Generate web search engine"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CheckBox2)
        Me.GroupBox6.Location = New System.Drawing.Point(208, 360)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(160, 56)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Spam protection"
        Me.GroupBox6.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.Enabled = False
        Me.CheckBox2.Location = New System.Drawing.Point(16, 24)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(136, 24)
        Me.CheckBox2.TabIndex = 13
        Me.CheckBox2.Text = "Anti e-mail harvesting"
        '
        'TabHelp
        '
        Me.TabHelp.Controls.Add(Me.pRightMouseButton)
        Me.TabHelp.Controls.Add(Me.lHelp)
        Me.TabHelp.Location = New System.Drawing.Point(4, 22)
        Me.TabHelp.Name = "TabHelp"
        Me.TabHelp.Size = New System.Drawing.Size(640, 474)
        Me.TabHelp.TabIndex = 3
        Me.TabHelp.Text = "Easy Help"
        '
        'pRightMouseButton
        '
        Me.pRightMouseButton.Image = CType(resources.GetObject("pRightMouseButton.Image"), System.Drawing.Image)
        Me.pRightMouseButton.Location = New System.Drawing.Point(193, 158)
        Me.pRightMouseButton.Name = "pRightMouseButton"
        Me.pRightMouseButton.Size = New System.Drawing.Size(152, 184)
        Me.pRightMouseButton.TabIndex = 4
        Me.pRightMouseButton.TabStop = False
        '
        'lHelp
        '
        Me.lHelp.Location = New System.Drawing.Point(104, 104)
        Me.lHelp.Name = "lHelp"
        Me.lHelp.Size = New System.Drawing.Size(329, 22)
        Me.lHelp.TabIndex = 3
        Me.lHelp.Text = "Simply right-click with your mouse on any control to get help."
        Me.lHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabAbout
        '
        Me.TabAbout.Controls.Add(Me.lRetailer)
        Me.TabAbout.Controls.Add(Me.Label2)
        Me.TabAbout.Controls.Add(Me.rtbUpdates)
        Me.TabAbout.Controls.Add(Me.lFree)
        Me.TabAbout.Controls.Add(Me.LinkLabel2)
        Me.TabAbout.Controls.Add(Me.lRegisterURL)
        Me.TabAbout.Controls.Add(Me.LinkLabel1)
        Me.TabAbout.Controls.Add(Me.Label8)
        Me.TabAbout.Controls.Add(Me.lHomesite)
        Me.TabAbout.Controls.Add(Me.Label5)
        Me.TabAbout.Controls.Add(Me.Label4)
        Me.TabAbout.Controls.Add(Me.Label3)
        Me.TabAbout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TabAbout.Location = New System.Drawing.Point(4, 22)
        Me.TabAbout.Name = "TabAbout"
        Me.TabAbout.Size = New System.Drawing.Size(640, 474)
        Me.TabAbout.TabIndex = 1
        Me.TabAbout.Text = "About"
        '
        'lRetailer
        '
        Me.lRetailer.Location = New System.Drawing.Point(15, 112)
        Me.lRetailer.Name = "lRetailer"
        Me.lRetailer.Size = New System.Drawing.Size(385, 16)
        Me.lRetailer.TabIndex = 13
        Me.lRetailer.Text = "Licensed retailer: "
        Me.lRetailer.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 17)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Update log"
        '
        'rtbUpdates
        '
        Me.rtbUpdates.Location = New System.Drawing.Point(16, 224)
        Me.rtbUpdates.Name = "rtbUpdates"
        Me.rtbUpdates.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbUpdates.Size = New System.Drawing.Size(480, 192)
        Me.rtbUpdates.TabIndex = 11
        Me.rtbUpdates.Text = ""
        '
        'lFree
        '
        Me.lFree.Location = New System.Drawing.Point(392, 160)
        Me.lFree.Name = "lFree"
        Me.lFree.Size = New System.Drawing.Size(112, 24)
        Me.lFree.TabIndex = 10
        Me.lFree.Text = "(It's completely free!)"
        Me.lFree.Visible = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Location = New System.Drawing.Point(128, 160)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(248, 23)
        Me.LinkLabel2.TabIndex = 9
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Tag = "fghfg"
        Me.LinkLabel2.Text = "https://register.example/register.php?aff=partner"
        Me.LinkLabel2.Visible = False
        '
        'lRegisterURL
        '
        Me.lRegisterURL.Location = New System.Drawing.Point(15, 160)
        Me.lRegisterURL.Name = "lRegisterURL"
        Me.lRegisterURL.Size = New System.Drawing.Size(136, 24)
        Me.lRegisterURL.TabIndex = 8
        Me.lRegisterURL.Text = "To register, click here: "
        Me.lRegisterURL.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(240, 136)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(256, 23)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Tag = "fghfg"
        Me.LinkLabel1.Text = "http://cyrenix.example"
        Me.LinkLabel1.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(15, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(304, 17)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "The world's fastest web generator"
        '
        'lHomesite
        '
        Me.lHomesite.Location = New System.Drawing.Point(15, 136)
        Me.lHomesite.Name = "lHomesite"
        Me.lHomesite.Size = New System.Drawing.Size(233, 24)
        Me.lHomesite.TabIndex = 3
        Me.lHomesite.Text = "For more information, please visit our website"
        Me.lHomesite.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(329, 22)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Copyright © 2007 CyreNix.com  All rights reserved."
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(150, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(274, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Version 3.3 (February 2007)"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "CyreNix"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 466)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "CyreNix - The world's fastest web generator"
        Me.TabControl1.ResumeLayout(False)
        Me.TabGenerateWebsite.ResumeLayout(False)
        Me.gbSelectTemple.ResumeLayout(False)
        Me.gbCompileMode.ResumeLayout(False)
        Me.TabExtras.ResumeLayout(False)
        Me.gbSelectTemple2.ResumeLayout(False)
        Me.gbCompanyDetails.ResumeLayout(False)
        Me.gbWebsiteReferencing.ResumeLayout(False)
        Me.gbFTPDetails.ResumeLayout(False)
        Me.gbSEO.ResumeLayout(False)
        Me.gbServerCompatibility.ResumeLayout(False)
        Me.gbMarketingFeedback.ResumeLayout(False)
        Me.gbVisitorExperience.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.TabHelp.ResumeLayout(False)
        Me.TabAbout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
