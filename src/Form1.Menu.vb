' Builds the JavaScript init() function that defines the site's navigation menus, writing it line
' by line into MenuConfigBox and saving it as includes/config.js. DoMenu lists the input folder
' and hands the entries to GenerateMenuCode, which writes a header and items for one menu and then
' recurses into each subfolder. A horizontal menu with too many entries is instead split between a
' top row from GenerateMenuCodeTopOfDoubleMenu and a bottom row. Menus are numbered depth-first,
' and every method advances the counter by the same amounts, so each item's popup number equals
' the number its submenu is later written with.
Imports System.IO
Imports Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Vertical kinds (VerNorm, VerTop) use the plain header pieces with a false flag, and every
    ''' other kind uses the root variants with true. A blank line precedes each header.
    ''' </summary>
    Private Sub GenerateMenuHead(ByVal nr As Integer, ByVal x As String, ByVal y As Integer, ByVal y_offset As Integer, ByVal type As MenuKindType)
        Dim buf As String

        buf = ""
        WriteMenuLine(buf)
        If type = MenuKindType.VerNorm Or type = MenuKindType.VerTop Then
            buf = jmh_basic1 & nr & jmh_basic2 & x & jmh_basic3 & y & jmh_basic4 & y_offset & jmh_basic5 & "false" & jmh_basic6
            WriteMenuLine(buf)
        Else
            buf = jmh_basic1 & nr & jmh_basic2root & x & jmh_basic3 & y & jmh_basic4 & y_offset & jmh_basic5root & "true" & jmh_basic6
            WriteMenuLine(buf)
        End If
    End Sub

    Private Sub GenerateMenuItem(ByVal nr As Integer, ByVal link As String, ByVal display As String, ByVal popup_nr As Integer, ByVal type As MenuKindType)
        Dim buf As String

        ' "#" marks an item with no page of its own and is left as is. Real links get a prefix: in
        ' test mode this is the output path with forward slashes minus its first two characters,
        ' so C:\out\ gives /out/.
        If link <> "#" Then
            If test_mode = True Then
                link = BackToForwardSlash(outputPath).Substring(2) & link
            Else
                link = tbPathFromRoot.Text & link
            End If
        End If

        If type = MenuKindType.RootHorBot Or type = MenuKindType.RootHorTop Then
            buf = jmi_basic1 & nr & jmi_basic2 & link & jmi_basic3horRoot & display & jmi_basic4 & popup_nr & jmi_basic5
        ElseIf type = MenuKindType.RootVer Then
            buf = jmi_basic1 & nr & jmi_basic2 & link & jmi_basic3verRoot & display & jmi_basic4 & popup_nr & jmi_basic5
        Else
            buf = jmi_basic1 & nr & jmi_basic2 & link & jmi_basic3 & display & jmi_basic4 & popup_nr & jmi_basic5
        End If
        WriteMenuLine(buf)
    End Sub

    Private Sub GenerateMenuCodeTopOfDoubleMenu(ByVal rel_path As String, _
                                         ByVal menu_number As Integer, _
                                         ByVal list() As String, _
                                         ByVal listID() As MenuDirFileListIDType, _
                                         ByVal x As String, _
                                         ByVal y As Integer)
        Dim nr As Integer
        Dim i As Integer
        Dim display As String
        Dim extension As String
        Dim link As String
        Dim path As String
        Dim menu_path() As String
        Dim pathID() As MenuDirFileListIDType
        Dim elements_in_submenu As Integer

        ' Each top-row entry becomes its own one-item menu so it can be placed separately. x stays
        ' expression text, so x = "10", i = 2 and menu_width = 120 give "10+240".
        nr = menu_number
        For i = 0 To list.Length - 1
            elements_in_submenu = 0
            If listID(i) = MenuDirFileListIDType.MenuDirAndFile Or listID(i) = MenuDirFileListIDType.MenuDir Then
                path = list(i)
                If listID(i) = MenuDirFileListIDType.MenuDirAndFile Then path = TruncateFileExtension(list(i))
                DirFileListMenu(path, menu_path, pathID)
                elements_in_submenu = menu_path.Length
            End If
            ' The negative offset opens the menu upward by its height plus one row per submenu
            ' entry: menu_height 20, submenu_height 18 and 3 entries give -1-20-3*19 = -78.
            GenerateMenuHead(nr, x & "+" & i * menu_width, y, CInt(-1 - menu_height - elements_in_submenu * (submenu_height + 1)), MenuKindType.RootHorTop)

            ' doc maps to htm in test or HTML-only mode and to php otherwise. htm and html become
            ' php only on a live, non-HTML-only run, and other extensions pass through. So
            ' 02_News.doc under rel_path "\a" links to /a/02_News.php when live.
            If listID(i) = MenuDirFileListIDType.MenuDirAndFile Or listID(i) = MenuDirFileListIDType.MenuFile Then
                extension = FileExtension(list(i))
                If extension = "doc" Then
                    If test_mode = True Or cbHTMLOnly.Checked = True Then
                        extension = "htm"
                    Else
                        extension = "php"
                    End If
                Else
                    If (extension = "htm" Or extension = "html") And (test_mode = False And cbHTMLOnly.Checked = False) Then
                        extension = "php"
                    End If
                End If
                link = BackToForwardSlash(rel_path) & "/" & TruncateFileExtension(TopOfPath(list(i))) & "." & extension
            End If
            display = TruncatePrefixCodeBeforeString(TopOfPath(list(i)))
            ' The one-item menu takes number nr and its popup takes nr + 1. A folder entry
            ' therefore consumes two numbers plus those of its nested menus, while a plain file
            ' consumes one.
            If listID(i) = MenuDirFileListIDType.MenuDir Then
                GenerateMenuItem(nr, "#", display, nr + 1, MenuKindType.RootHorTop)
                GenerateMenuCode(rel_path & "\" & TopOfPath(path), nr + 1, menu_path, pathID, 0, 0, MenuKindType.VerNorm)
                nr = nr + 2 + SubMenusInDir(list(i))
            ElseIf listID(i) = MenuDirFileListIDType.MenuFile Then
                GenerateMenuItem(nr, link, TruncateFileExtension(display), 0, MenuKindType.RootHorTop)
                nr = nr + 1
            ElseIf listID(i) = MenuDirFileListIDType.MenuDirAndFile Then
                GenerateMenuItem(nr, link, TruncateFileExtension(display), nr + 1, MenuKindType.RootHorTop)
                GenerateMenuCode(rel_path & "\" & TopOfPath(path), nr + 1, menu_path, pathID, 0, 0, MenuKindType.VerNorm)
                nr = nr + 2 + SubMenusInDir(TruncateFileExtension(list(i)))
            End If
        Next
    End Sub

    Private Sub GenerateMenuCode(ByVal rel_path As String, _
                                          ByVal menu_number As Integer, _
                                          ByVal list() As String, _
                                          ByVal listID() As MenuDirFileListIDType, _
                                          ByVal x As String, _
                                          ByVal y As Integer, _
                                          ByVal menuKind As MenuKindType)
        Dim nr As Integer
        Dim i As Integer
        Dim buf_extension As String
        Dim link As String
        Dim display As String
        Dim path As String
        Dim menu_path() As String
        Dim pathID() As MenuDirFileListIDType

        ' Only root kinds get a positioned header, and VerNorm submenus get 0, 0 and a zero
        ' offset. Any other kind gets no header from this method.
        If menuKind = MenuKindType.RootHorBot Or menuKind = MenuKindType.RootVer Then
            GenerateMenuHead(menu_number, x, y, 0, menuKind)
        ElseIf menuKind = MenuKindType.VerNorm Then
            GenerateMenuHead(menu_number, 0, 0, 0, menuKind)
        End If

        ' Child menus are numbered from menu_number + 1. Each folder entry reserves one number
        ' plus SubMenusInDir for its subtree, so a sibling skips past the whole subtree before it.
        ' Plain files use no number and get popup 0.
        nr = menu_number + 1
        For i = 0 To list.Length - 1

            If listID(i) = MenuDirFileListIDType.MenuDirAndFile Or listID(i) = MenuDirFileListIDType.MenuFile Then
                buf_extension = FileExtension(list(i))
                If buf_extension = "doc" Then
                    If test_mode = True Or cbHTMLOnly.Checked = True Then
                        buf_extension = "htm"
                    Else
                        buf_extension = "php"
                    End If
                Else
                    If (buf_extension = "htm" Or buf_extension = "html") And (test_mode = False And cbHTMLOnly.Checked = False) Then
                        buf_extension = "php"
                    End If
                End If
                link = BackToForwardSlash(rel_path) & "/" & TruncateFileExtension(TopOfPath(list(i))) & "." & buf_extension
            End If
            display = TruncatePrefixCodeBeforeString(TopOfPath(list(i)))
            If listID(i) = MenuDirFileListIDType.MenuDir Then
                ' Every item carries the menu's own number, and its popup argument points at the
                ' child numbered in the same order as the second loop.
                GenerateMenuItem(menu_number, "#", display, nr, menuKind)
                nr = nr + 1 + SubMenusInDir(list(i))
            ElseIf listID(i) = MenuDirFileListIDType.MenuFile Then
                GenerateMenuItem(menu_number, link, TruncateFileExtension(display), 0, menuKind)
            ElseIf listID(i) = MenuDirFileListIDType.MenuDirAndFile Then
                GenerateMenuItem(menu_number, link, TruncateFileExtension(display), nr, menuKind)
                nr = nr + 1 + SubMenusInDir(TruncateFileExtension(list(i)))
            End If
        Next

        ' Restarting at the same value and advancing identically puts each recursive call on the
        ' number its parent item already announced.
        nr = menu_number + 1

        ' Only the outermost menu uses root formatting, and all nested menus become VerNorm.
        If menuKind = MenuKindType.RootVer Or menuKind = MenuKindType.RootHorBot Then menuKind = MenuKindType.VerNorm

        For i = 0 To list.Length - 1
            If listID(i) = MenuDirFileListIDType.MenuDirAndFile Or listID(i) = MenuDirFileListIDType.MenuDir Then
                path = list(i)
                If listID(i) = MenuDirFileListIDType.MenuDirAndFile Then path = TruncateFileExtension(list(i))
                DirFileListMenu(path, menu_path, pathID)
                GenerateMenuCode(rel_path & "\" & TopOfPath(path), nr, menu_path, pathID, 0, 0, menuKind)
                nr = nr + 1 + SubMenusInDir(path)
            End If
        Next
    End Sub


    Private Sub DoMenu()
        Dim list() As String
        Dim listID() As MenuDirFileListIDType
        Dim list2() As String
        Dim listID2() As MenuDirFileListIDType
        Dim ii As Integer
        Dim bottom_count As Integer
        Dim jj As Integer

        LabelWrite("Creating Menu")
        MenuConfigBox.Clear()
        WriteMenuLine("function init()")
        WriteMenuLine("{")

        DirFileListMenu(inputPath, list, listID)

        If menu_allign = "vertical" Then
            GenerateMenuCode("", 0, list, listID, menu_x, menu_y, MenuKindType.RootVer)
        ElseIf menu_allign = "horizontal" Then
            If list.Length <= items_in_hor_menu Then
                GenerateMenuCode("", 0, list, listID, menu_x, menu_y, MenuKindType.RootHorBot)
            Else
                ' Beyond the limit, up to items_in_hor_menu further entries form a second row and
                ' the rest are dropped. With a limit of 5 and 12 entries, 5 go on top, 5 below and
                ' 2 are left out.
                bottom_count = Math.Min(items_in_hor_menu, list.Length - items_in_hor_menu)
                ReDim list2(bottom_count - 1)
                ReDim listID2(bottom_count - 1)
                For ii = 0 To bottom_count - 1
                    list2(ii) = list(ii + items_in_hor_menu)
                    listID2(ii) = listID(ii + items_in_hor_menu)
                Next
                ReDim Preserve list(items_in_hor_menu - 1)
                ReDim Preserve listID(items_in_hor_menu - 1)
                ' jj totals the numbers the top row uses, matching
                ' GenerateMenuCodeTopOfDoubleMenu, so the bottom row starts right after them. For
                ' example, a file, a folder with one submenu and a file give 1 + 3 + 1 = 5.
                jj = 0
                For ii = 0 To items_in_hor_menu - 1
                    If listID(ii) = MenuDirFileListIDType.MenuDirAndFile Then
                        jj = jj + 1 + SubMenusInDir(TruncateFileExtension(list(ii)))
                    ElseIf listID(ii) = MenuDirFileListIDType.MenuDir Then
                        jj = jj + 1 + SubMenusInDir(list(ii))
                    End If
                    jj = jj + 1
                Next
                GenerateMenuCodeTopOfDoubleMenu("", 0, list, listID, menu_x, menu_y)
                ' The bottom row sits one menu height below the top row.
                GenerateMenuCode("", jj, list2, listID2, menu_x, CInt(menu_y + menu_height), MenuKindType.RootHorBot)
            End If
        End If


        WriteMenuLine("}")
        MenuConfigBox.SaveFile(programPath & "/includes/config.js", RichTextBoxStreamType.PlainText)
    End Sub
End Class
