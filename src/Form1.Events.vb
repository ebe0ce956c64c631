' Event handlers of the main form, plus small file helpers. The Generate button runs one whole
' build. It prepares the input and output folders, loads code snippets, patches browser.js, and
' connects to FTP only in live mode. It then starts Word, builds the menu and pages, adds the
' template includes, and optionally builds the sitemap and search data. Test mode writes into a
' fixed folder under the system TEMP path and previews it in an in-app Browser window, while live
' mode uploads over FTP and opens the site URL. Other handlers keep the two template boxes in
' step, set up web stats on the server, clear cached data, and show right-click help. The settings
' helpers read and write one key=value pair per line.
Imports System.IO
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " private functions "

    ''' <summary>
    ''' Order matters: the output folder, snippets and browser.js must be ready before any page is
    ''' generated, and both Word and FTP must exist before DoDir runs. Early exits after Word starts
    ''' go through StopRun so Word is quit.
    ''' </summary>
    Private Sub butGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGo.Click
        Label1.ForeColor = Color.Black
        LabelWrite("Initialising...")
        ' Read once here; every later branch tests this copy, so changing the radio button mid-run
        ' has no effect.
        test_mode = rbTest.Checked

        'Derermine input folder and pagename
        Me.inputPath = PathOfTop(tbHome.Text)
        ' A forward-slash copy of the input folder is kept next to the Windows form of the path.
        inputPath_f = BackToForwardSlash(inputPath)
        Dim strFirstPage As String = TopOfPath(tbHome.Text)

        'Remove temporary web folder from TEMP
        If IO.Directory.Exists(IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix") Then
            ' Read-only attributes are cleared first because a recursive Directory.Delete throws
            ' on read-only files. A failed delete is only logged, and the run carries on with
            ' whatever is left.
            Call MakeDirNotReadOnly(IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix")
            Try
                IO.Directory.Delete(IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix", True)
            Catch ex As Exception
                WriteLog("Error in attempt to delete: " & IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix")
            End Try
        End If

        'Create output folder if need be
        If test_mode Then
            ' In test mode the output folder is the same TEMP folder that was just deleted, so
            ' each preview starts empty. Live mode does not set outputPath here.
            outputPath = IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix"
            outputPath_f = BackToForwardSlash(outputPath)
            IO.Directory.CreateDirectory(outputPath)
        End If

        'Get select boxes options
        If Not PreRun() Then Exit Sub

        'Init code snippets file
        csnippets.Init(vbCrLf)
        ' Init must come before loadCode. Snippets are read from a Code_Snippets entry inside the
        ' home page's folder.
        csnippets.loadCode(inputPath & "\Code_Snippets")

        'Update browser.js file to include correct dir
        MenuConfigBox.LoadFile(programPath & "\includes\browser.js", RichTextBoxStreamType.PlainText)
        ' Only the second line (index 1) of browser.js is replaced, so that file must have at
        ' least two lines or this throws. With a URL text U, the line becomes var buildDir =
        ' "U/includes/";
        Dim lines() As String = MenuConfigBox.Lines
        If test_mode Then
            lines(1) = "var buildDir = ""file:///" & outputPath_f & "/includes/"";"
        Else
            lines(1) = "var buildDir = """ & tbURL.Text & "/includes/"";"
        End If
        ' The patched file is saved into the program's includes folder before that folder is
        ' copied or uploaded below, so the copy carries the new buildDir line.
        MenuConfigBox.Lines = lines
        MenuConfigBox.SaveFile(programPath & "\includes\browser.js", RichTextBoxStreamType.PlainText)

        'Connect To FTP
        If Not test_mode Then
            LabelWrite("Connection to server...")
            ' Word has not been started yet, so a failed connection can return without StopRun.
            If Not FTPConnect() Then
                Label1.ForeColor = Color.Red
                LabelWrite("Can't connect to server... Are you sure your internet connection is open?")
                Exit Sub
            Else
                ' Example: "\site\www\" becomes "/site/www/", then "site/www", then
                ' {"site","www"}. The loop starts at the server root and steps into each part in
                ' turn.
                Dim ftpSplitDir() As String = tbFTPDir.Text.Replace("\", "/").TrimStart("/").TrimEnd("/").Split("/")
                Call ftp.ChangeWorkDir("/")
                Dim element As String
                For Each element In ftpSplitDir
                    Call ftp.ChangeWorkDir(element)
                Next
            End If
        End If

        'Start MS Word
        buf_WordApp = New Word.ApplicationClass

        'Make Search engine
        If (cbSearchEngine.Checked And Not test_mode) Then
            ' Previous search data is loaded only for live runs. It comes from the program's
            ' search folder and is checked against the input folder and the site URL.
            LabelWrite("Loading previous search engine data...")
            Call SearchEngine.Init(programPath & "\search")
            LabelWrite("Validating current search engine data...")
            Call SearchEngine.ValidateAllFiles(inputPath, tbURL.Text)
        End If

        'Generate menu
        LabelWrite("Generating menu...")
        ' The menu is built before the pages, which are generated next.
        Call DoMenu()

        'Generate main website
        LabelWrite("Generating main website files...")
        ' DoDir("") starts at the top of the input folder. A False result ends the run through
        ' StopRun, so Word is closed.
        If Not DoDir("") Then StopRun() : Exit Sub

        'Upload template
        LabelWrite("Uploading template files...")
        If test_mode Then
            ' The program's own includes are copied first, then the template's includes are copied
            ' into the same folder on top of them.
            Call CopyDirs(programPath & "\includes", outputPath & "\includes")
            Call CopyDirs(templatePath & "\includes", outputPath & "\includes")
            Dim fileExt As String = FileExtension(strFirstPage).ToLower
            ' In test mode .doc and .php pages are written as .htm, so index.htm becomes a copy of
            ' the home page. For example, "About.doc" is copied from About.htm. A home page named
            ' index already is index.htm.
            If fileExt = "doc" Or fileExt = "php" Then fileExt = "htm"
            ' The last argument True lets a repeated test run replace the index copy left by the
            ' previous run.
            If TruncateFileExtension(strFirstPage) <> "index" Then File.Copy(outputPath & "\" & TruncateFileExtension(strFirstPage) & "." & fileExt, outputPath & "\index." & fileExt, True)
        Else
            ' The includes folder is made inside the current FTP folder, which is the site folder.
            ' ChangeToUpDir afterwards returns there so later uploads land in the right place.
            Call ftp.MakeDir("includes")
            Call ftp.ChangeWorkDir("includes")
            ' And, not AndAlso, so the template upload is still attempted when the program's own
            ' upload fails.
            If Not (FTPUploadDir(programPath & "\includes") And FTPUploadDir(templatePath & "\includes")) Then
                Label1.ForeColor = Color.Red
                LabelWrite("Can't upload files... Are you sure your internet connection is open?")
                StopRun()
                Exit Sub
            End If
            Call ftp.ChangeToUpDir()
        End If

        'Create sitemap
        If cbSitemap.Checked Then
            ' A failed sitemap ends the run through StopRun, like a failed DoDir.
            If Not DoSitemap() Then StopRun() : Exit Sub
        End If

        'Create Search Engine
        If cbSearchEngine.Checked Then
            ' This is a folder under TEMP\cyrenix. In test mode that is also the output
            ' folder, so the search page ends up inside the preview site.
            IO.Directory.CreateDirectory(IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix\search")
            ' In test mode SearchEngine was never initialised, so only the static search page is
            ' copied and no index data is written.
            If test_mode Then
                IO.File.Copy(programPath & "\search\index.htm", IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix\search\index.htm", True)
            Else
                ' Keywords and priorities are sorted before WriteToDisk writes the data.dat and
                ' index.dat files.
                SearchEngine.SortKeywords()
                SearchEngine.SortPriorities()
                SearchEngine.WriteToDisk(IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix\search")
                ' Both files are copied back to the program's search folder, where the Init call
                ' near the start of the next live run loads them as previous data.
                IO.File.Copy(IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix\search\data.dat", programPath & "\search\data.dat", True)
                IO.File.Copy(IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix\search\index.dat", programPath & "\search\index.dat", True)
                Call ftp.MakeDir("search")
                Call ftp.ChangeWorkDir("search")
                ' The whole temporary search folder is uploaded into the remote search folder made
                ' just above.
                If Not FTPUploadDir(IO.Path.GetTempPath.TrimEnd("\") & "\cyrenix\search") Then
                    Label1.ForeColor = Color.Red
                    LabelWrite("Can't upload files... Are you sure your internet connection is open?")
                    StopRun()
                    Exit Sub
                End If
                ' The PHP search page goes through DoPHPFile instead of a plain upload, with its
                ' remote path given relative to the site folder.
                Call DoPHPFile(programPath & "\search\index.php", "\search\index.php")
                ' Returns to the site folder, matching the includes step.
                Call ftp.ChangeToUpDir()
            End If
        End If

        'Upload Updator DB
        If Not test_mode Then updateRecords.SaveFile()

        'Disconnect ftp
        ftp.Disconnect()

        'Delete config.js file
        File.Delete(programPath & "/includes/config.js")

        'Close MS Word
        buf_WordApp.Application.Quit(buf_missing, buf_missing, buf_missing)

        'All done
        Label1.ForeColor = Color.Green
        ' Reached only when no step above exited early. Word and FTP are already closed by this
        ' point.
        LabelWrite("All done")

        'Show the test
        If test_mode = True Then
            ' The same .doc/.php to .htm mapping as in the upload step, so this names the index
            ' copy made there.
            Dim fileExt As String = FileExtension(strFirstPage).ToLower
            If fileExt = "doc" Or fileExt = "php" Then fileExt = "htm"

            ' A single Browser window is reused. browseAlive records that it was created, and a
            ' hidden one is shown maximised again instead of being replaced.
            If browseAlive Then
                If browse.Visible Then
                    browse.Activate()
                Else
                    browse.showMaxed()
                End If
            Else
                ' First preview: the window is created and flagged so later runs reuse it.
                browse = New Browser()
                browse.showMaxed()
                browseAlive = True
            End If

            browse.loadWebsite(outputPath & "\index." & fileExt)
        Else
            'Open web browser
            Shell("CMD /C START """" """ & tbURL.Text.Replace("""", "") & """", AppWinStyle.MaximizedFocus, False, 5000)
        End If

        ' Only live runs write search data and update records, so only then is there a cache for
        ' this button to delete.
        If Not test_mode Then butDeleteCache.Enabled = True

    End Sub

    ''' <summary>
    ''' Ends a run that stops early: the FTP connection is closed and Word is quit.
    ''' </summary>
    Private Sub StopRun()
        ' Unlike the normal end of a run, the label colour is left as is and config.js is not
        ' deleted.
        ftp.Disconnect()
        buf_WordApp.Application.Quit(buf_missing, buf_missing, buf_missing)
    End Sub

    ''' <summary>
    ''' template_change holds a template index set elsewhere, and -1 means nothing is pending. The
    ''' index is applied on the next paint and then reset to -1, so it is applied once.
    ''' </summary>
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If template_change <> -1 Then
            Me.templatePath = templateList(template_change).TrimEnd("\").TrimEnd("/")
            ' While this flag is set, both SelectedIndexChanged handlers return at once, so
            ' setting the two boxes here does not call TemplateChange. DoEvents processes the
            ' queued messages before the flag is cleared.
            ignore_template_index_change_eventes = True
            cbTemplates.SelectedIndex = template_change
            cbTemplates2.SelectedIndex = template_change
            Application.DoEvents()
            ignore_template_index_change_eventes = False
            template_change = -1
        End If
    End Sub
    ''' <summary>
    ''' The two template boxes mirror each other. Setting the other box raises its own handler,
    ''' which writes back the same index. A ComboBox raises no event when its index does not change,
    ''' so the chain stops there.
    ''' </summary>
    Private Sub cbTemplates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTemplates.SelectedIndexChanged
        If ignore_template_index_change_eventes Then Exit Sub
        Me.templatePath = templateList(cbTemplates.SelectedIndex).TrimEnd("\").TrimEnd("/")
        cbTemplates2.SelectedIndex = cbTemplates.SelectedIndex
        TemplateChange()
    End Sub
    Private Sub cbTemplates2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTemplates2.SelectedIndexChanged
        If ignore_template_index_change_eventes Then Exit Sub
        Me.templatePath = templateList(cbTemplates2.SelectedIndex).TrimEnd("\").TrimEnd("/")
        cbTemplates.SelectedIndex = cbTemplates2.SelectedIndex
        TemplateChange()
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The link text is passed to the shell's start command, which opens it with the default
        ' handler.
        Shell("CMD /C START " & LinkLabel1.Text, AppWinStyle.MaximizedFocus, False, 5000)
    End Sub
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Shell("CMD /C START " & LinkLabel2.Text, AppWinStyle.MaximizedFocus, False, 5000)
    End Sub
    ''' <summary>
    ''' Uploads the bundled web stats package into a webstats folder under the site's FTP folder,
    ''' then makes its data files writable.
    ''' </summary>
    Private Sub butSetupWebStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSetupWebStats.Click
        Label1.ForeColor = Color.Black
        ' Empty fields and the literal "<not specified>" placeholder both count as missing
        ' settings.
        If tbFTPHost.Text = "" Or tbFTPUser.Text = "" Or tbFTPHost.Text = "<not specified>" Or tbFTPUser.Text = "<not specified>" Then
            MessageBox.Show("Please specify your web server settings by clicking on the 'settings' tab. In order not to complete it again, please register and add a free package.", "No web server configured.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            LabelWrite("")
            Exit Sub
        End If

        TabControl1.SelectedTab = TabControl1.TabPages(0)

        LabelWrite("Extracting web stats source code")
        IO.Directory.CreateDirectory(programPath & "\webstats")
        ' -o overwrites earlier extracted files and -d sets the target folder. Shell waits for
        ' unzip but returns after 5000 ms even if it is still running.
        Shell("""" & programPath & "\unzip.exe"" -o """ & programPath & "\webstats.zip"" -d """ & programPath & "\webstats""", AppWinStyle.Hide, True, 5000)

        LabelWrite("Connection to server...")
        If Not FTPConnect() Then
            MessageBox.Show("Can't connect to server... Are you sure your internet connection is open?", "Can't connect to server", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            LabelWrite("Process aborted")
            Exit Sub
        End If

        LabelWrite("Uploading web stats source code...")
        ' inputPath now points at the program folder. It stays that way until the next Generate
        ' run resets it at the top of butGo_Click.
        inputPath = programPath
        pgBar.Minimum = 0
        ' The bar's maximum is the number of files in the extracted folder, and it advances one
        ' step at a time.
        pgBar.Maximum = CountFilesInDir(programPath & "\webstats")
        pgBar.Step = 1
        pgBar.Visible = True
        pgBar.Show()
        pgBar.Value = 0
        pgBar.Refresh()

        ' The FTP folder is taken from the server root, as Generate Website does.
        Call ftp.ChangeWorkDir("/" & BackToForwardSlash(tbFTPDir.Text).Trim("/"c))
        ' The FTP folder text is trimmed of slashes and rooted. For example, "/site/www/" becomes
        ' "/site/www".
        Call ftp.MakeDir("webstats")
        Call ftp.ChangeWorkDir("webstats")
        ' Update records are loaded for the selected template before the upload that follows.
        updateRecords.LoadFile(cbTemplates.Text, programPath & "\updateRecords.dat")
        Call FTPUploadDirRec(programPath & "\webstats", pgBar)

        LabelWrite("Updating file write access on server")
        ' The permission changes happen inside the uploaded var folder, on the access, last and
        ' lock files and on the counter files.
        Call ftp.ChangeWorkDir("var")
        Call ftp.ChMod("access.php", "666")
        Call ftp.ChMod("last.php", "666")
        Call ftp.ChMod(".htalock", "666")
        Dim counterNr As Integer = 0
        ' 0 To 15 covers 16 files, counter0.inc through counter15.inc.
        For counterNr = 0 To 15
            Call ftp.ChMod("counter" & counterNr & ".inc", "666")
        Next

        Call ftp.Disconnect()
        Label1.ForeColor = Color.Green
        LabelWrite("Webstats succesfully setup on server")
    End Sub

    ''' <summary>
    ''' Clears the update records both on disk and in memory, plus both search files. The next live
    ''' run therefore starts the search engine with no previous data.
    ''' </summary>
    Private Sub DeleteCache()
        If IO.File.Exists(programPath & "\updateRecords.dat") Then IO.File.Delete(programPath & "\updateRecords.dat")
        updateRecords.FlushAllDataFromMemory()
        If IO.File.Exists(programPath & "\search\data.dat") Then IO.File.Delete(programPath & "\search\data.dat")
        If IO.File.Exists(programPath & "\search\index.dat") Then IO.File.Delete(programPath & "\search\index.dat")
    End Sub
    Private Sub butDeleteCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteCache.Click
        DeleteCache()
        MessageBox.Show("All tempory files are now deleted. This might cause your next web generation to be slower, but after that it will be normal again.", "Cache deleted", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        butDeleteCache.Enabled = False
    End Sub
    ''' <summary>
    ''' Any toggle of HTML-only clears the cache. Turning it on also unticks search and web stats;
    ''' their handlers react only when ticked, so this does not loop back.
    ''' </summary>
    Private Sub cbHTMLOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHTMLOnly.CheckedChanged
        If cbHTMLOnly.Checked Then
            cbSearchEngine.Checked = False
            cbWebstats.Checked = False
        End If

        DeleteCache()
        butDeleteCache.Enabled = False
    End Sub
    Private Sub cbSearchEngine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSearchEngine.CheckedChanged
        ' This is the reverse of the HTML-only rule, so search and HTML-only are never both
        ' ticked.
        If cbSearchEngine.Checked Then cbHTMLOnly.Checked = False
    End Sub
    Private Sub cbWebstats_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbWebstats.CheckedChanged
        If cbWebstats.Checked Then cbHTMLOnly.Checked = False
    End Sub

    ''' <summary>
    ''' Help appears only on a right click; other buttons do nothing here, so normal left clicks
    ''' keep working.
    ''' </summary>
    Public Sub HelpMessage(ByVal [but] As MouseButtons, ByVal msg As String)
        If but = Windows.Forms.MouseButtons.Right Then help.Messagebox(msg)
    End Sub
    ''' <summary>
    ''' Each control's right-click handler passes a topic name. Labels, text boxes and group boxes
    ''' that belong together share one topic.
    ''' </summary>
    Private Sub ButtonSelectHomePage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonSelectHomePage.MouseDown
        HelpMessage(e.Button, "Select Home Page")
    End Sub
    Private Sub tbHome_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbHome.MouseDown
        HelpMessage(e.Button, "Select Home Page")
    End Sub
    Private Sub gbCompileMode_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbCompileMode.MouseDown
        HelpMessage(e.Button, "Website Compiling Mode")
    End Sub
    Private Sub rbTest_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rbTest.MouseDown
        HelpMessage(e.Button, "Test Mode")
    End Sub
    Private Sub rbLive_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rbLive.MouseDown
        HelpMessage(e.Button, "Live Mode")
    End Sub
    Private Sub TabHelp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabHelp.MouseDown
        HelpMessage(e.Button, "Help on Right Mouse Button")
    End Sub
    Private Sub lHelp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lHelp.MouseDown
        HelpMessage(e.Button, "Help on Right Mouse Button")
    End Sub
    Private Sub pRightMouseButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pRightMouseButton.MouseDown
        HelpMessage(e.Button, "Help on Right Mouse Button")
    End Sub
    Private Sub gbSelectTemple_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbSelectTemple.MouseDown
        HelpMessage(e.Button, "Templates")
    End Sub
    Private Sub gbSelectTemple2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbSelectTemple2.MouseDown
        HelpMessage(e.Button, "Templates")
    End Sub
    Private Sub cbTemplates_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbTemplates.MouseDown
        HelpMessage(e.Button, "Templates")
    End Sub
    Private Sub cbTemplates2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbTemplates2.MouseDown
        HelpMessage(e.Button, "Templates")
    End Sub
    Private Sub butGo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles butGo.MouseDown
        HelpMessage(e.Button, "Generate Website")
    End Sub
    Private Sub gbCompanyDetails_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbCompanyDetails.MouseDown
        HelpMessage(e.Button, "Company details")
    End Sub
    Private Sub lCName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lCName.MouseDown
        HelpMessage(e.Button, "Company details")
    End Sub
    Private Sub lCSlogan_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lCSlogan.MouseDown
        HelpMessage(e.Button, "Company details")
    End Sub
    Private Sub tbCName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbCName.MouseDown
        HelpMessage(e.Button, "Company details")
    End Sub
    Private Sub tbCSlogan_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbCSlogan.MouseDown
        HelpMessage(e.Button, "Company details")
    End Sub
    Private Sub gbWebsiteReferencing_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbWebsiteReferencing.MouseDown
        HelpMessage(e.Button, "Website referencing")
    End Sub
    Private Sub lURL_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lURL.MouseDown
        HelpMessage(e.Button, "Website URL")
    End Sub
    Private Sub tbURL_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbURL.MouseDown
        HelpMessage(e.Button, "Website URL")
    End Sub
    Private Sub lPathFromRoot_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lPathFromRoot.MouseDown
        HelpMessage(e.Button, "Path from root")
    End Sub
    Private Sub tbPathFromRoot_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbPathFromRoot.MouseDown
        HelpMessage(e.Button, "Path from root")
    End Sub
    Private Sub gbFTPDetails_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbFTPDetails.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub lFTPDir_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lFTPDir.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub tbFTPDir_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbFTPDir.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub lFTPHost_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lFTPHost.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub tbFTPHost_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbFTPHost.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub lFTPUser_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lFTPUser.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub tbFTPUser_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbFTPUser.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub lFTPPassword_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lFTPPassword.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub tbFTPPassword_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbFTPPassword.MouseDown
        HelpMessage(e.Button, "FTP variables")
    End Sub
    Private Sub cbSearchEngine_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbSearchEngine.MouseDown
        HelpMessage(e.Button, "Generate web search engine")
    End Sub
    Private Sub gbVisitorExperience_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbVisitorExperience.MouseDown
        HelpMessage(e.Button, "Generate web search engine")
    End Sub
    Private Sub cbHTMLOnly_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbHTMLOnly.MouseDown
        HelpMessage(e.Button, "Generate only HTML")
    End Sub
    Private Sub gbServerCompatibility_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbServerCompatibility.MouseDown
        HelpMessage(e.Button, "Generate only HTML")
    End Sub
    Private Sub cbSitemap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbSitemap.MouseDown
        HelpMessage(e.Button, "Generate site map")
    End Sub
    Private Sub gbSEO_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbSEO.MouseDown
        HelpMessage(e.Button, "Generate site map")
    End Sub
    Private Sub cbWebstats_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbWebstats.MouseDown
        HelpMessage(e.Button, "Generate web stats")
    End Sub
    Private Sub butSetupWebStats_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles butSetupWebStats.MouseDown
        HelpMessage(e.Button, "Setup web stats")
    End Sub
    Private Sub gbMarketingFeedback_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbMarketingFeedback.MouseDown
        HelpMessage(e.Button, "Generate web stats")
    End Sub
    Private Sub butDeleteCache_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles butDeleteCache.MouseDown
        HelpMessage(e.Button, "Delete Cache")
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim editor As New TemplateEditor
        editor.Show()
    End Sub
    ''' <summary>
    ''' One TemplateEditor is reused, as with the Browser window. DoEvents lets it finish showing
    ''' before templateChange loads the selected template.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If tEditAlive Then
            If tEdit.Visible Then
                tEdit.Activate()
            Else
                tEdit.ShowAndResize(cbTemplates.SelectedIndex)
            End If
        Else
            tEdit = New TemplateEditor()
            tEdit.ShowAndResize(cbTemplates.SelectedIndex)
            tEditAlive = True
        End If

        Application.DoEvents()
        tEdit.templateChange(cbTemplates.SelectedIndex, programPath)
    End Sub

#Region "General functions"
    ''' <summary>
    ''' Returns an array the length of var, with each value at its key's position. A missing file
    ''' gives an empty array, and keys not found stay Nothing. Example: var {"a","b"} with lines
    ''' "b=2" and "a=x=1" gives {"x=1","2"}.
    ''' </summary>
    Public Shared Function LoadSettingsFromFile(ByVal file As String, ByVal var() As String) As String()
        Dim settingsInFile(-1) As String

        If IO.File.Exists(file) Then
            ' Sized only when the file exists, so callers must check the length before indexing.
            ReDim settingsInFile(var.Length - 1)

            Dim sr As StreamReader
            sr = New StreamReader(file, System.Text.Encoding.Default)

            Dim temp As String
            Dim loop1 As Integer

            'Load settings
            Do
                temp = sr.ReadLine
                ' ReadLine returns Nothing at end of file, and VB treats Nothing = "" as True. So
                ' reading stops at the end of the file or at the first blank line, whichever comes
                ' first.
                If temp = "" Then Exit Do

                For loop1 = 0 To var.Length - 1
                    ' The "=" is added so key "a" does not match a line "ab=1". A key found again
                    ' later overwrites the earlier value.
                    If temp.IndexOf(var(loop1) & "=") = 0 Then settingsInFile(loop1) = temp.Substring(var(loop1).Length + 1)
                Next
            Loop

            sr.Close()
        End If

        Return settingsInFile
    End Function
    ''' <summary>
    ''' Overwrites the whole file with one key=value line per pair, in array order. If the arrays
    ''' differ in length, the error is logged and the file is left untouched.
    ''' </summary>
    Public Shared Sub WriteSettingsToFile(ByVal file As String, ByVal var() As String, ByVal value() As String)
        If Not var.Length = value.Length Then WriteLog("Error in WriteSettingsToFile: Arrays must have same length") : Exit Sub

        Dim sr As StreamWriter
        sr = New StreamWriter(file, False, System.Text.Encoding.Default)

        Dim loop1 As Integer

        'Save settings
        For loop1 = 0 To var.Length - 1
            sr.WriteLine(var(loop1) & "=" & value(loop1))
        Next
        sr.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Each zip in the volumes folder is extracted once. An empty file with the same path minus its
    ''' extension marks it as installed. For example, volumes\abc.zip is extracted into the program
    ''' folder's abc folder, and the marker is volumes\abc.
    ''' </summary>
    Private Sub InstallVolumesIfNotYetInstalled()
        Dim loop1 As Integer
        Dim vols As Array = Directory.GetFiles(programPath & "\volumes")
        Dim file_and_ext As String

        For loop1 = 0 To vols.Length - 1
            If FileExtension(vols(loop1)) = "zip" And Not File.Exists(TruncateFileExtension(vols(loop1))) Then
                file_and_ext = TopOfPath(vols(loop1))
                file_and_ext = TruncateFileExtension(file_and_ext)
                Shell("""" & programPath & "\unzip.exe"" -o """ & vols(loop1) & """ -d """ & programPath & "\" & file_and_ext & """", AppWinStyle.Hide, True, 5000)

                ' This empty file is the marker tested above, so later startups skip this zip.
                Dim sr As New StreamWriter(TruncateFileExtension(vols(loop1)), False, System.Text.Encoding.Default)
                sr.Close()
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' The first three members have the same names and values as MenuDirFileListIDType.
    ''' </summary>
    Private Enum DirListIDType As Integer
        MenuDirAndFile = 0
        MenuDir = 1
        MenuFile = 2
        LinkDir = 3
        LinkFile = 4
    End Enum

    Private Enum MenuDirFileListIDType As Integer
        MenuDirAndFile = 0
        MenuDir = 1
        MenuFile = 2
    End Enum

    Private Enum MenuKindType As Integer
        RootVer = 0
        VerNorm = 1
        RootHorBot = 2
        RootHorTop = 3
        VerTop = 4
    End Enum

End Class
