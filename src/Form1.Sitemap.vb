' Writes the site map page from the prototipe template lines, splicing the site header and an
' indented tree of links to the input folder's pages in at the prt_head, prt_body and prt_content
' markers. GenerateSitemapHREFcode recurses through the folders, writing one line per entry with a
' spacer image 25 pixels wider per level. Test mode writes sitemap.htm into the output folder,
' while live runs fill a temporary file and upload it as sitemap.htm or sitemap.php.
Imports System.IO
Imports Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub GenerateSitemapHREFcode(ByVal dir As String, _
                                        ByVal indent As Integer, _
                                        ByRef buf_streamWriter As StreamWriter)
        Dim Dir_Rel As String
        Dim extension As String
        Dim ii As Integer
        Dim path() As String
        Dim pathID() As MenuDirFileListIDType

        ' Dir_Rel is the folder relative to the input root in URL form, with a trailing slash
        ' unless it is the root. With inputPath C:\site, the dir C:\site\a\b gives a/b/.
        Dir_Rel = BackToForwardSlash(dir.Replace(inputPath, ""))
        Dir_Rel = Dir_Rel.TrimStart("/")
        If Dir_Rel <> "" Then Dir_Rel = Dir_Rel & "/"

        DirFileListMenu(dir, path, pathID)
        For ii = 0 To path.Length - 1
            ' Plain folders appear as text without a link, and their contents are indented one
            ' step further.
            If pathID(ii) = MenuDirFileListIDType.MenuDir Then
                buf_streamWriter.WriteLine("<img src=""/includes/blank.gif"" width=""" & indent & """ height=""1"">" & _
                        TruncatePrefixCodeBeforeString(TopOfPath(path(ii))) & _
                        "<BR>")
                Me.GenerateSitemapHREFcode(dir.TrimEnd("\") & "\" & TopOfPath(path(ii)), indent + 25, buf_streamWriter)
            Else
                extension = FileExtension(path(ii))
                ' doc becomes htm in test or HTML-only mode. On a live, non-HTML-only run, doc,
                ' htm and html all become php.
                If test_mode = True Or cbHTMLOnly.Checked = True Then
                    If extension = "doc" Then extension = "htm"
                Else
                    If extension = "doc" Or extension = "htm" Or extension = "html" Then extension = "php"
                End If

                If pathID(ii) = MenuDirFileListIDType.MenuDirAndFile Then
                    buf_streamWriter.WriteLine("<img src=""/includes/blank.gif"" width=""" & indent & """ height=""1"">" & _
                        "<a href=""" & Dir_Rel & TruncateFileExtension(TopOfPath(path(ii))) & "." & extension & """>" & _
                        TruncateFileExtension(TruncatePrefixCodeBeforeString(TopOfPath(path(ii)))) & _
                        "</a><BR>")
                    ' A MenuDirAndFile entry is both a link and the heading for the folder named
                    ' after the file without its extension.
                    Me.GenerateSitemapHREFcode(dir.TrimEnd("\") & "\" & TruncateFileExtension(TopOfPath(path(ii))), indent + 25, buf_streamWriter)
                ElseIf pathID(ii) = MenuDirFileListIDType.MenuFile Then
                    ' Plain files are listed only when ValidMenuFile accepts them. Entries with
                    ' any other ID are reported on the console and skipped.
                    If ValidMenuFile(path(ii)) = True Then
                        buf_streamWriter.WriteLine("<img src=""/includes/blank.gif"" width=""" & indent & """ height=""1"">" & _
                        "<a href=""" & Dir_Rel & TruncateFileExtension(TopOfPath(path(ii))) & "." & extension & """>" & _
                        TruncateFileExtension(TruncatePrefixCodeBeforeString(TopOfPath(path(ii)))) & _
                        "</a><BR>")
                    End If
                Else
                    Console.WriteLine("Error!!! in GenerateSitemapHREFcode")
                End If
            End If
        Next
    End Sub

    Private Function DoSitemap() As Boolean
        Dim sitemap_URL As String
        Dim sitemap_path As String
        Dim ii As Integer
        Dim buf_streamWriter As StreamWriter
        Dim retc As Boolean

        LabelWrite("Creating Site map")

        If test_mode = True Then
            sitemap_URL = "file:///" & outputPath_f
            sitemap_path = outputPath.TrimEnd("\") + "\sitemap.htm"
        Else
            sitemap_URL = tbURL.Text
            sitemap_path = System.IO.Path.GetTempFileName()
        End If
        buf_streamWriter = New StreamWriter(sitemap_path, False, System.Text.Encoding.Default)

        ' The template is copied in slices around the three marker indices, which have to be
        ' ascending within prototipe.
        For ii = 0 To prt_head
            buf_streamWriter.WriteLine(prototipe(ii))
        Next
        WriteWebTop(buf_streamWriter, sitemap_URL)

        For ii = prt_head + 1 To prt_body - 1
            buf_streamWriter.WriteLine(prototipe(ii))
        Next

        ' Trailing > characters are trimmed so an onload handler calling the menu's init() can be
        ' appended. For example, <body class=x> becomes <body class=x onload="init()">.
        buf_streamWriter.WriteLine(prototipe(prt_body).TrimEnd(">"c) + " onload=""init()"">")
        buf_streamWriter.WriteLine("")

        For ii = prt_body + 1 To prt_content - 1
            buf_streamWriter.WriteLine(prototipe(ii))
        Next

        buf_streamWriter.WriteLine("<div style=""padding-left:20; padding-right:20; padding-top:20; padding-bottom:20;"">")
        buf_streamWriter.WriteLine("<BR>")
        buf_streamWriter.WriteLine("<STRONG>Site map:</STRONG>")
        buf_streamWriter.WriteLine("<BR><BR>")
        GenerateSitemapHREFcode(inputPath, 0, buf_streamWriter)
        buf_streamWriter.WriteLine("</div>")

        For ii = prt_content + 1 To prototipe.Length - 1
            buf_streamWriter.WriteLine(prototipe(ii))
        Next

        ' The page-counter snippet is PHP, so it is written only on live runs.
        If cbWebstats.Checked = True And test_mode = False Then

            buf_streamWriter.WriteLine("<?php")
            buf_streamWriter.WriteLine("define(""_BBC_PAGE_NAME"", ""/Sitemap"");")
            buf_streamWriter.WriteLine("define(""_BBCLONE_DIR"", ""webstats/"");")
            buf_streamWriter.WriteLine("define(""COUNTER"", _BBCLONE_DIR.""mark_page.php"");")
            buf_streamWriter.WriteLine("if (is_readable(COUNTER)) include_once(COUNTER);")
            buf_streamWriter.WriteLine("?>")
        End If

        buf_streamWriter.Close()

        If test_mode = False Then
            If cbHTMLOnly.Checked = True Then
                retc = FTPFileUpload(sitemap_path, "sitemap.htm")
            Else
                retc = FTPFileUpload(sitemap_path, "sitemap.php")
            End If
            ' On a failed upload the temporary file stays on disk and False is passed up to the
            ' caller.
            If retc = False Then
                Return False
            End If
            System.IO.File.Delete(sitemap_path)
        End If

        Return True
    End Function

End Class
