Imports System.Drawing

''' <summary>
''' The Template Editor, opened from the main window's Template Editor button on the sample template.
''' </summary>
Public Class TemplateEditorTests
    ''' <summary>
    ''' A fixed temp folder where the editor writes its preview site, shared by all tests here.
    ''' </summary>
    Private Shared ReadOnly Preview As String = Path.Combine(Path.GetTempPath(), "rapid-template")

    ''' <summary>
    ''' Button2 on the main form opens the editor. The instance is read back from the form's private
    ''' tEdit field.
    ''' </summary>
    Private Shared Function OpenEditor(ByVal program As ProgramFolder) As TemplateEditor
        program.Start().Button2.PerformClick()
        Return CType(program.Private_("tEdit"), TemplateEditor)
    End Function

    Private Shared Function Template(ByVal program As ProgramFolder, ByVal ParamArray parts() As String) As String
        Return Path.Combine(program.Folder, "templates", Path.Combine(parts))
    End Function

    <Fact>
    Public Sub OpeningShowsThePreviewAndTheTemplatesSettings()
        Using program As New ProgramFolder()
            Dim editor As TemplateEditor = OpenEditor(program)
            Assert.True(editor.Visible)
            Assert.Equal("vertical", editor.ComboBox1.Text)
            Assert.Equal("10", editor.TextBox1.Text)
            Assert.Equal("120", editor.TextBox2.Text)
            Assert.Equal("Arial", editor.TextBox4.Text)
            Assert.Equal(10D, editor.NumericUpDown1.Value)
            Assert.Equal("Bold", editor.ComboBox2.Text)
            ' Rebuilding the colour from its ARGB value drops any known-colour name, so ToHtml
            ' returns hex digits rather than a colour name.
            Assert.Equal("#FFFFFF", ColorTranslator.ToHtml(Color.FromArgb(editor.Panel1.BackColor.ToArgb())))
            ' The page's colours are listed in the order found, duplicates included. The second
            ' entry is the one the save test replaces.
            Assert.Equal({"#FFFFFF", "#336699", "#FFFFFF", "#FFFFFF"}, editor.ComboBox6.Items.Cast(Of String)())
            Assert.Equal({"header.gif"}, editor.ComboBox7.Items.Cast(Of String)())
            Assert.Equal(150, editor.PictureBox1.Image.Width)
            Assert.Equal(600, editor.PictureBox5.Image.Width)

            Dim menu As String = File.ReadAllText(Path.Combine(Preview, "includes", "config.js"))
            ' The editor's preview uses relative includes paths, unlike the generated site's
            ' absolute ones.
            Assert.Contains("menus[0] = new menu(150, ""vertical"", 10, 120, 0, 0, ""img:includes/bgmenu.gif"", ""img:includes/bgmenu2.gif"", ""Arial"", 10, ""bold"", ""bold"", ", menu)
            Assert.Contains("menus[1].addItem(""index.htm"", """" , 20, ""left"", ""History"", 0);", menu)
            Dim page As String = File.ReadAllText(Path.Combine(Preview, "index.htm"))
            Assert.Contains("Website name", page)
            Assert.Contains("<script type=""text/javascript"" src=""includes/config.js""></script>", page)
            Assert.Contains("onload=""init()""", page)
            Assert.Contains("var buildDir = ""includes/"";", File.ReadAllText(Path.Combine(Preview, "includes", "browser.js")))
            Assert.EndsWith("index.htm", editor.AxWebBrowser1.LocationURL)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheChangedSettingsAndColours()
        Using program As New ProgramFolder()
            Dim editor As TemplateEditor = OpenEditor(program)
            editor.TextBox1.Text = "20"
            ' Style index 3 is saved as "bold, italic".
            editor.ComboBox3.SelectedIndex = 3
            editor.Panel1.BackColor = Color.FromArgb(255, 0, 0)
            editor.ComboBox6.Items(1) = "#123456"
            ' The save confirmation is closed with OK. The timer also falls back to OK when no
            ' button matches Answer.
            program.Answer = "OK"
            editor.MenuItem2.PerformClick()
            Assert.Equal("Template saved", program.Captions.Last())
            Dim settings() As String = File.ReadAllLines(Template(program, "Basic", "menu.cfg"))
            Assert.Contains("x=20", settings)
            Assert.Contains("active_text_style=bold, italic", settings)
            ' The first panel's colour is stored as text_color. Untouched keys such as y keep
            ' their values.
            Assert.Contains("text_color=#FF0000", settings)
            Assert.Contains("y=120", settings)
            Dim page As String = File.ReadAllText(Template(program, "Basic", "index.htm"))
            ' Editing the second listed colour rewrites the header cell's bgcolor, from #336699 to
            ' the new value.
            Assert.Contains("<td height=""80"" bgcolor=""#123456"" background=""includes/header.gif"">", page)
            Assert.Contains("<!-- CyreNix Content -->", page)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsWritesAWholeTemplateIntoANewFolder()
        Using program As New ProgramFolder()
            Dim editor As TemplateEditor = OpenEditor(program)
            ' The folder dialog accepts only an existing folder, so the target is created first
            ' and then handed to the timer.
            Dim folder As String = Directory.CreateDirectory(Template(program, "Mine")).FullName
            program.ChooseFile = folder
            editor.MenuItem3.PerformClick()
            Assert.Equal("Template saved", program.Captions.Last())
            Assert.Contains("allign=vertical", File.ReadAllLines(Path.Combine(folder, "menu.cfg")))
            Assert.Contains("<!-- CyreNix Content -->", File.ReadAllText(Path.Combine(folder, "index.htm")))
            ' Save As copies all six files of the template's includes folder.
            Assert.Equal(6, Directory.GetFiles(Path.Combine(folder, "includes")).Length)
            ' After Save As, the Save menu item names the new template.
            Assert.Equal("Save ""Mine""", editor.MenuItem2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheTemplateFolderAndClosesTheEditor()
        Using program As New ProgramFolder()
            Dim editor As TemplateEditor = OpenEditor(program)
            ' Yes confirms the deletion question.
            program.Answer = "Yes"
            editor.MenuItem4.PerformClick()
            Assert.False(Directory.Exists(Template(program, "Basic")))
            Assert.False(editor.Visible)
            ' The shared flag tells the main form the editor is gone.
            Assert.False(Form1.tEditAlive)
        End Using
    End Sub

    <Fact>
    Public Sub AShortColourAndASingleQuotedImageAtALineEndAreLeftAsTheyAre()
        Using program As New ProgramFolder()
            program.Start().Close()
            Dim page As String = Template(program, "Basic", "index.htm")
            ' Adds a three-digit colour and a single-quoted image at a line end. The lists below
            ' stay the same, so neither is picked up.
            File.WriteAllText(page, File.ReadAllText(page).Replace("</table>", "</table><hr color=""#fff"">" & vbLf & "<img src='includes/header.gif'>"))
            Dim editor As TemplateEditor = OpenEditor(program)
            Assert.Equal({"#FFFFFF", "#336699", "#FFFFFF", "#FFFFFF"}, editor.ComboBox6.Items.Cast(Of String)())
            Assert.Equal({"header.gif"}, editor.ComboBox7.Items.Cast(Of String)())
            Assert.Contains("<hr color=""#fff"">", File.ReadAllText(Path.Combine(Preview, "index.htm")))
            program.Answer = "OK"
            editor.MenuItem2.PerformClick()
            Assert.Equal("Template saved", program.Captions.Last())
            ' Saving writes the unrecognised markup back unchanged.
            Assert.Contains("</table><hr color=""#fff"">", File.ReadAllText(page))
        End Using
    End Sub

    <Fact>
    Public Sub SwitchingTemplateInTheEditorMovesTheMainWindowToIt()
        Using program As New ProgramFolder()
            program.Start().Close()
            My.Computer.FileSystem.CopyDirectory(Template(program, "Basic"), Template(program, "Copy"))
            ' The copy differs in its x value, which shows the editor really loaded the copy's
            ' settings.
            File.WriteAllText(Template(program, "Copy", "menu.cfg"), File.ReadAllText(Template(program, "Copy", "menu.cfg")).Replace("x=10", "x=33"))
            ' The copy's page shows no image of its own.
            File.WriteAllText(Template(program, "Copy", "index.htm"), File.ReadAllText(Template(program, "Copy", "index.htm")).Replace(" background=""includes/header.gif""", ""))
            Dim editor As TemplateEditor = OpenEditor(program)
            ' The editor's own template box switches to the copy.
            editor.ComboBox8.SelectedIndex = 1
            Assert.Equal("33", editor.TextBox1.Text)
            Assert.Empty(editor.ComboBox7.Items)
            ' Forces a paint of the picture box and lets the main form process its messages before
            ' the main window's boxes are checked.
            editor.PictureBox5.DrawToBitmap(New Bitmap(10, 10), New Rectangle(0, 0, 10, 10))
            program.Form.Refresh()
            Application.DoEvents()
            Assert.Equal("Copy", program.Form.cbTemplates.Text)
            Assert.Equal("Copy", program.Form.cbTemplates2.Text)
            Assert.EndsWith("Copy", CStr(program.Private_("templatePath")))
        End Using
    End Sub

    <Fact>
    Public Sub TheTwoFileButtonsOpenMenuSettingsOrPageInNotepad()
        Using program As New ProgramFolder()
            Dim editor As TemplateEditor = OpenEditor(program)
            ' No is the answer to the question the editor asks before opening the file. The editor
            ' then closes, so it is opened again for the second button.
            program.Answer = "No"
            editor.TabControl1.SelectedTab = editor.tpMenu
            editor.Button2.PerformClick()
            ' Trimming the leading slash lets the recorded argument carry any prefix before the
            ' absolute path.
            Assert.EndsWith(program.Folder.TrimStart("/"c) & "/templates/Basic/menu.cfg", program.Opened().Single())
            Assert.False(editor.Visible)
            editor = OpenEditor(program)
            editor.TabControl1.SelectedTab = editor.tpGraph
            editor.Button3.PerformClick()
            ' opened.txt is appended to, so the page's entry is the last line.
            Assert.EndsWith(program.Folder.TrimStart("/"c) & "/templates/Basic/index.htm", program.Opened().Last())
        End Using
    End Sub

    <Fact>
    Public Sub ColoursAndImagesAreRecognised()
        ' Built without a ProgramFolder, since only the two checks are exercised.
        Dim editor As New TemplateEditor()
        ' A colour is six hex digits in either case, with or without #. A non-hex digit or a
        ' seventh digit is refused.
        Assert.True(editor.isHtmlColor("#1a2B3c"))
        Assert.True(editor.isHtmlColor("1a2B3c"))
        Assert.False(editor.isHtmlColor("#12345G"))
        Assert.False(editor.isHtmlColor("#1234567"))
        ' Images are recognised by extension regardless of case, even inside a full path. An .svg
        ' is refused.
        Assert.True(editor.isValidImage("C:\t\Logo.PNG"))
        Assert.False(editor.isValidImage("logo.svg"))
        editor.Dispose()
    End Sub

    <Fact>
    Public Sub AHorizontalMenuWithoutMaximumWidthIsNotPreviewed()
        Using program As New ProgramFolder()
            Dim editor As TemplateEditor = OpenEditor(program)
            ' Deleting the preview page shows whether the refused preview is written again.
            File.Delete(Path.Combine(Preview, "index.htm"))
            editor.ComboBox1.SelectedIndex = 1
            ' Index 1 makes the menu horizontal. A maximum width of 0 is treated as missing.
            editor.TextBox3.Text = "0"
            editor.TabControl1.SelectedIndex = 1
            ' Leaving and returning to the first tab triggers the preview attempt.
            editor.TabControl1.SelectedIndex = 0
            Assert.Equal("Template corrupt! Max horizontal menu width missing. Preview aborted.", program.Messages.Last())
            Assert.False(File.Exists(Path.Combine(Preview, "index.htm")))
        End Using
    End Sub

    <Fact>
    Public Sub ABadMenuValueLeavesTheOtherSettingsLoaded()
        Using program As New ProgramFolder()
            program.Start().Close()
            Dim settings As String = Template(program, "Basic", "menu.cfg")
            ' A non-numeric font size is refused, yet the x value after it in the same file still
            ' loads.
            File.WriteAllText(settings, File.ReadAllText(settings).Replace("fontsize=10", "fontsize=big").Replace("x=10", "x=44"))
            Dim editor As TemplateEditor = OpenEditor(program)
            ' The font size box ends at 12, not the file's former 10. The second size box is
            ' checked to still hold 9.
            Assert.Equal(12D, editor.NumericUpDown1.Value)
            Assert.Equal("44", editor.TextBox1.Text)
            Assert.Equal(9D, editor.NumericUpDown2.Value)
        End Using
    End Sub
End Class
