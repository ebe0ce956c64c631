' Holds the state of the main window of a website builder: the designer-created controls, helper
' windows, an FTP connection, work buffers, menu-template strings, Word automation settings and
' flags shared across instances. The constructor builds the controls, and Dispose frees the
' component container before the base form. Option Strict Off allows late binding and implicit
' narrowing, which matters for the Object-typed Word fields below.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Random

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets handlers bind to these controls with Handles clauses. Each field stays
    ''' Nothing until it is assigned, so no control can be touched before InitializeComponent runs
    ''' in the constructor.
    ''' </summary>
    Friend WithEvents gbSelectTemple2 As System.Windows.Forms.GroupBox
    Friend WithEvents gbSelectTemple As System.Windows.Forms.GroupBox
    Friend WithEvents lHelp As System.Windows.Forms.Label
    Friend WithEvents gbCompanyDetails As System.Windows.Forms.GroupBox
    Friend WithEvents pRightMouseButton As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents lCName As System.Windows.Forms.Label
    Friend WithEvents TabHelp As System.Windows.Forms.TabPage
    Friend WithEvents lCSlogan As System.Windows.Forms.Label
    Friend WithEvents gbCompileMode As System.Windows.Forms.GroupBox
    Friend WithEvents cbHTMLOnly As System.Windows.Forms.CheckBox
    Friend WithEvents cbTemplates2 As System.Windows.Forms.ComboBox
    Friend WithEvents tbFTPUser As System.Windows.Forms.TextBox
    Friend WithEvents tbFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents tbFTPDir As System.Windows.Forms.TextBox
    Friend WithEvents tbFTPHost As System.Windows.Forms.TextBox
    Friend WithEvents tbPathFromRoot As System.Windows.Forms.TextBox
    Friend WithEvents gbWebsiteReferencing As System.Windows.Forms.GroupBox
    Friend WithEvents tbURL As System.Windows.Forms.TextBox
    Friend WithEvents lURL As System.Windows.Forms.Label
    Friend WithEvents tbCSlogan As System.Windows.Forms.TextBox
    Friend WithEvents tbCName As System.Windows.Forms.TextBox
    Friend WithEvents lFree As System.Windows.Forms.Label
    Friend WithEvents lRegisterURL As System.Windows.Forms.Label
    Friend WithEvents lPathFromRoot As System.Windows.Forms.Label
    Friend WithEvents lHomesite As System.Windows.Forms.Label
    Friend WithEvents lFTPHost As System.Windows.Forms.Label
    Friend WithEvents MenuConfigBox As System.Windows.Forms.RichTextBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents cbSearchEngine As System.Windows.Forms.CheckBox
    Friend WithEvents cbSitemap As System.Windows.Forms.CheckBox
    Friend WithEvents lFTPDir As System.Windows.Forms.Label
    Friend WithEvents lFTPUser As System.Windows.Forms.Label
    Friend WithEvents lFTPPassword As System.Windows.Forms.Label
    Friend WithEvents cbWebstats As System.Windows.Forms.CheckBox
    Friend WithEvents butSetupWebStats As System.Windows.Forms.Button
    Private WithEvents pgBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents butGo As System.Windows.Forms.Button
    Friend WithEvents ButtonSelectHomePage As System.Windows.Forms.Button
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents gbFTPDetails As System.Windows.Forms.GroupBox
    Friend WithEvents gbSEO As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents gbServerCompatibility As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents gbMarketingFeedback As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents gbVisitorExperience As System.Windows.Forms.GroupBox
    Friend WithEvents butDeleteCache As System.Windows.Forms.Button
    Friend WithEvents TabExtras As System.Windows.Forms.TabPage
    Friend WithEvents rtbUpdates As System.Windows.Forms.RichTextBox
    Friend WithEvents TabAbout As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabGenerateWebsite As System.Windows.Forms.TabPage
    Friend WithEvents lRetailer As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents rbTest As System.Windows.Forms.RadioButton
    Friend WithEvents rbLive As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbHome As System.Windows.Forms.TextBox
    Friend WithEvents cbTemplates As System.Windows.Forms.ComboBox
    Private WithEvents pgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    ''' <summary>
    ''' These are three forms of one affiliate identity: a lowercase key, a display name and a host
    ''' name without a scheme.
    ''' </summary>
    Private affiliate As String = "samplebrand"
    Private affiliateName As String = "SampleBrand"
    Private affiliateweb As String = "samplebrand.example"
    ''' <summary>
    ''' These helper objects are built by field initializers, which run before the constructor body.
    ''' They therefore exist before InitializeComponent is called.
    ''' </summary>
    Private tEdit As New TemplateEditor()
    Private browse As New Browser
    Private help As New Help()
    Private updateRecords As New IntelligentUpdator()
    Private SearchEngine As New SearchEngine
    Private csnippets As New CodeSnippets()
    ''' <summary>
    ''' Both counters start at the Integer default of 0.
    ''' </summary>
    Private progress_index As Integer
    Private progress_total As Integer

    Private ftp As New FtpConnection
    ''' <summary>
    ''' Defaults to False until set.
    ''' </summary>
    Private test_mode As Boolean

    'work variables
    Private link_keywords() As String = New String() {"href", "src", "background", "action", "movie", "value"}
    ''' <summary>
    ''' The extensions are stored in lowercase without a leading dot. Any comparison against them
    ''' must strip the dot and normalise case first.
    ''' </summary>
    Private menu_file_ext() As String = New String() {"doc", "php", "asp", "aspx", "htm", "html"}
    ''' <summary>
    ''' Twelve extensions, also lowercase and without dots, kept separate from the six menu page
    ''' extensions above.
    ''' </summary>
    Private link_file_ext() As String = New String() {"pdf", "ppt", "pps", "xls", "zip", "exe", "txt", "jpg", "jpeg", "gif", "png", "js"}
    Private inputPath As String
    Private outputPath As String
    Private inputPath_f As String
    Private outputPath_f As String
    Private programPath As String
    Private templatePath As String
    ''' <summary>
    ''' Being Shared, one array serves every Form1 instance. It is Nothing until assigned.
    ''' </summary>
    Public Shared templateList As String() 'store template names
    ''' <summary>
    ''' These menu strings default to Nothing. VB's &amp; operator treats Nothing as an empty
    ''' string, so concatenating onto them works before any assignment.
    ''' </summary>
    Private jmenu1 As String
    Private jmenu2 As String
    Private jmenu2root As String
    Private jmenu3 As String 'kad i li je spin menu li je element drugog nivoa
    Private jmenu3root As String 'kad i li je spin menu li je element drugog nivoa
    Private jmenu4 As String
    Private jmenu4root As String
    Private jmenu5 As String
    Private jmenu5root As String
    Private jmenu6 As String
    Private jmenu6root As String
    Private jmenu_item1 As String
    Private jmenu_item2file As String
    Private jmenu_item2url As String
    Private jmenu_item23nofile As String
    Private jmenu_item23nofileroot As String
    Private jmenu_item3 As String
    Private jmenu_item3root As String 'kad i li je spin menu li je element drugog nivoa
    Private jmenu_item4 As String
    Private jmenu_item45nodir As String
    Private jmenu_item5 As String
    Private jmh_basic1 As String 'html listing from original flash file
    Private jmh_basic2 As String
    Private jmh_basic2root As String
    Private jmh_basic3 As String
    Private jmh_basic4 As String
    Private jmh_basic5 As String
    Private jmh_basic5root As String
    Private jmh_basic6 As String
    Private jmi_basic1 As String 'html listing from original flash file
    Private jmi_basic2 As String
    Private jmi_basic3 As String
    Private jmi_basic3verRoot As String
    Private jmi_basic3horRoot As String
    Private jmi_basic4 As String
    Private jmi_basic5 As String

    ''' <summary>
    ''' Declared without a size, so the array is Nothing and calling Length on it would throw until
    ''' it is assigned.
    ''' </summary>
    Private prototipe() As String 'produkcioni direktorij
    ''' <summary>
    ''' New String(0) {} gives one element, not zero: index 0 is the only slot and UBound returns 0.
    ''' </summary>
    Private file_buf() As String = New String(0) {}
    ''' <summary>
    ''' All four markers start at 0.
    ''' </summary>
    Private prt_head As Integer = 0
    Private prt_head2 As Integer = 0
    Private prt_body As Integer = 0
    Private prt_content As Integer = 0
    ''' <summary>
    ''' Menu geometry is kept as strings rather than numbers.
    ''' </summary>
    Private menu_allign As String
    Private menu_x As String
    Private menu_height As String
    Private menu_width As String
    Private submenu_height As String
    Private submenu_width As String
    Private items_in_hor_menu As Integer = 0
    ''' <summary>
    ''' Starts at -1 instead of the default 0, so a real position of 0 can still be told apart from
    ''' the unset value.
    ''' </summary>
    Private menu_y As Integer = -1

    ''' <summary>
    ''' These are typed Object because Word interop methods take their arguments ByRef As Object.
    ''' buf_missing holds Missing.Value, which tells COM to use the default for an optional
    ''' argument. The settings ask for a read-only, hidden document saved in Word's filtered HTML
    ''' format.
    ''' </summary>
    Private buf_fileName As Object
    Private buf_readOnly As Object = True
    Private buf_isVisible As Object = False
    Private buf_missing As Object = System.Reflection.Missing.Value
    Private buf_fileFormat As Object = Word.WdSaveFormat.wdFormatFilteredHTML
    ''' <summary>
    ''' Both stay Nothing until a Word application and document are started.
    ''' </summary>
    Private buf_WordApp As Word.ApplicationClass
    Private buf_WordDoc As Word.Document

    ''' <summary>
    ''' This is the designer's container. Dispose releases it along with everything registered in
    ''' it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This is the Win32 call that sends WM_PAINT straight to the window when its update region is
    ''' not empty. It forces a repaint without waiting for the message loop.
    ''' </summary>
    Public Declare Function UpdateWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean

    ''' <summary>
    ''' These flags are Shared, so every instance sees one value. Both alive flags start True.
    ''' </summary>
    Public Shared tEditAlive As Boolean = True
    Public Shared browseAlive As Boolean = True
    ''' <summary>
    ''' Starts at -1 instead of 0, the usual first combo-box index.
    ''' </summary>
    Public Shared template_change As Integer = -1
    Public Shared ignore_template_index_change_eventes As Boolean = False
    Public Shared last_image_path As String = ""
    Public Shared last_doc_path As String = ""

    ''' <summary>
    ''' Field initializers have already run by the time InitializeComponent is called here.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True only for an explicit Dispose call, so managed components are freed only
    ''' then and not during finalisation. The Nothing check covers forms with no component
    ''' container. The base class is disposed last, so it still has its window while the components
    ''' close.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
