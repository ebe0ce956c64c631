' Edits a website menu template folder through a working copy kept in a fixed temp folder.
' templateChange drives each load: it disposes held images, upgrades folders that still have
' encrypted data files, rebuilds the temp folder, fills the controls from menu.cfg and index.htm,
' then generates a preview page and config.js for the browser control. ignore_events and Form1's
' index flag mute control events while controls are being filled, and busy stops preview
' generation during the upgrade. Page colours are matched by position, so the nth valid colour
' maps to the nth ComboBox6 entry. Edited images reach the template only when SaveTemplate copies
' template_filelist back.
Partial Class TemplateEditor

    ''' <summary>
    ''' templatePath is the template's folder and templateName is its last path segment, taken
    ''' through Form1.TopOfPath. Both are reset by templateChange and by the save-as menu.
    ''' </summary>
    Dim templatePath, templateName As String
    ''' <summary>
    ''' Working folder where the preview and the edited images live. GetTempPath's trailing
    ''' backslash is trimmed so that exactly one separator comes before the folder name. The folder
    ''' is deleted and recreated on each template load.
    ''' </summary>
    Dim templateTempPath As String = System.IO.Path.GetTempPath.TrimEnd("\") & "\rapid-template"
    ''' <summary>
    ''' Folder whose includes subfolder is copied into the temp folder before the template's own
    ''' includes. It is set from templateChange's argument.
    ''' </summary>
    Dim programPath As String
    ''' <summary>
    ''' Set by TransformTemplateToVersion3IfNecessary while it runs. GenerateTemplatePreviewFiles
    ''' returns at once while it is set, and a second upgrade call is skipped.
    ''' </summary>
    Dim busy As Boolean = False
    ''' <summary>
    ''' Starts True so that events raised while controls are filled are ignored. templateChange
    ''' clears it only after everything is loaded. The ComboBox7 and PictureBox5 handlers also set
    ''' it to block re-entry.
    ''' </summary>
    Dim ignore_events As Boolean = True
    ''' <summary>
    ''' Lower-case extensions without the dot, compared by isValidImage against the lower-cased
    ''' Form1.FileExtension of a name.
    ''' </summary>
    Public image_types() As String = {"jpg", "jpe", "jpeg", "gif", "bmp", "png"}
    ''' <summary>
    ''' Bare names of the files found directly in the template's includes folder at load time.
    ''' SaveTemplate copies exactly these names back from the temp folder, so files that came only
    ''' from the program's includes are not written into the template.
    ''' </summary>
    Dim template_filelist() As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Messages go to the console only, and callers carry on after logging.
    ''' </summary>
    Sub WriteLog(ByVal str As String)
        Console.WriteLine(str)
    End Sub

    ''' <summary>
    ''' Keeps the tab control below a 25-pixel strip at the top of the form. The browser is sized 15
    ''' pixels narrower and 75 pixels shorter than the form. Called on every resize and after
    ''' showing.
    ''' </summary>
    Sub resizeFormComponents()
        Me.TabControl1.SetBounds(0, 25, Me.Width, Me.Height - 25)
        Me.AxWebBrowser1.SetBounds(0, 0, Me.Width - 15, Me.Height - 75)
    End Sub

    ''' <summary>
    ''' Shows the editor for the template at template_index in Form1.templateList. An index outside
    ''' the list is logged and nothing is shown. This fills the combo and sets the path but does not
    ''' call templateChange.
    ''' </summary>
    Sub ShowAndResize(ByVal template_index As Integer)
        If template_index < 0 Or template_index >= Form1.templateList.Length Then
            WriteLog("Error in ShowAndResize: template index out of bounds >> " & template_index)
            Exit Sub
        End If
        ' Filling the combo selects template_index. The resulting selection-change event returns
        ' early while ignore_events or Form1's flag is set.
        LoadTemplateList(template_index)
        templatePath = Form1.templateList(template_index)
        Me.Show()
        ' Covers the full width of the primary screen and all but the bottom 50 pixels of its
        ' height, then lays out the child controls for that size.
        Me.SetBounds(0, 0, Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height - 50)
        resizeFormComponents()
    End Sub

    Private Sub TemplateEditor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        resizeFormComponents()
    End Sub

    ''' <summary>
    ''' Rebuilds ComboBox8 with the folder name of every entry in Form1.templateList and selects
    ''' index. index must lie inside the list or setting SelectedIndex throws. With an empty list
    ''' nothing is selected.
    ''' </summary>
    Private Sub LoadTemplateList(Optional ByVal index As Integer = 0)
        Me.ComboBox8.Items.Clear()
        If Form1.templateList.Length > 0 Then
            For I As Integer = 0 To Form1.templateList.Length - 1
                Me.ComboBox8.Items.Add(Form1.TopOfPath(Form1.templateList(I)))
            Next
            Me.ComboBox8.SelectedIndex = index
        End If
    End Sub

    ''' <summary>
    ''' Disposes the images in the five picture boxes so the files they were loaded from are no
    ''' longer held open, which lets the temp folder be deleted. Any exception ends the sequence and
    ''' is ignored, so callers never see a failure here.
    ''' </summary>
    Private Sub ReleaseAllResources()
        Try
            PictureBox1.Image.Dispose()
            PictureBox2.Image.Dispose()
            PictureBox3.Image.Dispose()
            PictureBox4.Image.Dispose()
            PictureBox5.Image.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the template at template_index into the editor, and the order of steps matters. Images
    ''' are released, events are blocked, and the combo is synchronised. The folder is then upgraded
    ''' if needed and the temp folder is rebuilt. Controls are filled from menu.cfg and index.htm,
    ''' and only then is the preview generated and events re-enabled.
    ''' </summary>
    Sub templateChange(ByVal template_index As Integer, ByVal programPath As String)
        'NOTE: Make sure no program or explorer has the template or any files in it's sub folder open
        '      at the time when templateChange is called - otherwise an exception might occur

        'Release Resources
        If ignore_events = False Then
            ' ignore_events is False only after an earlier load has completed, which is when
            ' images from that load are held.
            Me.ReleaseAllResources()
        End If
        ignore_events = True 'This must come after releaseallresources, otherwise exception occurs
        'End of resources release

        If Me.ComboBox8.SelectedIndex <> template_index Then
            ' Form1's flag makes ComboBox8_SelectedIndexChanged return early, so syncing the combo
            ' does not recurse into templateChange. DoEvents lets queued messages run while the
            ' flag is still set.
            Form1.ignore_template_index_change_eventes = True
            Me.ComboBox8.SelectedIndex = template_index
            Application.DoEvents()
            Form1.ignore_template_index_change_eventes = False
            'and re-enable index changes
        End If
        templatePath = Form1.templateList(template_index)
        Me.programPath = programPath
        templateName = Form1.TopOfPath(templatePath)
        ' The Save and Delete captions show the folder name in quotes; for example, a folder
        ' ending in \Blue gives Save "Blue".
        Me.MenuItem2.Text = "Save """ & templateName & """" 'Save [template]
        Me.MenuItem4.Text = "Delete """ & templateName & """"

        ' Called with no argument, so it works on the templatePath just set.
        TransformTemplateToVersion3IfNecessary()
        'Clean and then recreate template temp directory
        Try
            ' A failed delete, for example because a file is still open, is only logged.
            ' CreateDirectory then makes the folder and its includes subfolder, and copying
            ' proceeds over whatever remains.
            System.IO.Directory.Delete(templateTempPath, True)
        Catch ex As Exception
            WriteLog("Error in attempt to delete: " & templateTempPath)
        End Try
        System.IO.Directory.CreateDirectory(templateTempPath & "\includes")
        ' Must come after the temp folder exists and before LoadMenuSettings, which loads the four
        ' menu images from the temp includes folder.
        CopyTemplateFilesToTempDir()

        ' LoadMenuSettings fills the controls that GenerateTemplatePreviewFiles then reads, so the
        ' first preview reflects the loaded template.
        LoadMenuSettings()
        refreshDisplay()

        ' Pending control events raised by the loading run here while ignore_events is still True,
        ' so they are discarded before the flag is cleared.
        Application.DoEvents()
        ignore_events = False
    End Sub

    ''' <summary>
    ''' When the user picks a template in the combo, that template is loaded with the current
    ''' programPath and its index is recorded in Form1.template_change.
    ''' </summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        If Form1.ignore_template_index_change_eventes Or Me.ignore_events Then Exit Sub
        Form1.template_change = Me.ComboBox8.SelectedIndex
        templateChange(Me.ComboBox8.SelectedIndex, programPath)
    End Sub

    ''' <summary>
    ''' Regenerates config.js and index.htm in the temp folder from the current control values, then
    ''' points the browser at the result.
    ''' </summary>
    Sub refreshDisplay()
        GenerateTemplatePreviewFiles()
        Me.AxWebBrowser1.Navigate(templateTempPath & "\index.htm")
    End Sub

    ''' <summary>
    ''' Returning to the first tab refreshes the preview, so edits made on other tabs become
    ''' visible. This is ignored during loading.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If ignore_events Then Exit Sub
        If Me.TabControl1.SelectedIndex = 0 Then
            refreshDisplay()
        End If
    End Sub


    ''' <summary>
    ''' Closing releases the held image files and clears Form1.tEditAlive.
    ''' </summary>
    Private Sub TemplateEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ReleaseAllResources()
        Form1.tEditAlive = False
    End Sub

    ''' <summary>
    ''' Upgrades a template folder in place from its encrypted data files. Each target is written
    ''' only when it is absent and its source exists, so a folder already in the newer form is left
    ''' untouched. An empty argument falls back to the templatePath field.
    ''' </summary>
    Private Sub TransformTemplateToVersion3IfNecessary(Optional ByVal templatePath As String = "")
        'this sub does the following:
        'create index.htm from data1.dat when index.htm is missing
        'create menu.cfg from data2.dat when menu.cfg is missing
        'when menu.cfg is created and settings.dat is missing, copy data2.dat as settings.dat
        If busy Then Exit Sub
        ' busy must be cleared on every exit, including the early one below, or previews stay
        ' disabled.
        busy = True
        If templatePath = "" Then templatePath = Me.templatePath
        If templatePath = "" Then
            WriteLog("Error in TransformTemplateToVersion3IfNecessary - I don't know what directory the template is")
            busy = False
            Exit Sub
        End If
        ' Trailing slashes of either kind are trimmed so that each appended "\name" gives a single
        ' separator.
        templatePath = templatePath.TrimEnd("\").TrimEnd("/")

        Dim cstream As System.Security.Cryptography.CryptoStream
        Dim input_line As String
        Dim sr As System.IO.StreamReader
        Dim sr_crp As System.IO.StreamReader
        Dim rdm As System.Security.Cryptography.RijndaelManaged
        Dim sw As System.IO.StreamWriter

        ' For example, a folder with data1.dat but no index.htm gets an index.htm. A folder that
        ' already has index.htm is skipped even if data1.dat exists.
        If Not System.IO.File.Exists(templatePath & "\index.htm") And System.IO.File.Exists(templatePath & "\data1.dat") Then
            sr = New System.IO.StreamReader(templatePath & "\data1.dat", System.Text.Encoding.Default)
            rdm = New System.Security.Cryptography.RijndaelManaged
            ' The CryptoStream decrypts the raw file bytes through the transform returned by
            ' Form1.keyHTM for rdm. The decrypted text is then read line by line.
            cstream = New System.Security.Cryptography.CryptoStream(sr.BaseStream, Form1.keyHTM(rdm), System.Security.Cryptography.CryptoStreamMode.Read)
            sr_crp = New System.IO.StreamReader(cstream)
            ' Lines are copied unchanged, using the system default encoding on both sides.
            sw = New System.IO.StreamWriter(templatePath & "\index.htm", False, System.Text.Encoding.Default)
            While True
                input_line = sr_crp.ReadLine()
                If input_line Is Nothing Then
                    Exit While
                End If
                sw.WriteLine(input_line)
            End While
            ' sw.Close flushes the written lines into index.htm.
            sr_crp.Close()
            sr.Close()
            sw.Close()
        End If

        ' Uses the same decryption with the Form1.keyCFG transform. Only lines that start with one
        ' of the keys listed below reach menu.cfg; for example, "x=10" is kept and lines with
        ' other keys are dropped.
        If Not System.IO.File.Exists(templatePath & "\menu.cfg") And System.IO.File.Exists(templatePath & "\data2.dat") Then
            sr = New System.IO.StreamReader(templatePath & "\data2.dat", System.Text.Encoding.Default)

            rdm = New System.Security.Cryptography.RijndaelManaged
            cstream = New System.Security.Cryptography.CryptoStream(sr.BaseStream, Form1.keyCFG(rdm), System.Security.Cryptography.CryptoStreamMode.Read)
            sr_crp = New System.IO.StreamReader(cstream)
            sw = New System.IO.StreamWriter(templatePath & "\menu.cfg", False, System.Text.Encoding.Default)
            While True
                input_line = sr_crp.ReadLine()
                If input_line Is Nothing Then
                    Exit While
                End If
                'This is important: Only read the settings that the template is allowed to change!!
                If input_line.IndexOf("allign=") = 0 Or input_line.IndexOf("horizontalMenuMaxWidth=") = 0 Or _
                    input_line.IndexOf("x=") = 0 Or input_line.IndexOf("horizontalMenuMaxWidth") = 0 Or _
                    input_line.IndexOf("y=") = 0 Or input_line.IndexOf("fontsize=") = 0 Or input_line.IndexOf("font=") = 0 Or _
                    input_line.IndexOf("subfontsize=") = 0 Or input_line.IndexOf("subfont=") = 0 Or input_line.IndexOf("padding=") = 0 Or _
                    input_line.IndexOf("subpadding=") = 0 Or input_line.IndexOf("text_style=") = 0 Or input_line.IndexOf("active_text_style=") = 0 Or _
                    input_line.IndexOf("subtext_style=") = 0 Or input_line.IndexOf("subactive_text_style=") = 0 Or input_line.IndexOf("text_color=") = 0 Or _
                    input_line.IndexOf("active_text_color=") = 0 Or input_line.IndexOf("subtext_color=") = 0 Or input_line.IndexOf("subactive_text_color=") = 0 Or _
                    input_line.IndexOf("subborder_color=") = 0 Then
                    ' A kept line is written verbatim without checking its value. LoadMenuSettings
                    ' parses it later.
                    sw.WriteLine(input_line)
                End If
            End While
            sr_crp.Close()
            sr.Close()
            sw.Close()
            ' settings.dat is the raw, still-encrypted copy of data2.dat. It is made only when
            ' menu.cfg was just generated and no settings.dat exists, so an existing one is never
            ' overwritten.
            If System.IO.File.Exists(templatePath & "\settings.dat") = False Then
                'Create settings - because if this module is run, we are obviously outdated
                System.IO.File.Copy(templatePath & "\data2.dat", templatePath & "\settings.dat")
            End If
        End If
        ' Clearing busy re-enables preview generation.
        busy = False
    End Sub

    ''' <summary>
    ''' Fills the temp includes folder with the program's shared includes first and the template's
    ''' includes second. The template page is copied as template.htm, so the generated index.htm
    ''' never overwrites it.
    ''' </summary>
    Private Sub CopyTemplateFilesToTempDir()
        Form1.CopyDirs(programPath & "\includes", templateTempPath & "\includes")
        Form1.CopyDirs(templatePath & "\includes", templateTempPath & "\includes")
        ' Overwriting is allowed because a failed temp-folder delete can leave an older
        ' template.htm behind.
        System.IO.File.Copy(templatePath & "\index.htm", templateTempPath & "\template.htm", True)
        ' GetFiles lists only files directly in the template's includes folder, not its
        ' subfolders. With zero files, ReDim to -1 gives an empty array, and SaveTemplate then
        ' copies nothing.
        Dim file As System.Array = System.IO.Directory.GetFiles(templatePath & "\includes")
        ReDim Me.template_filelist(file.Length - 1)
        Dim I As Integer = 0
        For I = 0 To file.Length - 1
            Me.template_filelist(I) = Form1.TopOfPath(file(I))
        Next
    End Sub

    ''' <summary>
    ''' Returns True when str begins with key after its leading run of tabs and then its leading run
    ''' of spaces are removed. For example, a tab plus "&lt;title&gt;Home" matches "&lt;title&gt;".
    ''' Matching is case-sensitive.
    ''' </summary>
    Private Function fileVar(ByVal str As String, ByVal key As String) As Boolean
        If str.TrimStart(vbTab).TrimStart(" ").IndexOf(key) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds the preview in the temp folder. It patches browser.js and writes config.js for a
    ''' sample two-level menu. It also writes index.htm from template.htm with colours substituted,
    ''' marker comments replaced and menu scripts inserted before &lt;/head&gt;. Returns False for a
    ''' horizontal menu without a width, True after writing, and the default False without doing
    ''' anything while busy.
    ''' </summary>
    Private Function GenerateTemplatePreviewFiles() As Boolean
        'Generate index.htm for display
        'Generate config.js for display
        If busy = True Then Exit Function

        'Load in and adjust browser js file from /includes path
        Me.MenuConfigBox.LoadFile(templateTempPath & "\includes\browser.js", RichTextBoxStreamType.PlainText)
        ' The RichTextBox is used only to load and save the script. The second line (index 1) is
        ' replaced to set buildDir to the relative "includes/", so browser.js must have at least
        ' two lines.
        Dim config_lines() As String = Me.MenuConfigBox.Lines
        config_lines(1) = "var buildDir = ""includes/"";"
        Me.MenuConfigBox.Lines = config_lines

        Me.MenuConfigBox.SaveFile(templateTempPath & "\includes\browser.js", RichTextBoxStreamType.PlainText)

        Dim MAX_WIDTH As Integer = 0
        Dim MENU_STYLE As String
        Dim MENU_COORDS_X As String
        Dim MENU_COORDS_Y As String
        Dim FONT_SIZE As String
        Dim FONT_STYLE As String
        Dim PADDING As String
        Dim SUB_FONT_SIZE As String
        Dim SUB_FONT_STYLE As String
        Dim SUB_PADDING As String
        Dim SUB_TXT_STYLE As String
        Dim SUB_ACTV_TXT_STYLE As String
        Dim TXT_STYLE As String
        Dim ACTV_TXT_STYLE As String
        Dim COLOR As String
        Dim ACTIVECOLOR As String
        Dim BACKCOLOR As String
        Dim BACKACTIVECOLOR As String
        Dim BORDER As String
        Dim BORDERCOLOR As String

        Dim left_unstretched_bgmenu_width As String
        Dim left_unstretched_bgmenu_height As String
        Dim left_unstretched_bgsubmenu_width As String
        Dim left_unstretched_bgsubmenu_height As String

        ' Takes a snapshot of the same controls that LoadMenuSettings filled and SaveTemplate
        ' writes.
        MENU_STYLE = Me.ComboBox1.Text
        ' CInt needs TextBox3 to hold a number. For vertical menus the box is hidden but is still
        ' converted.
        MAX_WIDTH = CInt(Me.TextBox3.Text)
        MENU_COORDS_X = Me.TextBox1.Text
        MENU_COORDS_Y = Me.TextBox2.Text
        FONT_SIZE = Me.NumericUpDown1.Value
        FONT_STYLE = Me.TextBox4.Text
        SUB_FONT_SIZE = Me.NumericUpDown2.Value
        SUB_FONT_STYLE = Me.TextBox5.Text
        PADDING = Me.NumericUpDown3.Value
        SUB_PADDING = Me.NumericUpDown4.Value
        ' Style names are lower-cased before they go into the script.
        TXT_STYLE = Me.ComboBox2.Text.ToLower
        ACTV_TXT_STYLE = Me.ComboBox3.Text.ToLower
        SUB_TXT_STYLE = Me.ComboBox4.Text.ToLower
        SUB_ACTV_TXT_STYLE = Me.ComboBox5.Text.ToLower
        ' Panel back colours become HTML colour strings such as "#1A2B3C".
        COLOR = System.Drawing.ColorTranslator.ToHtml(Me.Panel1.BackColor)
        ACTIVECOLOR = System.Drawing.ColorTranslator.ToHtml(Me.Panel2.BackColor)
        BACKCOLOR = System.Drawing.ColorTranslator.ToHtml(Me.Panel3.BackColor)
        BACKACTIVECOLOR = System.Drawing.ColorTranslator.ToHtml(Me.Panel4.BackColor)
        BORDERCOLOR = System.Drawing.ColorTranslator.ToHtml(Me.Panel5.BackColor)
        ' ToHtml returns an empty string for an empty colour. In that case the submenu border is
        ' written with width 0 and a placeholder black colour; otherwise width 1 is written.
        If BORDERCOLOR = "" Then
            BORDER = "0"
            BORDERCOLOR = "#000000"
        Else
            BORDER = "1"
        End If

        'get image sizes
        Dim i As System.Drawing.Image = System.Drawing.Image.FromFile(IO.Path.GetFullPath(templateTempPath & "\includes\bgmenu.gif"))
        ' Each image is disposed right after its size is read, so the file is not held open. The
        ' sizes become strings, for example "120" for a bitmap 120 pixels wide.
        left_unstretched_bgmenu_width = i.PhysicalDimension.Width
        left_unstretched_bgmenu_height = i.PhysicalDimension.Height
        i.Dispose()

        i = System.Drawing.Image.FromFile(IO.Path.GetFullPath(templateTempPath & "\includes\bgsubmenu.gif"))
        left_unstretched_bgsubmenu_width = i.PhysicalDimension.Width
        left_unstretched_bgsubmenu_height = i.PhysicalDimension.Height
        i.Dispose()

        ' A horizontal menu needs a non-zero maximum width. With 0 the user is told, and nothing
        ' beyond browser.js is written.
        If MENU_STYLE = "horizontal" AndAlso MAX_WIDTH = 0 Then
            Form1.ShowError("Template corrupt! Max horizontal menu width missing. Preview aborted.", "Template corrupt")
            Return False
        End If
        ' The strings below are fragments of JavaScript constructor and addItem calls. Each output
        ' line joins them around values into one complete statement.
        Dim MENUS_ As String = "menus["
        Dim VERTICAL_BACK As String
        Dim HORIZONTAL_BACK As String
        ' The submenu's first argument is the submenu image width. For the top menu it is the menu
        ' image width when vertical and the height when horizontal. For example, a 120x25
        ' bgmenu.gif gives new menu(120, "vertical", or new menu(25, "horizontal",.
        VERTICAL_BACK = "] = new menu(" & left_unstretched_bgsubmenu_width & ", ""vertical"", "
        HORIZONTAL_BACK = "] = new menu(" & left_unstretched_bgmenu_width & ", ""vertical"", "
        If MENU_STYLE = "horizontal" Then HORIZONTAL_BACK = "] = new menu(" & left_unstretched_bgmenu_height & ", ""horizontal"", "
        Dim BACK As String = ", "
        Dim SUB_BACK As String = ", 0, "
        ' Submenu arguments, in order: background and hover images, font, size, the two styles,
        ' the Panel3 and Panel4 colours, border width and colour, padding, a right-arrow rollover
        ' image and two flags.
        Dim SUB_IMG As String = ", ""img:includes/bgsubmenu.gif"", ""img:includes/bgsubmenu2.gif"", """
        SUB_IMG = SUB_IMG & SUB_FONT_STYLE & """, " & SUB_FONT_SIZE & ", """ & SUB_TXT_STYLE & """, """ & SUB_ACTV_TXT_STYLE & """, """ & BACKCOLOR & """, """ & BACKACTIVECOLOR & """, " & BORDER & ", """ & BORDERCOLOR & """, " & SUB_PADDING & ", ""rollover:"
        SUB_IMG &= "includes/arrowright.gif:includes/arrowright.gif"", "
        SUB_IMG &= "false, true, "

        ' Top-level arguments mirror the submenu ones but use the Panel1 and Panel2 colours, a
        ' fixed border of 0 with an empty colour, and no arrow image.
        Dim BACK_IMG As String = ", ""img:includes/bgmenu.gif"", ""img:includes/bgmenu2.gif"", """
        BACK_IMG = BACK_IMG & FONT_STYLE & """, " & FONT_SIZE & ", """ & TXT_STYLE & """, """ & ACTV_TXT_STYLE & """, """ & COLOR & """, """ & ACTIVECOLOR & """, 0, """", " & PADDING & ", """
        BACK_IMG &= """, false, true, "

        Dim TOP_BACK As String = ", false, 0, true, 0, 0, ""black"");"

        Dim ADD_ITEM As String = "].addItem("""
        ' Vertical top items and submenu items use their background image height with left
        ' alignment. Horizontal top items use the menu image width and are centred.
        Dim SUB_MENU_ITEM As String = """, """" , " & left_unstretched_bgsubmenu_height & ", ""left"", """
        Dim MENU_ITEM As String = """, """" , " & left_unstretched_bgmenu_height & ", ""left"", """
        Dim center As String = """, """" , " & left_unstretched_bgmenu_width & ", ""center"", """
        Dim com As String = """, "
        Dim ITEM_END As String = ");"

        ' config.js is overwritten on each preview. Its init() is called from the body onload
        ' added further down.
        Dim txtwrite As New System.IO.StreamWriter(templateTempPath & "\includes\config.js", False, System.Text.Encoding.Default)
        txtwrite.WriteLine("function init()")
        txtwrite.WriteLine("{")
        txtwrite.WriteLine("")
        ' For example, a vertical menu at x=10, y=20 gives menus[0] = new menu(120, "vertical",
        ' 10, 20, 0, 0, "img:includes/bgmenu.gif", ...
        txtwrite.WriteLine(MENUS_ & 0 & HORIZONTAL_BACK & MENU_COORDS_X & BACK & MENU_COORDS_Y & SUB_BACK & 0 & BACK_IMG & "true" & TOP_BACK)
        Dim MENU_ITEM_ As String = MENU_ITEM
        If MENU_STYLE = "horizontal" Then MENU_ITEM_ = center
        ' Writes four fixed sample items, all linking to index.htm. "About Us" is the only one
        ' written with 1 as its last argument; the rest get 0.
        txtwrite.WriteLine(MENUS_ & 0 & ADD_ITEM & "index.htm" & MENU_ITEM_ & "Home" & com & 0 & ITEM_END)
        txtwrite.WriteLine(MENUS_ & 0 & ADD_ITEM & "index.htm" & MENU_ITEM_ & "About Us" & com & 1 & ITEM_END)
        txtwrite.WriteLine(MENUS_ & 0 & ADD_ITEM & "index.htm" & MENU_ITEM_ & "Search" & com & 0 & ITEM_END)
        txtwrite.WriteLine(MENUS_ & 0 & ADD_ITEM & "index.htm" & MENU_ITEM_ & "Contact Us" & com & 0 & ITEM_END)
        txtwrite.WriteLine("")
        ' menus[1] is the sample submenu, placed at 0,0 and built from the submenu fragments. It
        ' has "false" where the top menu has "true".
        txtwrite.WriteLine(MENUS_ & 1 & VERTICAL_BACK & 0 & BACK & 0 & SUB_BACK & 0 & SUB_IMG & "false" & TOP_BACK)

        txtwrite.WriteLine(MENUS_ & 1 & ADD_ITEM & "index.htm" & SUB_MENU_ITEM & "History" & com & 0 & ITEM_END)
        txtwrite.WriteLine(MENUS_ & 1 & ADD_ITEM & "index.htm" & SUB_MENU_ITEM & "Our Mission" & com & 0 & ITEM_END)
        txtwrite.WriteLine(MENUS_ & 1 & ADD_ITEM & "index.htm" & SUB_MENU_ITEM & "Our Policy" & com & 0 & ITEM_END)
        txtwrite.WriteLine("")
        txtwrite.WriteLine("}")
        txtwrite.Close()
        Dim sr As New System.IO.StreamReader(templateTempPath & "\template.htm", System.Text.Encoding.Default)
        Dim sw As New System.IO.StreamWriter(templateTempPath & "\index.htm", False, System.Text.Encoding.Default)
        Dim input_line As String
        Dim html_color As String
        Dim sindex As Integer = -1
        Dim pos As Integer

        While True
            input_line = sr.ReadLine
            If input_line Is Nothing Then Exit While
            ' At each ="# the position moves past =" to the # and the next seven characters are
            ' taken, or fewer at the end of the line. Each valid colour is replaced by the next
            ' ComboBox6 entry in order, so the third valid colour takes Items(2). This relies on
            ' LoadMenuSettings having scanned the same page in the same order.
            pos = input_line.IndexOf("=""#")
            While pos <> -1
                pos += 2
                html_color = input_line.Substring(pos, Math.Min(7, input_line.Length - pos))
                If isHtmlColor(html_color) Then
                    sindex += 1
                    ' Seven characters are cut out whatever the entry's length. The search resumes
                    ' one character after the #.
                    input_line = input_line.Substring(0, pos) & ComboBox6.Items(sindex) & input_line.Substring(pos + 7)
                End If
                pos = input_line.IndexOf("=""#", pos + 1)
            End While
            ' Marker comments are replaced by placeholder text, and the whole line is replaced.
            If fileVar(input_line, "<!-- CyreNix Company Name -->") Then input_line = "Website name"
            If fileVar(input_line, "<title>") Then input_line = "<title>Website name</title>"
            ' The preload script and the menu script tags go just before the </head> line, which
            ' is still written afterwards.
            If fileVar(input_line, "</head") Then
                'Remember to update all these instructions where necessary in all versions as someone might 
                'change them from version to version. (15 Feb 2004)

                'Import the correct menu js into the template
                sw.WriteLine("")
                sw.WriteLine(vbTab & "<SCRIPT language=""JavaScript"">" & vbTab)
                sw.WriteLine(vbTab & "<!--" & vbTab)
                sw.WriteLine(vbTab & "if (document.images)" & vbTab)
                sw.WriteLine(vbTab & "{" & vbTab)
                ' Preloads the four menu background images at the sizes read above.
                sw.WriteLine(vbTab & "  pic1= new Image(" & left_unstretched_bgmenu_width & "," & left_unstretched_bgmenu_height & "); " & vbTab)
                sw.WriteLine(vbTab & "  pic1.src=""includes/bgmenu.gif""; " & vbTab)
                sw.WriteLine(vbTab & "  pic2= new Image(" & left_unstretched_bgmenu_width & "," & left_unstretched_bgmenu_height & "); " & vbTab)
                sw.WriteLine(vbTab & "  pic2.src=""includes/bgmenu2.gif""; " & vbTab)
                sw.WriteLine(vbTab & "  pic3= new Image(" & left_unstretched_bgsubmenu_width & "," & left_unstretched_bgsubmenu_height & "); " & vbTab)
                sw.WriteLine(vbTab & "  pic3.src=""includes/bgsubmenu.gif""; " & vbTab)
                sw.WriteLine(vbTab & "  pic4= new Image(" & left_unstretched_bgsubmenu_width & "," & left_unstretched_bgsubmenu_height & "); " & vbTab)
                sw.WriteLine(vbTab & "  pic4.src=""includes/bgsubmenu2.gif""; " & vbTab)
                sw.WriteLine(vbTab & "}" & vbTab)
                sw.WriteLine(vbTab & "//-->" & vbTab)
                sw.WriteLine(vbTab & "</SCRIPT>" & vbTab)
                sw.WriteLine("")
                ' browser.js and then config.js are referenced by relative paths, which resolve
                ' inside the temp folder that holds the page.
                sw.WriteLine("<script type=""text/javascript"" src=""includes/browser.js"">")
                sw.WriteLine("/***********************************************")
                sw.WriteLine("* Jim's DHTML Menu v5.7- © Menu Author (author@REMOVETHISmail.example)")
                sw.WriteLine("* Visit Dynamic Drive: http://www.dynamicdrive.com for script and instructions")
                sw.WriteLine("* This notice must stay intact for use")
                sw.WriteLine("***********************************************/")
                sw.WriteLine("</script><script type=""text/javascript"" src=""includes/config.js""></script>")
                sw.WriteLine("")
            End If
            If fileVar(input_line, "<!-- CyreNix Company Slogan -->") Then input_line = "Slogan"
            If fileVar(input_line, "<!-- CyreNix Content -->") Then input_line = "Your content comes here.<br><br>Please note that the text on this page (especially in the menu) is only here to help you see how the template looks graphically. Therefore all the text here has nothing to do with your real website. <br><br>To preview your website with your own content (i.e. text) you must generate a website in Test Mode using this template."
            ' Adds the onload hook; for example, <body bgcolor="#FFFFFF"> becomes <body
            ' bgcolor="#FFFFFF" onload="init()">. A trailing > is trimmed first so that exactly
            ' one closes the tag.
            If fileVar(input_line, "<body") Then input_line = input_line.TrimEnd(">") & " onload=""init()"">"
            ' Everything from the start marker through the end marker is skipped and replaced by
            ' one empty line. Without an end marker, the rest of the file is skipped.
            If fileVar(input_line, "<!-- CyreNix 2e Horizontal Menu start -->") Then
                While input_line IsNot Nothing AndAlso Not fileVar(input_line, "<!-- CyreNix 2e Horizontal Menu end -->")
                    input_line = sr.ReadLine
                End While
                input_line = ""
            End If
            sw.WriteLine(input_line)
        End While
        sr.Close()
        sw.Close()
        Return True
    End Function

    ''' <summary>
    ''' Accepts six hex digits with or without a leading #, in any case. For example, "#1a2B3c"
    ''' loses its # and becomes "1A2B3C", which passes. "#12345" has length 6, so it keeps its #,
    ''' and that first character fails.
    ''' </summary>
    Function isHtmlColor(ByVal col As String) As Boolean
        If col.Length = 7 Then
            If col.Chars(0) <> "#" Then Return False
            col = col.Substring(1)
        End If
        If col.Length <> 6 Then Return False

        col = col.ToUpper
        Dim i As Integer
        For i = 0 To 5
            If Char.IsDigit(col.Chars(i)) = False Then
                ' 65 to 70 are the character codes of A to F.
                If 65 <= Asc(col.Chars(i)) And Asc(col.Chars(i)) <= 70 Then
                    'this char is a hexadecimal char
                Else
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns True when Form1.FileExtension of the name, lower-cased, equals one of the
    ''' image_types entries.
    ''' </summary>
    Function isValidImage(ByVal image As String) As Boolean
        Dim fileExtension As String
        fileExtension = Form1.FileExtension(image).ToLower
        Dim s As String
        For Each s In Me.image_types
            If s = fileExtension Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Fills the editor from the template folder. The key=value lines of menu.cfg set the menu
    ''' controls, and the four menu images load from the temp includes folder into PictureBox1 to 4.
    ''' index.htm is then scanned for colours (ComboBox6) and include image names (ComboBox7).
    ''' </summary>
    Private Sub LoadMenuSettings()
        Dim fs As New System.IO.StreamReader(templatePath & "\menu.cfg", System.Text.Encoding.Default)
        Dim input_line As String
        Dim color As String
        Dim img As String
        Dim i As System.Drawing.Image
        Dim s As String
        Dim want_style As Boolean
        Dim want_style_one_only As Boolean
        Dim pos, pos2 As Integer
        While True

            input_line = fs.ReadLine()
            If input_line Is Nothing Then
                Exit While
            End If
            ' Each line is parsed inside its own Try, so a bad value such as a non-numeric font
            ' size is logged and the remaining lines are still read.
            Try
                ' Keys are matched as prefixes at position 0, and the value is the text after the
                ' key; for example, "x=15" gives "15".
                If input_line.IndexOf("allign=") = 0 Then
                    ' Any allign value other than vertical selects the second entry and shows the
                    ' maximum width box.
                    If input_line.Substring(7) = "vertical" Then
                        ComboBox1.SelectedIndex = 0
                        Label4.Visible = False
                        TextBox3.Visible = False
                    Else
                        ComboBox1.SelectedIndex = 1
                        Label4.Visible = True
                        TextBox3.Visible = True
                    End If
                ElseIf input_line.IndexOf("horizontalMenuMaxWidth=") = 0 Then
                    TextBox3.Text = input_line.Substring(23)
                ElseIf input_line.IndexOf("x=") = 0 Then
                    TextBox1.Text = input_line.Substring(2)
                ElseIf input_line.IndexOf("y=") = 0 Then
                    TextBox2.Text = input_line.Substring(2)
                ElseIf input_line.IndexOf("fontsize=") = 0 Then
                    Me.NumericUpDown1.Value = input_line.Substring(9)
                ElseIf input_line.IndexOf("font=") = 0 Then
                    TextBox4.Text = input_line.Substring(5)
                ElseIf input_line.IndexOf("subfontsize=") = 0 Then
                    Me.NumericUpDown2.Value = input_line.Substring(12)
                ElseIf input_line.IndexOf("subfont=") = 0 Then
                    TextBox5.Text = input_line.Substring(8)
                ElseIf input_line.IndexOf("padding=") = 0 Then
                    Me.NumericUpDown3.Value = input_line.Substring(8)
                ElseIf input_line.IndexOf("subpadding=") = 0 Then
                    Me.NumericUpDown4.Value = input_line.Substring(11)
                ElseIf input_line.IndexOf("text_style=") = 0 Or input_line.IndexOf("active_text_style=") = 0 Or input_line.IndexOf("subtext_style=") = 0 Or input_line.IndexOf("subactive_text_style=") = 0 Then
                    want_style = False
                    want_style_one_only = False
                    If input_line.ToUpper.IndexOf("BOLD") > -1 Then want_style = True
                    If input_line.ToUpper.IndexOf("ITALIC") > -1 Then want_style_one_only = True
                    If want_style = False And want_style_one_only = False Then s = 0
                    If want_style = True And want_style_one_only = False Then s = 1
                    If want_style = False And want_style_one_only = True Then s = 2
                    If want_style = True And want_style_one_only = True Then s = 3
                    ' Each prefix test at position 0 picks exactly one of the four combos, since
                    ' "subtext_style=" does not start with "text_style=".
                    If input_line.IndexOf("text_style=") = 0 Then ComboBox2.SelectedIndex = s
                    If input_line.IndexOf("active_text_style=") = 0 Then ComboBox3.SelectedIndex = s
                    If input_line.IndexOf("subtext_style=") = 0 Then ComboBox4.SelectedIndex = s
                    If input_line.IndexOf("subactive_text_style=") = 0 Then ComboBox5.SelectedIndex = s
                ElseIf input_line.IndexOf("text_color=") = 0 Then
                    ' Colour values are parsed by ColorTranslator.FromHtml, which accepts forms
                    ' such as "#RRGGBB".
                    Me.Panel1.BackColor = System.Drawing.ColorTranslator.FromHtml(input_line.Substring(11))
                ElseIf input_line.IndexOf("active_text_color=") = 0 Then
                    Panel2.BackColor = System.Drawing.ColorTranslator.FromHtml(input_line.Substring(18))
                ElseIf input_line.IndexOf("subtext_color=") = 0 Then
                    Panel3.BackColor = System.Drawing.ColorTranslator.FromHtml(input_line.Substring(14))
                ElseIf input_line.IndexOf("subactive_text_color=") = 0 Then
                    Panel4.BackColor = System.Drawing.ColorTranslator.FromHtml(input_line.Substring(21))
                ElseIf input_line.IndexOf("subborder_color=") = 0 Then
                    Panel5.BackColor = System.Drawing.ColorTranslator.FromHtml(input_line.Substring(16))
                End If
            Catch ex As Exception
                WriteLog("Some variables in the menu settings file might be corrupt")
            End Try

        End While

        fs.Close()


        ' The picture box's Text stores the image's full temp path. SelectPossibleNewImage later
        ' uses it as the file to replace.
        Me.PictureBox1.Text = templateTempPath & "\includes\bgmenu.gif"
        ' FromFile keeps the file open until the image is disposed, which is why
        ' ReleaseAllResources runs before the temp folder is deleted.
        i = System.Drawing.Image.FromFile(IO.Path.GetFullPath(Me.PictureBox1.Text))
        Me.PictureBox1.Width = i.Width
        Me.PictureBox1.Height = i.Height
        ' Centres the box on x = 136; for example, an image 100 pixels wide gets Left 86.
        Me.PictureBox1.Left = 136 - System.Math.Floor(i.Width / 2)
        Me.PictureBox1.Image = i
        Me.PictureBox2.Text = templateTempPath & "\includes\bgmenu2.gif"
        i = System.Drawing.Image.FromFile(IO.Path.GetFullPath(Me.PictureBox2.Text))
        Me.PictureBox2.Width = i.Width
        Me.PictureBox2.Height = i.Height
        Me.PictureBox2.Left = 136 - System.Math.Floor(i.Width / 2)
        Me.PictureBox2.Image = i
        Me.PictureBox3.Text = templateTempPath & "\includes\bgsubmenu.gif"
        i = System.Drawing.Image.FromFile(IO.Path.GetFullPath(Me.PictureBox3.Text))
        Me.PictureBox3.Width = i.Width
        Me.PictureBox3.Height = i.Height
        Me.PictureBox3.Left = 136 - System.Math.Floor(i.Width / 2)
        Me.PictureBox3.Image = i
        Me.PictureBox4.Text = templateTempPath & "\includes\bgsubmenu2.gif"
        i = System.Drawing.Image.FromFile(IO.Path.GetFullPath(Me.PictureBox4.Text))
        Me.PictureBox4.Width = i.Width
        Me.PictureBox4.Height = i.Height
        Me.PictureBox4.Left = 136 - System.Math.Floor(i.Width / 2)
        Me.PictureBox4.Image = i


        ' Both lists are rebuilt for each template, in the order the items appear in index.htm.
        Me.ComboBox6.Items.Clear()
        Me.ComboBox7.Items.Clear()

        ' Scans the template's own index.htm. The temp template.htm was copied from it during this
        ' load, so colour positions match the ones substituted later.
        fs = New System.IO.StreamReader(templatePath & "\index.htm", System.Text.Encoding.Default)

        While True
            input_line = fs.ReadLine()
            If input_line Is Nothing Then
                Exit While
            End If
            'Handle colors
            pos = input_line.IndexOf("=""#")
            While pos <> -1
                ' Uses the same colour extraction as GenerateTemplatePreviewFiles. Duplicates are
                ' kept, so each occurrence has its own entry.
                color = input_line.Substring(pos + 2, Math.Min(7, input_line.Length - pos - 2))
                If isHtmlColor(color) Then Me.ComboBox6.Items.Add(color)
                pos = input_line.IndexOf("=""#", pos + 1)
            End While

            'Handle Images
            pos = input_line.IndexOf("includes/")
            While pos <> -1
                pos += 9
                pos2 = input_line.IndexOf("""", pos)
                If pos2 = -1 Then Exit While
                img = input_line.Substring(pos, pos2 - pos)
                img = img.Replace("%20", " ")
                If isValidImage(img) Then Me.ComboBox7.Items.Add(img)
                ' Searching resumes at the start of the name just taken, so the next "includes/"
                ' found lies after it.
                pos = input_line.IndexOf("includes/", pos)
            End While
        End While
        fs.Close()

        ' Selecting the first entry raises ComboBox6_SelectedIndexChanged, and the swatch is also
        ' set here directly.
        If Me.ComboBox6.Items.Count > 0 Then
            Me.ComboBox6.SelectedIndex = 0
            Me.Panel6.BackColor = System.Drawing.ColorTranslator.FromHtml(Me.ComboBox6.Text)
        End If
        ' Setting SelectedIndex raises ComboBox7_SelectedIndexChanged, which does nothing while
        ' ignore_events is set during loading. That is why the first image is loaded here
        ' explicitly.
        If Me.ComboBox7.Items.Count > 0 Then
            Me.ComboBox7.SelectedIndex = 0
            Me.PictureBox5.Text = templateTempPath & "\includes\" & Me.ComboBox7.Text
            Try
                i = System.Drawing.Image.FromFile(IO.Path.GetFullPath(Me.PictureBox5.Text))
            Catch ex As Exception
                Form1.ShowError("The image " & templateTempPath & "\includes\" & Me.ComboBox7.Text & " is missing or corrupted. Cannot load file.", "Image missing or corrupted")
                Exit Sub
            End Try
            Me.PictureBox5.Width = i.Width
            Me.PictureBox5.Height = i.Height
            Me.PictureBox5.Image = i
        Else
            ' The image of the previous template was disposed by ReleaseAllResources.
            Me.PictureBox5.Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Offers to save, then opens menu.cfg in Notepad and closes the editor. Yes saves first, No
    ''' skips saving and Cancel stops.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Result As System.Windows.Forms.DialogResult
        Result = MessageBox.Show("Would you like to save any changes made to the template """ & templateName & """ before changing the file? This will overwrite the existing """ & templateName & """", "Save Changes?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3, MessageBoxOptions.DefaultDesktopOnly)
        If Result = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        If Result = System.Windows.Forms.DialogResult.Yes Then SaveTemplate()
        ' Shell with Wait set to True blocks this thread until Notepad exits or 4000 ms pass,
        ' whichever comes first.
        Shell("notepad.exe """ & templatePath & "\menu.cfg""", AppWinStyle.MaximizedFocus, True, 4000)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Panels 1 to 5 act as colour swatches. Clicking one opens the colour dialog, and the chosen
    ''' colour is stored in the panel's BackColor, where preview and save read it.
    ''' </summary>
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        If Me.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Panel1.BackColor = Me.ColorDialog1.Color
        End If
    End Sub

    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        If Me.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Panel2.BackColor = Me.ColorDialog1.Color
        End If
    End Sub

    Private Sub Panel3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
        If Me.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Panel3.BackColor = Me.ColorDialog1.Color
        End If
    End Sub

    Private Sub Panel4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel4.MouseDown
        If Me.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Panel4.BackColor = Me.ColorDialog1.Color
        End If
    End Sub
    Private Sub Panel5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel5.MouseDown
        If Me.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Panel5.BackColor = Me.ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Shows the maximum width field only for the horizontal style, matching the allign handling in
    ''' LoadMenuSettings.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.Text = "horizontal" Then
            TextBox3.Visible = True
            Label4.Visible = True
        ElseIf ComboBox1.Text = "vertical" Then
            TextBox3.Visible = False
            Label4.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Lets the user replace the image in pb and writes it over the file named in pb.Text in the
    ''' temp folder, keeping that file's name and format. For example, picking photo.png for
    ''' bgmenu.gif converts the image and saves it as GIF under bgmenu.gif.
    ''' </summary>
    Private Sub SelectPossibleNewImage(ByRef pb As PictureBox)
        Dim extension As String
        Dim i As System.Drawing.Image
        extension = Form1.FileExtension(pb.Text).ToLower
        ' The current file's own type is offered as the first filter: GIF for gif files and JPEG
        ' for every other type.
        If extension = "gif" Then
            OpenFileDialog1.Filter = "Gif Images (*.gif)|*.gif|JPEG Images (*.jpg,*.jpeg)|*.jpg;*.jpeg|Bitmaps (*.bmp)|*.bmp|PNG Images (*.png)|*.png"
        Else
            OpenFileDialog1.Filter = "JPEG Images (*.jpg,*.jpeg)|*.jpg;*.jpeg|Gif Images (*.gif)|*.gif|Bitmaps (*.bmp)|*.bmp|PNG Images (*.png)|*.png"
        End If
        OpenFileDialog1.FilterIndex = 0
        ' Opens in the folder last picked from, which OpenFileDialog1_FileOk records.
        If Form1.last_image_path <> "" Then OpenFileDialog1.InitialDirectory = Form1.last_image_path

        Select Case Me.OpenFileDialog1.ShowDialog()
            Case System.Windows.Forms.DialogResult.OK
                ' The chosen name is checked against image_types and then test-loaded. Either
                ' failure leaves the current image and file untouched.
                If isValidImage(Me.OpenFileDialog1.FileName) = False Then
                    Form1.ShowError("Unknown file selected. Image has to be a JPG, GIF, BMP or PNG file.", "Wrong image type")
                    pb.Text = pb.Text
                    Exit Sub
                End If
                Try
                    i = System.Drawing.Image.FromFile(IO.Path.GetFullPath(Me.OpenFileDialog1.FileName))
                Catch ex As Exception
                    Form1.ShowError("Image corrupted. Cannot load file.", "Image corrupted")
                    pb.Text = pb.Text
                    Exit Sub
                End Try
                ' The old image is disposed before its file is deleted, because FromFile keeps its
                ' source open until disposal.
                pb.Image.Dispose()
                pb.Width = i.Width
                pb.Height = i.Height
                pb.Image = i
                ' Choosing the same file only changes the display. Otherwise the old file is
                ' deleted and replaced: re-encoded in the original's format when the extensions
                ' differ, or copied byte for byte when they match.
                If Me.OpenFileDialog1.FileName <> pb.Text Then
                    System.IO.File.Delete(pb.Text)
                    If extension <> Form1.FileExtension(Me.OpenFileDialog1.FileName).ToLower Then
                        MessageBox.Show("The selected image is not the same type of image as the original. The new image will be converted to the same type, but this may cause a loss in image quality. It is recommended that you rather use a graphic editor program to do image conversions.", "Image conversion", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                        If extension = "jpg" Or extension = "jpe" Or extension = "jpeg" Then
                            pb.Image.Save(IO.Path.GetFullPath(pb.Text), System.Drawing.Imaging.ImageFormat.Jpeg)
                        ElseIf extension = "gif" Then
                            pb.Image.Save(IO.Path.GetFullPath(pb.Text), System.Drawing.Imaging.ImageFormat.Gif)
                        ElseIf extension = "bmp" Then
                            pb.Image.Save(IO.Path.GetFullPath(pb.Text), System.Drawing.Imaging.ImageFormat.Bmp)
                        ElseIf extension = "png" Then
                            pb.Image.Save(IO.Path.GetFullPath(pb.Text), System.Drawing.Imaging.ImageFormat.Png)
                        End If
                    Else
                        System.IO.File.Copy(Me.OpenFileDialog1.FileName, pb.Text)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clicking one of the four menu images offers to replace it.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        SelectPossibleNewImage(Me.PictureBox1)
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        SelectPossibleNewImage(Me.PictureBox2)
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        SelectPossibleNewImage(Me.PictureBox3)
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        SelectPossibleNewImage(Me.PictureBox4)
    End Sub

    ''' <summary>
    ''' Save-as asks for a folder, makes it the current template folder and saves everything there.
    ''' A folder ending in \templates is refused so that the user picks a subfolder instead.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Me.FolderBrowserDialog1.SelectedPath = templatePath
        Application.DoEvents()
        If Me.FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If Me.FolderBrowserDialog1.SelectedPath.EndsWith("\templates") Then
                Form1.ShowError("It is strongly recommended that you create a new sub folder in the selected folder and then select that new sub folder.", "Invalid folder selected.")
                Exit Sub
            End If
            ' From here on, Save and Delete act on the new folder.
            templatePath = Me.FolderBrowserDialog1.SelectedPath
            templateName = Form1.TopOfPath(templatePath)
            MenuItem2.Text = "Save """ & templateName & """" 'Save [template]
            MenuItem4.Text = "Delete """ & templateName & """"
            SaveTemplate()
        End If
    End Sub

    ''' <summary>
    ''' Writes the editor state to templatePath. menu.cfg is written in the format LoadMenuSettings
    ''' reads, the listed include files are copied, and index.htm is rebuilt from template.htm with
    ''' the ComboBox6 colours. Unlike the preview, it adds no scripts or placeholder text, so only
    ''' colour changes reach the saved page.
    ''' </summary>
    Private Sub SaveTemplate()
        Dim html_color As String
        Dim sindex As Integer
        Dim template_file() As String

        Dim sw As New System.IO.StreamWriter(templatePath & "\menu.cfg", False, System.Text.Encoding.Default)
        sw.WriteLine("allign=" & Me.ComboBox1.Text)
        ' horizontalMenuMaxWidth is written only for horizontal menus. When the key is absent,
        ' LoadMenuSettings leaves TextBox3 unchanged.
        If Me.ComboBox1.Text = "horizontal" Then
            sw.WriteLine("horizontalMenuMaxWidth=" & Me.TextBox3.Text)
        End If
        sw.WriteLine("x=" & Me.TextBox1.Text)
        sw.WriteLine("y=" & Me.TextBox2.Text)
        sw.WriteLine("fontsize=" & Me.NumericUpDown1.Value)
        sw.WriteLine("font=" & Me.TextBox4.Text)
        sw.WriteLine("subfontsize=" & Me.NumericUpDown2.Value)
        sw.WriteLine("subfont=" & Me.TextBox5.Text)
        sw.WriteLine("padding=" & Me.NumericUpDown3.Value)
        sw.WriteLine("subpadding=" & Me.NumericUpDown4.Value)
        sw.WriteLine("text_style=" & Me.ComboBox2.Text.ToLower)
        sw.WriteLine("active_text_style=" & Me.ComboBox3.Text.ToLower)
        sw.WriteLine("subtext_style=" & Me.ComboBox4.Text.ToLower)
        sw.WriteLine("subactive_text_style=" & Me.ComboBox5.Text.ToLower)
        sw.WriteLine("text_color=" & System.Drawing.ColorTranslator.ToHtml(Me.Panel1.BackColor))
        sw.WriteLine("active_text_color=" & System.Drawing.ColorTranslator.ToHtml(Me.Panel2.BackColor))
        sw.WriteLine("subtext_color=" & System.Drawing.ColorTranslator.ToHtml(Me.Panel3.BackColor))
        sw.WriteLine("subactive_text_color=" & System.Drawing.ColorTranslator.ToHtml(Me.Panel4.BackColor))
        sw.WriteLine("subborder_color=" & System.Drawing.ColorTranslator.ToHtml(Me.Panel5.BackColor))
        sw.Close()
        ' Makes sure includes exists, which matters when saving into a new folder through save-as.
        System.IO.Directory.CreateDirectory(templatePath & "\includes")
        Dim I As Integer
        ' A file that cannot be copied is reported and skipped, and the rest are still copied.
        For I = 0 To Me.template_filelist.Length - 1
            Try
                System.IO.File.Copy(templateTempPath & "\includes\" & template_filelist(I), templatePath & "\includes\" & template_filelist(I), True)
            Catch ex As Exception
                Form1.ShowError("Access denied to file " & templatePath & "\includes\" & template_filelist(I), "Access denied to file")
            End Try
        Next
        Dim sr As New System.IO.StreamReader(templateTempPath & "\template.htm", System.Text.Encoding.Default)
        ReDim template_file(-1)
        sindex = -1
        Dim template_file_index As Integer = -1
        Dim pos As Integer
        ' Lines are collected into an array grown by one slot each pass. The final Nothing slot is
        ' removed by shrinking the array by one, so an empty file leaves an array of length 0.
        While True
            template_file_index += 1
            ReDim Preserve template_file(template_file_index)
            template_file(template_file_index) = sr.ReadLine
            If template_file(template_file_index) Is Nothing Then
                ReDim Preserve template_file(template_file_index - 1)
                Exit While
            End If
            ' Uses the same positional colour substitution as the preview: the nth valid colour
            ' takes ComboBox6.Items(n-1).
            pos = template_file(template_file_index).IndexOf("=""#")
            While pos <> -1
                pos += 2
                html_color = template_file(template_file_index).Substring(pos, Math.Min(7, template_file(template_file_index).Length - pos))
                If isHtmlColor(html_color) Then
                    sindex += 1
                    template_file(template_file_index) = template_file(template_file_index).Substring(0, pos) & ComboBox6.Items(sindex) & template_file(template_file_index).Substring(pos + 7)
                End If
                pos = template_file(template_file_index).IndexOf("=""#", pos + 1)
            End While
        End While
        sr.Close()
        sw = New System.IO.StreamWriter(templatePath & "\index.htm", False, System.Text.Encoding.Default)
        Dim j As Integer
        For j = 0 To template_file.Length - 1
            sw.WriteLine(template_file(j))
        Next
        sw.Close()


        MessageBox.Show("Your template was successfully saved as """ & templateName & ".""", "Template saved", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)

    End Sub

    ''' <summary>
    ''' Saves over the current folder after confirmation, with Cancel as the default button.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

        If MessageBox.Show("Overwrite the existing template """ & templateName & """?", "Overwrite?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, MessageBoxOptions.DefaultDesktopOnly) = System.Windows.Forms.DialogResult.OK Then
            SaveTemplate()
        End If
    End Sub

    ''' <summary>
    ''' After a Yes, deletes the whole template folder recursively. On failure part of it may
    ''' already be gone, and the editor closes in both cases.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        If MessageBox.Show("Are you sure you want to delete " & templateName & "?", "Delete " & templateName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = System.Windows.Forms.DialogResult.Yes Then
            Try
                System.IO.Directory.Delete(templatePath, True)
            Catch ex As Exception
                Form1.ShowError("A problem occurred while trying to delete " & templatePath & _
                    ".This is most probably caused, because another program is accessing files in the same folder. " & _
                    "Not all files and folder were necessarily deleted.", "Deletion error")
                Me.Close()
                Exit Sub
            End Try
            MessageBox.Show("Your template was deleted", "Template deleted", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes with the same Yes/No/Cancel save prompt as the Notepad buttons.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim Result As System.Windows.Forms.DialogResult
        Result = MessageBox.Show("Would you like to save any changes made to the template """ & templateName & """ before closing?", "Save Changes?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3, MessageBoxOptions.DefaultDesktopOnly)
        If Result = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        If Result = System.Windows.Forms.DialogResult.Yes Then SaveTemplate()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does the same as Button2 but opens index.htm in Notepad.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Result As System.Windows.Forms.DialogResult
        Result = MessageBox.Show("Would you like to save any changes made to the template """ & templateName & """ before changing the file? This will overwrite the existing """ & templateName & """", "Save Changes?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3, MessageBoxOptions.DefaultDesktopOnly)
        If Result = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        If Result = System.Windows.Forms.DialogResult.Yes Then SaveTemplate()
        Shell("notepad.exe """ & templatePath & "\index.htm""", AppWinStyle.MaximizedFocus, True, 4000)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the swatch in step with the colour chosen in the list.
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        Me.Panel6.BackColor = System.Drawing.ColorTranslator.FromHtml(Me.ComboBox6.Text)
    End Sub

    ''' <summary>
    ''' Editing a page colour replaces the selected ComboBox6 entry with the new HTML colour.
    ''' Preview and save then substitute it at that colour's position in the page.
    ''' </summary>
    Private Sub Panel6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel6.MouseDown
        If Me.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Panel6.BackColor = Me.ColorDialog1.Color
            Me.ComboBox6.Items(Me.ComboBox6.SelectedIndex) = System.Drawing.ColorTranslator.ToHtml(Me.ColorDialog1.Color)
        End If
    End Sub

    ''' <summary>
    ''' Shows the chosen include image. ignore_events blocks this during loading and prevents
    ''' re-entry while the picture changes. If loading fails, the flag is restored and the old image
    ''' stays.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        If ignore_events Then Exit Sub
        ignore_events = True

        Me.PictureBox5.Text = templateTempPath & "\includes\" & Me.ComboBox7.Text

        Dim I As System.Drawing.Image
        Try
            I = System.Drawing.Image.FromFile(IO.Path.GetFullPath(Me.PictureBox5.Text))
        Catch ex As Exception
            Form1.ShowError("The image " & templateTempPath & "\includes\" & Me.ComboBox7.Text & " is missing or corrupted. Cannot load file.", "Image missing or corrupted")
            ignore_events = False
            Exit Sub
        End Try
        Me.PictureBox5.Width = I.Width
        Me.PictureBox5.Height = I.Height
        ' The old image is disposed only after the new one has loaded, so a failure never leaves
        ' the box empty.
        Me.PictureBox5.Image.Dispose()
        Me.PictureBox5.Image = I
        ignore_events = False
    End Sub

    ''' <summary>
    ''' The flag blocks ComboBox7's handler and repeated clicks while the dialog runs.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        If ignore_events Then Exit Sub
        ignore_events = True
        SelectPossibleNewImage(Me.PictureBox5)
        ignore_events = False

    End Sub
    ''' <summary>
    ''' Records the folder of the accepted file, taken through Form1.PathOfTop, as the starting
    ''' folder for the next image dialog.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Form1.last_image_path = Form1.PathOfTop(Me.OpenFileDialog1.FileName)
    End Sub
End Class
