Imports System.Math
Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports SHDocVw
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stops at the first failed check and returns False, so the caller should start generating
    ''' only on True. Fields written before the failing step keep their new values.
    ''' </summary>
    Private Function PreRun() As Boolean
        ' Trailing slashes are stripped so later code can append "/" plus a path without producing
        ' a double slash.
        tbURL.Text = BackToForwardSlash(tbURL.Text).TrimEnd("/"c)
        ' Forces exactly one leading slash and no trailing one, so "site/docs/" becomes
        ' "/site/docs". A root-only entry becomes "/" and is cleared below, so that webPath &
        ' "/includes/..." gives "/includes/..." rather than "//includes/...".
        tbPathFromRoot.Text = "/" & BackToForwardSlash(tbPathFromRoot.Text).TrimEnd("/"c).TrimStart("/"c)
        If tbPathFromRoot.Text = "/" Then
            tbPathFromRoot.Text = ""
        End If
        ' The FTP directory is kept with no slash at either end, so "/public/" becomes "public".
        tbFTPDir.Text = BackToForwardSlash(tbFTPDir.Text).TrimEnd("/"c).TrimStart("/"c)

        Dim reader As StreamReader
        Dim baseReader As StreamReader
        Dim s As String
        ' A plain menu.cfg takes precedence. Otherwise data2.dat is read through a CryptoStream,
        ' and the parsing loop treats both sources the same way because it only sees reader.
        If File.Exists(templatePath & "\menu.cfg") Then
            reader = New StreamReader(templatePath & "\menu.cfg", System.Text.Encoding.Default)
        ElseIf File.Exists(templatePath & "\data2.dat") Then
            baseReader = New StreamReader(templatePath & "\data2.dat", System.Text.Encoding.Default)
            Dim Rijn As New RijndaelManaged
            Dim cStream As CryptoStream
            ' The transform returned by keyCFG for this Rijndael instance decrypts the bytes as
            ' they are read, so the whole file is never held decrypted in memory first.
            cStream = New CryptoStream(baseReader.BaseStream, Me.keyCFG(Rijn), CryptoStreamMode.Read)
            reader = New StreamReader(cStream)
        Else
            ShowError("Template's menu config file missing.", "Template corrupt")
            LabelWrite("")
            Return False
        End If
        ' 0 marks "not configured", and the horizontal branch below rejects that value.
        Dim menu_max_width As Integer = 0
        Dim submenu_font_size As String
        Dim menu_font As String
        Dim menu_font_size As String
        Dim menu_padding As String
        Dim submenu_active_text_style As String
        Dim menu_active_text_style As String
        Dim submenu_text_style As String
        Dim menu_text_style As String
        Dim submenu_padding As String
        Dim submenu_font As String
        Dim menu_text_color As String
        Dim menu_active_text_color As String
        Dim submenu_text_color As String
        Dim submenu_active_text_color As String
        Dim menu_border As String
        Dim menu_border_color As String

        ' ReadLine returns Nothing at end of file, and in VB Nothing = "" is True, so parsing
        ' stops at the end of the file or at the first blank line. Lines after a blank line are
        ' never read.
        While True
            s = reader.ReadLine
            If s = "" Then
                Exit While
            End If
            ' Keys are matched only at column 0, and the value is everything after the key and its
            ' "=". For example, "allign=horizontal" gives Substring(7) = "horizontal". None of
            ' these key prefixes starts another key, so the order of the tests doesn't matter, and
            ' unknown keys are ignored.
            If s.IndexOf("allign=") = 0 Then
                menu_allign = s.Substring(7)
            ElseIf s.IndexOf("horizontalMenuMaxWidth=") = 0 Then
                ' CInt raises an exception on a non-numeric value, and that exception propagates
                ' instead of producing a False return.
                menu_max_width = CInt(s.Substring(23))
            ElseIf s.IndexOf("x=") = 0 Then
                menu_x = s.Substring(2)
            ElseIf s.IndexOf("y=") = 0 Then
                ' menu_y is an Integer field, so the completeness check below treats -1, rather
                ' than Nothing, as "not set".
                menu_y = CInt(s.Substring(2))
            ElseIf s.IndexOf("fontsize=") = 0 Then
                menu_font_size = s.Substring(9)
            ElseIf s.IndexOf("font=") = 0 Then
                menu_font = s.Substring(5)
            ElseIf s.IndexOf("subfontsize=") = 0 Then
                submenu_font_size = s.Substring(12)
            ElseIf s.IndexOf("subfont=") = 0 Then
                submenu_font = s.Substring(8)
            ElseIf s.IndexOf("padding=") = 0 Then
                menu_padding = s.Substring(8)
            ElseIf s.IndexOf("subpadding=") = 0 Then
                submenu_padding = s.Substring(11)
            ElseIf s.IndexOf("text_style=") = 0 Then
                menu_text_style = s.Substring(11)
            ElseIf s.IndexOf("active_text_style=") = 0 Then
                menu_active_text_style = s.Substring(18)
            ElseIf s.IndexOf("subtext_style=") = 0 Then
                submenu_text_style = s.Substring(14)
            ElseIf s.IndexOf("subactive_text_style=") = 0 Then
                submenu_active_text_style = s.Substring(21)
            ElseIf s.IndexOf("text_color=") = 0 Then
                menu_text_color = s.Substring(11)
            ElseIf s.IndexOf("active_text_color=") = 0 Then
                menu_active_text_color = s.Substring(18)
            ElseIf s.IndexOf("subtext_color=") = 0 Then
                submenu_text_color = s.Substring(14)
            ElseIf s.IndexOf("subactive_text_color=") = 0 Then
                submenu_active_text_color = s.Substring(21)
            ElseIf s.IndexOf("subborder_color=") = 0 Then
                ' This one key sets both border values used by the submenu fragments. An empty
                ' colour means border width 0 with "#000000" as a placeholder colour, and any
                ' colour means width 1.
                menu_border_color = s.Substring(16)
                If menu_border_color = "" Then
                    menu_border = "0"
                    menu_border_color = "#000000"
                Else
                    menu_border = "1"
                End If
            End If
        End While
        ' Closing reader also closes the stream it wraps. The condition below repeats the file
        ' choice made above, so the underlying baseReader is closed only on the encrypted path.
        reader.Close()
        If Not File.Exists(templatePath & "\menu.cfg") And File.Exists(templatePath & "\data2.dat") Then
            baseReader.Close()
        End If


        ' Test mode writes to local files, so web server settings are only required for a real
        ' run.
        If Not test_mode Then
            If tbURL.Text = "" Or tbFTPHost.Text = "" Or tbFTPUser.Text = "" Then
                MessageBox.Show("Please specify your web server settings by clicking on the 'Settings' tab. In order not to repeat it again, please register and add a free package.", "No web server configured.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                LabelWrite("")
                Return False
            End If
            ' The "<not specified>" placeholder text counts as missing, just like an empty box.
            If tbURL.Text = "<not specified>" Or tbFTPHost.Text = "<not specified>" Or tbFTPUser.Text = "<not specified>" Then
                MessageBox.Show("Please specify your web server settings by clicking on the 'Settings' tab. In order not to complete it again, please register and add a free package.", "No web server configured.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                LabelWrite("")
                Return False
            End If
        End If

        ' Every menu key must have appeared in the config before the blank line or end of file. Or
        ' evaluates every operand, which is harmless here because each one is a plain Nothing or
        ' -1 test.
        If menu_allign Is Nothing Or menu_x Is Nothing Or menu_y = -1 Or menu_font_size Is Nothing Or menu_font Is Nothing Or submenu_font_size Is Nothing Or submenu_font Is Nothing Or menu_padding Is Nothing Or submenu_padding Is Nothing Or menu_text_style Is Nothing Or menu_active_text_style Is Nothing Or submenu_text_style Is Nothing Or submenu_active_text_style Is Nothing Or menu_text_color Is Nothing Or menu_active_text_color Is Nothing Or submenu_text_color Is Nothing Or submenu_active_text_color Is Nothing Or menu_border_color Is Nothing Then
            LabelWrite("Template corrupt! Menu variables missing...")
            Return False
        End If

        Dim menu_bg_dim As Image
        ' For bitmap images PhysicalDimension is in pixels. Each image is disposed straight away
        ' because Image.FromFile keeps the file locked until then.
        menu_bg_dim = Image.FromFile(IO.Path.GetFullPath(templatePath & "\includes\bgmenu.gif"))
        menu_width = menu_bg_dim.PhysicalDimension.Width
        menu_height = menu_bg_dim.PhysicalDimension.Height
        menu_bg_dim.Dispose()
        menu_bg_dim = Image.FromFile(IO.Path.GetFullPath(templatePath & "\includes\bgsubmenu.gif"))
        submenu_width = menu_bg_dim.PhysicalDimension.Width
        submenu_height = menu_bg_dim.PhysicalDimension.Height
        menu_bg_dim.Dispose()
        Dim same_lines As Boolean = False
        ' Row capacity matters only for a horizontal root menu; vertical menus skip this sizing.
        If menu_allign = "horizontal" Then
            If menu_max_width = 0 Then
                LabelWrite("Template corrupt! Max horizontal menu width missing")
                Return False
            End If
            Dim menuItemsCount As Integer = CountMenuLinksInDirRoot(inputPath)
            ' Each horizontal item is as wide as bgmenu.gif, so capacity is how many fit in the
            ' maximum width. With menu_max_width 600 and width 120, capacity is 5. Seven items give
            ' Ceiling(7/2) = 4 per row over two rows. Eleven or more items give 5 per row, and
            ' items beyond 10 are left out.
            Dim capacity As Integer = System.Math.Floor(menu_max_width / CType(menu_width, Double))
            If menuItemsCount > capacity Then
                If menuItemsCount > capacity * 2 Then
                    items_in_hor_menu = capacity
                Else
                    items_in_hor_menu = System.Math.Ceiling(menuItemsCount / 2)
                End If
                ' same_lines = True makes the marker loop below keep the template's second-row
                ' horizontal menu block instead of blanking it.
                MessageBox.Show("You have " & menuItemsCount & " items in your top menu. Only " & capacity & " items can fit into a single menu. Please note that an extra row will be generated to try to get more items into the top menu. More than " & 2 * capacity & "items will be left out of the top menu.", "Too many menu items", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                same_lines = True
            Else
                items_in_hor_menu = menuItemsCount
            End If
        End If
        ' These pieces wrap a menu index and numeric arguments into "menus[n] = new menu(...)".
        ' Submenus take submenu_width as their first argument, and the root takes menu_width, or
        ' menu_height when it is horizontal.
        jmh_basic1 = "menus["
        jmh_basic2 = "] = new menu(" & submenu_width & ", ""vertical"", "
        jmh_basic2root = "] = new menu(" & menu_width & ", ""vertical"", "
        If menu_allign = "horizontal" Then
            jmh_basic2root = "] = new menu(" & menu_height & ", ""horizontal"", "
        End If
        jmh_basic3 = ", "
        Dim webPath As String
        If test_mode Then
            ' Dropping the first two characters removes a drive prefix, so an output path such as
            ' "C:/site/out" becomes "/site/out" for the image URLs below.
            webPath = BackToForwardSlash(outputPath).Substring(2)
        Else
            webPath = tbPathFromRoot.Text
        End If
        jmh_basic4 = ", 0, "
        ' The submenu fragment carries both background images, the font, size, styles, colours,
        ' border and padding, plus the same right-arrow image for both rollover states.
        jmh_basic5 = ", ""img:" & webPath & "/includes/bgsubmenu.gif"", ""img:" & webPath & "/includes/bgsubmenu2.gif"", """ & submenu_font & """, " & submenu_font_size & ", """ & submenu_text_style & """, """ & submenu_active_text_style & """, """ & submenu_text_color & """, """ & submenu_active_text_color & """, " & menu_border & ", """ & menu_border_color & """, " & submenu_padding & ", ""rollover:" & webPath & "/includes/arrowright.gif:" & webPath & "/includes/arrowright.gif"", "
        jmh_basic5 += "false, true, "
        ' The root fragment always passes border width 0 with an empty colour and ends with an
        ' open quote. The next line closes it, so the rollover argument is an empty string.
        jmh_basic5root = ", ""img:" & webPath & "/includes/bgmenu.gif"", ""img:" & webPath & "/includes/bgmenu2.gif"", """ & menu_font & """, " & menu_font_size & ", """ & menu_text_style & """, """ & menu_active_text_style & """, """ & menu_text_color & """, """ & menu_active_text_color & """, 0, """", " & menu_padding & ", """
        jmh_basic5root += """, false, true, "
        jmh_basic6 = ", false, 0, true, 0, 0, ""black"");"
        jmi_basic1 = "menus["
        jmi_basic2 = "].addItem("""
        ' The height argument differs by menu kind: submenu_height for submenu items, menu_height
        ' for vertical root items, and menu_width with centred text for horizontal root items,
        ' because each horizontal item is one background image wide.
        jmi_basic3 = """, """" , " & submenu_height & ", ""left"", """
        jmi_basic3verRoot = """, """" , " & menu_height & ", ""left"", """
        jmi_basic3horRoot = """, """" , " & menu_width & ", ""center"", """
        jmi_basic4 = """, "
        jmi_basic5 = ");"

        ' In this set the image paths are split at "img:" and "/includes/...", so the caller
        ' inserts a path prefix between jmenu2 and jmenu3, between jmenu3 and jmenu4, and so on.
        jmenu1 = "menus["
        jmenu2 = "] = new menu(" & submenu_width & ", ""vertical"", 0, 0, 0, 0, ""img:"
        Dim wid As String
        ' A horizontal root menu passes its height as the first menu argument, matching
        ' jmh_basic2root above.
        If menu_allign = "horizontal" Then
            wid = menu_height
        Else
            wid = menu_width
        End If
        ' Only the root declaration carries the alignment value and the menu_x/menu_y position;
        ' submenus get literal 0, 0.
        jmenu2root = "] = new menu(" & wid & ", """ & menu_allign & """, " & menu_x & ", " & menu_y & ", 0, 0, ""img:"
        jmenu3 = "/includes/bgsubmenu.gif"", ""img:"
        jmenu3root = "/includes/bgmenu.gif"", ""img:"
        jmenu4 = "/includes/bgsubmenu2.gif"", """ & submenu_font & """, " & submenu_font_size & ", """ & submenu_text_style & """, """ & submenu_active_text_style & """, """ & submenu_text_color & """, """ & submenu_active_text_color & """, " & menu_border & ", """ & menu_border_color & """, " & submenu_padding & ", ""rollover:/"
        jmenu4root = "/includes/bgmenu2.gif"", """ & menu_font & """, " & menu_font_size & ", """ & menu_text_style & """, """ & menu_active_text_style & """, """ & menu_text_color & """, """ & menu_active_text_color & """, 0, """", " & menu_padding & ", """
        jmenu5 = "/includes/arrowright.gif:/"
        jmenu5root = ""
        jmenu6 = "/includes/arrowright.gif"", false, true, false, false, 0, true, 0, 0, ""black"");"
        jmenu6root = """, false, true, true, false, 0, true, 0, 0, ""black"");"

        jmenu_item1 = "menus["
        jmenu_item2file = "].addItem(""file:///"
        jmenu_item2url = "].addItem(""" & tbURL.Text
        jmenu_item23nofile = "].addItem(""#"", """" , " & submenu_height & ", ""left"", """
        ' Root items use menu_width for horizontal menus and menu_height for vertical ones, always
        ' centred, while submenu items use submenu_height and are left-aligned.
        If menu_allign = "horizontal" Then
            jmenu_item23nofileroot = "].addItem(""#"", """" , " & menu_width & ", ""center"", """
            jmenu_item3root = """, """" , " & menu_width & ", ""center"", """
        Else
            jmenu_item23nofileroot = "].addItem(""#"", """" , " & menu_height & ", ""center"", """
            jmenu_item3root = """, """" , " & menu_height & ", ""center"", """
        End If
        jmenu_item3 = """, """" , " & submenu_height & ", ""left"", """
        jmenu_item4 = """, "
        jmenu_item45nodir = """, 0);"
        jmenu_item5 = ");"

        Dim u As String
        If test_mode Then
            u = "file:///" & outputPath_f
        Else
            u = tbURL.Text
        End If


        ' Same plain-or-encrypted choice as for the menu config, here using index.htm, data1.dat
        ' and keyHTM.
        If File.Exists(templatePath & "\index.htm") Then
            reader = New StreamReader(templatePath & "\index.htm", System.Text.Encoding.Default)
        ElseIf File.Exists(templatePath & "\data1.dat") Then
            baseReader = New StreamReader(templatePath & "\data1.dat", System.Text.Encoding.Default)
            Dim Rijn As New RijndaelManaged
            Dim cStream As CryptoStream
            cStream = New CryptoStream(baseReader.BaseStream, Me.keyHTM(Rijn), CryptoStreamMode.Read)
            reader = New StreamReader(cStream)
        Else
            ShowError("Template's html file missing.", "Template corrupt")
            LabelWrite("")
            Return False
        End If

        MenuConfigBox.Clear()
        Dim x As Integer
        ' Unlike the config loop, this one stops only at Nothing, so blank template lines are
        ' kept.
        While True
            s = reader.ReadLine
            If s Is Nothing Then
                Exit While
            End If
            ' Each line is appended with vbLf, so the text box's Lines property can return the
            ' page as an array.
            MenuConfigBox.AppendText(s & vbLf)
        End While
        reader.Close()
        If Not File.Exists(templatePath & "\index.htm") And File.Exists(templatePath & "\data1.dat") Then
            baseReader.Close()
        End If

        ' Lines splits the text appended with vbLf back into one array entry per template line.
        prototipe = MenuConfigBox.Lines
        MenuConfigBox.Clear()
        Dim end_link As Integer
        Dim top_end As Integer
        Dim i As Integer

        ' Markers are found after trimming leading tabs and then leading spaces, so indentation of
        ' tabs followed by spaces is handled but spaces followed by tabs is not. "<body" is the
        ' exception and must start at column 0.
        For x = 0 To prototipe.Length - 1
            If prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<title>") = 0 Then
                prototipe(x) = ""
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<head") = 0 Then
                prt_head = x
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("</head") = 0 Then
                prt_head2 = x
            ElseIf prototipe(x).IndexOf("<body") = 0 Then
                prt_body = x
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Company Name -->") = 0 Then
                ' The whole marker line is replaced by the company name, so any other text on that
                ' line is lost.
                prototipe(x) = tbCName.Text
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Company Slogan -->") = 0 Then
                prototipe(x) = tbCSlogan.Text
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Content -->") = 0 Then
                prt_content = x
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<a href=""index.php""><!-- CyreNix Home link-->") = 0 Then
                prototipe(x) = "<a href=""index.php"">"
                If test_mode Or cbHTMLOnly.Checked Then
                    prototipe(x) = "<a href=""index.htm"">"
                End If
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Search link start-->") = 0 Then
                prototipe(x) = ""
                If cbSearchEngine.Checked Then
                    prototipe(x + 1) = "<a href=""search/index.php"">"
                    If test_mode Then
                        prototipe(x + 1) = "<a href=""search/index.htm"">"
                    End If
                    i = x + 2
                    Do While prototipe(i).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Search link end-->") <> 0
                        i += 1
                    Loop
                    prototipe(i) = ""
                Else
                    i = x + 1
                    Do While prototipe(i).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Search link end-->") <> 0
                        prototipe(i) = ""
                        i += 1
                    Loop
                    prototipe(i) = ""
                End If
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Sitemap link start-->") = 0 Then
                ' The same handling as the search block, except that the link points to
                ' sitemap.htm for both test mode and HTML-only output.
                prototipe(x) = ""
                If cbSitemap.Checked Then
                    prototipe(x + 1) = "<a href=""sitemap.php"">"
                    If test_mode Or cbHTMLOnly.Checked Then
                        prototipe(x + 1) = "<a href=""sitemap.htm"">"
                    End If
                    i = x + 2
                    Do While prototipe(i).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Sitemap link end-->") <> 0
                        i += 1
                    Loop
                    prototipe(i) = ""
                Else
                    i = x + 1
                    Do While prototipe(i).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix Sitemap link end-->") <> 0
                        prototipe(i) = ""
                        i += 1
                    Loop
                    prototipe(i) = ""
                End If
            ElseIf prototipe(x).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix 2e Horizontal Menu start -->") = 0 Then
                ' The block between the second-row markers is kept only when the horizontal menu
                ' overflowed into two rows; both marker lines are always blanked.
                prototipe(x) = ""
                i = x + 1
                Do While prototipe(i).TrimStart(CChar(vbTab)).TrimStart(" "c).IndexOf("<!-- CyreNix 2e Horizontal Menu end -->") <> 0
                    If same_lines = False Then
                        prototipe(i) = ""
                    End If
                    i += 1
                Loop
                prototipe(i) = ""
            End If
            Dim p As Integer = 0
            end_link = prototipe(x).IndexOf("=")
            While end_link > 0
                ' Fewer than two characters after the "=" leave no room for a quoted value, so the
                ' rest of the line is skipped.
                If end_link + 2 >= prototipe(x).Length Then
                    Exit While
                End If
                For i = 0 To link_keywords.Length - 1
                    If prototipe(x).IndexOf(link_keywords(i), p, end_link - p + 1) > 0 Then
                        ' top_end is the first double quote from the "=" onward. The insertion
                        ' needs one to exist and not be the line's last character. Offset end_link
                        ' + 2 assumes the value is written as ="...".
                        top_end = prototipe(x).IndexOf("""", end_link)
                        If prototipe(x).Substring(end_link + 2).IndexOf("www.") = 0 Or prototipe(x).Substring(end_link + 2).IndexOf("http://") = 0 Or prototipe(x).Substring(end_link + 2).IndexOf("https://") = 0 Then
                            Exit For
                        End If
                        If top_end > 0 And top_end < prototipe(x).Length - 1 Then
                            prototipe(x) = prototipe(x).Substring(0, end_link + 2) & u & "/" & prototipe(x).Substring(end_link + 2)
                        End If
                        Exit For
                    End If
                Next
                ' p moves to this "=" so that the next keyword search covers only the text between
                ' this "=" and the next. The search then continues in the lengthened line, after
                ' the current "=".
                p = end_link
                end_link = prototipe(x).IndexOf("=", end_link + 1)
            End While
        Next

        ' Index 0 means "not found", so <head>, </head>, <body and the content marker can never
        ' sit on the first template line.
        If prt_head = 0 Then
            LabelWrite("Template corrupt! <head> missing")
            Return False
        End If
        If prt_head2 = 0 Then
            LabelWrite("Template corrupt! </head> missing or not in own line")
            Return False
        End If
        If prt_body = 0 Then
            LabelWrite("Template corrupt! <body  missing")
            Return False
        End If
        If prt_content = 0 Then
            LabelWrite("Template corrupt! Content insertion area unknown")
            Return False
        End If

        ' Test mode counts with CountDocsInDir. A real run first loads and saves the update
        ' records for the selected template, then counts with CountDocsInDirIntelligent.
        Dim numbered As Integer
        If test_mode Then
            numbered = CountDocsInDir(inputPath)
        Else
            updateRecords.LoadFile(cbTemplates.Text, programPath & "\updateRecords.dat")
            updateRecords.SaveFile()
            numbered = CountDocsInDirIntelligent(inputPath)
        End If
        ' More than 30 documents requires confirmation, and answering No cancels the run.
        If numbered > 30 Then
            If MessageBox.Show("You have selected a folder with " & numbered & " documents. Are you sure to continue?", numbered & " documents detected", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = DialogResult.No Then
                LabelWrite("")
                Return False
            End If
        End If
        ' Maximum equals the document count with Step 1, so one step per processed document fills
        ' the bar exactly.
        pgBar.Minimum = 0
        pgBar.Maximum = numbered
        pgBar.Step = 1
        pgBar.Visible = True
        pgBar.Show()
        pgBar.Value = 0
        pgBar.Refresh()

        Return True

    End Function


    ''' <summary>
    ''' Walks the tree depth-first, handling a folder's files before recursing into its subfolders.
    ''' </summary>
    Private Sub MakeDirNotReadOnly(ByVal path As String)
        Dim i As Integer
        Dim fileList As String()
        fileList = Directory.GetFiles(path)
        For i = 0 To fileList.Length - 1
            ' Setting Archive replaces all attributes, so hidden and system flags are cleared too.
            If (File.GetAttributes(fileList(i)) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                File.SetAttributes(fileList(i), FileAttributes.Archive)
            End If
        Next i


        Dim dirList As String()
        dirList = Directory.GetDirectories(path)
        For i = 0 To dirList.Length - 1
            MakeDirNotReadOnly(dirList(i))
        Next

    End Sub

    ''' <summary>
    ''' Returns True when the prefix code from GetFilePrefixCode contains "x" in either case; for
    ''' example, "X2" gives True.
    ''' </summary>
    Private Function IsMenuIgnoredFile(ByVal file As String) As Boolean
        If GetFilePrefixCode(file).ToLower.IndexOf("x") = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same test as IsMenuIgnoredFile, but for the letter "p" in either case.
    ''' </summary>
    Private Function IsPlainFile(ByVal file As String) As Boolean
        If GetFilePrefixCode(file).ToLower.IndexOf("p") = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
