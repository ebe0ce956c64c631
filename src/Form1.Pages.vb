' Turns source pages into finished site pages and puts them in place: a local output folder in
' test mode, otherwise an FTP upload. DoFile is the entry point; it skips files not newer than
' their update record and chooses a handler by extension. Word documents are first saved as HTML
' by Word, and that HTML goes through DoWebFile, which merges the page's style block and body into
' the template lines in prototipe. After a live upload, updateRecords gets the source file's write
' time so later runs skip it. Several steps share the form's test_mode flag, ftp session and
' file_buf buffer.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the head additions placed right after the template's opening lines: the title from
    ''' tbCName, a credit comment naming the retailer, a script that preloads the four menu
    ''' background images at the configured menu and submenu sizes, and the two menu script
    ''' includes. out_link_ref is the site root used to build each include and image URL.
    ''' </summary>
    Private Sub WriteWebTop(ByRef streamWriter As StreamWriter, ByVal out_link_ref As String)

        streamWriter.WriteLine("")
        streamWriter.WriteLine("<title>" & tbCName.Text & "</title>")
        streamWriter.WriteLine("")
        streamWriter.WriteLine("<!-- This website was automatically generated for " & tbCName.Text & " --> ")
        streamWriter.WriteLine("<!-- by CyreNix (http://www.pagegen.example) - The world's fastest web generator --> ")
        streamWriter.WriteLine("<!-- via the retailer " & affiliateName & " (http://" & affiliateweb & " )  --> ")
        streamWriter.WriteLine("<!-- Copyright © " & Now.Year & "  All rights reserved. --> ")
        streamWriter.WriteLine("")

        streamWriter.WriteLine("	<SCRIPT language=""JavaScript"">	")
        streamWriter.WriteLine("	<!--	")
        streamWriter.WriteLine("	if (document.images)	")
        streamWriter.WriteLine("	{	")
        streamWriter.WriteLine("	  pic1= new Image(" & menu_width & "," & menu_height & "); 	")
        streamWriter.WriteLine("	  pic1.src=""" & out_link_ref & "/includes/bgmenu.gif""; 	")
        streamWriter.WriteLine("	  pic2= new Image(" & menu_width & "," & menu_height & "); 	")
        streamWriter.WriteLine("	  pic2.src=""" & out_link_ref & "/includes/bgmenu2.gif""; 	")
        streamWriter.WriteLine("	  pic3= new Image(" & submenu_width & "," & submenu_height & "); 	")
        streamWriter.WriteLine("	  pic3.src=""" & out_link_ref & "/includes/bgsubmenu.gif""; 	")
        streamWriter.WriteLine("	  pic4= new Image(" & submenu_width & "," & submenu_height & "); 	")
        streamWriter.WriteLine("	  pic4.src=""" & out_link_ref & "/includes/bgsubmenu2.gif""; 	")
        streamWriter.WriteLine("	}	")
        streamWriter.WriteLine("	//-->	")
        streamWriter.WriteLine("	</SCRIPT>	")
        streamWriter.WriteLine("")

        streamWriter.WriteLine("<script type=""text/javascript"" src=""" & out_link_ref & "/includes/browser.js"">")
        streamWriter.WriteLine("/***********************************************")
        streamWriter.WriteLine("* Jim's DHTML Menu v5.7- © Sam Carter (scarter@mail.example)")
        streamWriter.WriteLine("* Visit Dynamic Drive: http://www.dynamicdrive.com for script and instructions")
        streamWriter.WriteLine("* This notice must stay intact for use")
        streamWriter.WriteLine("***********************************************/")
        streamWriter.WriteLine("</script><script type=""text/javascript"" src=""" & out_link_ref & "/includes/config.js""></script>")

        streamWriter.WriteLine("")
        streamWriter.WriteLine("")
    End Sub

    ''' <summary>
    ''' Reads file_in twice, once to buffer its lines and note the style and body tag positions,
    ''' then writes a page that interleaves the template with those parts. In test mode the result
    ''' is the final .htm in the output tree. Otherwise it goes to a temporary file that is
    ''' uploaded, deleted and recorded. Returns False only when an upload fails.
    ''' </summary>
    Private Function DoWebFile(ByVal file_in As String, ByVal rel_path As String) As Boolean

        Dim styleBegin, styleEnd, bodyBegin, bodyEnd, subs_index As Integer
        Dim file_out, fTruncate, out_link_ref As String
        Dim index As Integer
        Dim path_to_root As String
        Dim streamReader As StreamReader
        Dim streamWriter As StreamWriter
        Dim line As String
        Dim i, j, buf_t_length As Integer

        streamReader = New StreamReader(file_in, System.Text.Encoding.Default)

        styleBegin = -1
        styleEnd = -1
        bodyBegin = -1
        bodyEnd = -1

        ' buf_t_length holds the index of the last buffered line, so -1 means nothing is buffered
        ' yet.
        buf_t_length = -1

        Do
            line = streamReader.ReadLine()
            If line Is Nothing Then Exit Do
            buf_t_length = buf_t_length + 1
            ' The buffer grows by 1000 slots once fewer than five free slots remain. It is reused
            ' across calls and never shrinks, so only entries up to buf_t_length belong to the
            ' current file.
            If (file_buf.Length - 5) < buf_t_length Then
                ReDim Preserve file_buf(file_buf.Length + 1000)
            End If
            file_buf(buf_t_length) = line
            ' Tag matching uses the lowercased copy, so "<BODY" is found too, while file_buf keeps
            ' the original casing. If a tag appears more than once, the last line containing it
            ' wins.
            line = line.ToLower

            If line.IndexOf("<style>") <> -1 Then
                styleBegin = buf_t_length
            End If
            If line.IndexOf("</style>") <> -1 Then
                styleEnd = buf_t_length
            End If
            If line.IndexOf("<body") <> -1 Then
                bodyBegin = buf_t_length
            End If
            If line.IndexOf("</body>") <> -1 Then
                bodyEnd = buf_t_length
            End If
        Loop

        streamReader.Close()

        ' fTruncate is the bare file name without folder or extension, for example "about" for
        ' "C:\in\news\about.htm". It names both the output file and the upload target.
        fTruncate = TruncateFileExtension(TopOfPath(file_in))
        If test_mode Then
            ' In test mode, links point into the local output folder through a file URL, so the
            ' generated pages can be browsed straight from disk.
            out_link_ref = "file:///" & outputPath_f
            file_out = outputPath & rel_path & "\" & fTruncate & ".htm"
        Else
            out_link_ref = tbURL.Text
            file_out = Path.GetTempFileName()
        End If

        streamReader = New StreamReader(file_in, System.Text.Encoding.Default)
        streamWriter = New StreamWriter(file_out, False, System.Text.Encoding.Default)

        ' Output order: template head lines, the extra head block, the source's style lines,
        ' template lines up to the body tag, a merged body tag, template lines up to the content
        ' marker, the converted source body, and the rest of the template. The line at prt_content
        ' itself is never written; the source body takes its place.
        For i = 0 To prt_head
            streamWriter.WriteLine(prototipe(i))
        Next

        WriteWebTop(streamWriter, out_link_ref)

        ' The style block is copied only when both the opening and closing style lines were found.
        ' Both tag lines are included.
        If styleBegin <> -1 And styleEnd <> -1 Then
            For j = styleBegin To styleEnd
                streamWriter.WriteLine(file_buf(j))
            Next
        End If

        For i = prt_head + 1 To prt_head2
            streamWriter.WriteLine(prototipe(i))
        Next

        For i = prt_head2 + 1 To prt_body - 1
            streamWriter.WriteLine(prototipe(i))
        Next

        ' Combines the source's body attributes with the template's and adds the menu init
        ' handler. For "<body lang=EN-GB>" and a template line "<body class=main>", the result is
        ' "<body lang=EN-GB  class=main onload="init()">". Substring(5) removes "<body" from the
        ' template tag, and TrimEnd removes the closing ">" from both.
        streamWriter.WriteLine(file_buf(bodyBegin).TrimEnd(">"c) & " " & prototipe(prt_body).TrimEnd(">"c).Substring(5) & " onload=""init()"">")

        For i = prt_body + 1 To prt_content - 1
            streamWriter.WriteLine(prototipe(i))
        Next

        For j = bodyBegin + 1 To bodyEnd - 1
            line = file_buf(j)
            subs_index = 0
            ' Rewrites every ".doc" reference in the body so links to other Word documents point
            ' at the generated pages.
            index = line.IndexOf(".doc")
            Do While index <> -1
                'Find the beginning of the sub-string
                For i = index To 0 Step -1
                    If line.Chars(i) = """" Then
                        subs_index = i
                        Exit For
                    End If
                Next
                'Do not alter the document name if it is an external link
                If line.IndexOf("www.", subs_index, index - subs_index + 1) = -1 And line.IndexOf("http://", subs_index, index - subs_index + 1) = -1 And line.IndexOf("https://", subs_index, index - subs_index + 1) = -1 Then
                    If test_mode Or cbHTMLOnly.Checked Then
                        ' Keeps the dot and swaps the three letters after it. "page.doc" becomes
                        ' "page.htm" locally or in HTML-only mode, and "page.php" otherwise.
                        line = line.Substring(0, index + 1) & "htm" & line.Substring(index + 4)
                    Else
                        line = line.Substring(0, index + 1) & "php" & line.Substring(index + 4)
                    End If
                End If
                ' Searching resumes one character past the previous match. The replacement has the
                ' same length, so positions stay valid.
                index = line.IndexOf(".doc", index + 1)
            Loop
            line = csnippets.updateLine(line)
            streamWriter.WriteLine(line)
        Next

        For i = prt_content + 1 To prototipe.Length - 1
            streamWriter.WriteLine(prototipe(i))
        Next

        'Add default web stats if selected
        If cbWebstats.Checked And Not test_mode Then
            streamWriter.WriteLine("<?php")
            ' The stats page name is the relative folder plus the file name, with its prefix code
            ' and extension removed.
            streamWriter.WriteLine("define(""_BBC_PAGE_NAME"", """ & rel_path & "\" & TruncateFileExtension(TruncatePrefixCodeBeforeString(TopOfPath(file_in))) & """);")

            path_to_root = ""
            ' Adds one "../" for each slash or backslash in rel_path. For "\news\old" that gives
            ' "../../", which points from the page's folder back to the site root where the
            ' webstats folder lives.
            For index = 0 To rel_path.Length - 1
                If rel_path.Chars(index) = "\" Or rel_path.Chars(index) = "/" Then
                    path_to_root = path_to_root & "../"
                End If
            Next

            streamWriter.WriteLine("define(""_BBCLONE_DIR"", """ & path_to_root & "webstats/"");")
            streamWriter.WriteLine("define(""COUNTER"", _BBCLONE_DIR.""mark_page.php"");")
            streamWriter.WriteLine("if (is_readable(COUNTER)) include_once(COUNTER);")
            streamWriter.WriteLine("?>")
        End If

        streamReader.Close()
        streamWriter.Close()

        If Not test_mode Then
            If cbHTMLOnly.Checked Then
                ' When the source is the chosen home page, the same output is uploaded a second
                ' time as the index file. Extensions are dropped before the comparison, so a .htm
                ' generated from the .doc home page still matches.
                If Not FTPFileUpload(file_out, fTruncate & ".htm") Then Return False
                'Add default file as well if necessary
                If BackToForwardSlash(TruncateFileExtension(file_in)) = BackToForwardSlash(TruncateFileExtension(tbHome.Text)) Then
                    If Not FTPFileUpload(file_out, "index.htm") Then Return False
                End If
            Else
                If Not FTPFileUpload(file_out, fTruncate & ".php") Then Return False
                'Upload the default file if necessary
                If BackToForwardSlash(TruncateFileExtension(file_in)) = BackToForwardSlash(TruncateFileExtension(tbHome.Text)) Then
                    If Not FTPFileUpload(file_out, "index.php") Then Return False
                End If
            End If
            File.Delete(file_out) 'Delete temporary file
            ' The record uses file_in's write time. For converted Word files that is the generated
            ' HTML, and DoDocFile then records the .doc itself.
            updateRecords.AddUpdateFile(File.GetLastWriteTime(file_in), WebRelativeTopOfPath(file_in))
            updateRecords.SaveFile()
        End If

        Return True
    End Function

    'Do a Word Document
    Private Function DoDocFile(ByRef file_path As String, ByRef rel_path As String) As Boolean

        Dim file_new, fTruncate As String
        Dim e As Exception

        'Do the conversion of the Word doc to HTML
        Try
            'Open the Word document.
            buf_fileName = file_path
            ' Opens the document through Word automation. Any failure while opening, saving or
            ' closing is reported as an open error, and the file is abandoned.
            buf_WordDoc = buf_WordApp.Documents.Open(buf_fileName, buf_missing, buf_readOnly, _
                    buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_isVisible, _
                    buf_missing, buf_missing, buf_missing)
            buf_WordDoc.Activate()
            'Save the word doc  as a HTML file.
            fTruncate = TruncateFileExtension(TopOfPath(file_path))
            buf_fileName = inputPath & rel_path & "\" & fTruncate & ".htm"
            buf_WordDoc.SaveAs(buf_fileName, buf_fileFormat, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing, buf_missing)
            ' The document is closed without saving, so the source .doc is left unchanged.
            buf_WordDoc.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
        Catch e
            ShowError("Error opening Word Document" & file_path & ". This can be because the file is corrupted or because you do not have the correct MS-Word version. Version 10 or newer is required.", "Error opening Word Document")
            Return False
        End Try

        'Up load all or relevant image files
        If Directory.Exists(inputPath & rel_path & "\" & fTruncate & "_files") Then
            If test_mode Then
                If Directory.Exists(outputPath & rel_path & "\" & fTruncate & "_files") Then
                    'Delete old files in output folder
                    Directory.Delete(outputPath & rel_path & "\" & fTruncate & "_files", True)
                End If
                'If the two files are physical on the same disk, move accross. If not, copy/update across
                If Path.GetPathRoot(inputPath) = Path.GetPathRoot(outputPath) Then
                    Directory.Move(inputPath & rel_path & "\" & fTruncate & "_files", outputPath & rel_path & "\" & fTruncate & "_files")
                Else
                    CopyDirs(inputPath & rel_path & "\" & fTruncate & "_files", outputPath & rel_path & "\" & fTruncate & "_files")
                    System.IO.Directory.Delete(inputPath & rel_path & "\" & fTruncate & "_files", True)
                End If
            Else
                'If the directory does not exist then create one
                ftp.MakeDir(fTruncate & "_files")
                ftp.ChangeWorkDir(fTruncate & "_files")
                'Upload all images and files
                If Not FTPUploadDir(inputPath & rel_path & "\" & fTruncate & "_files") Then Return False
                ftp.ChangeToUpDir()
                Directory.Delete(inputPath & rel_path & "\" & fTruncate & "_files", True)
            End If
        End If

        file_new = inputPath & rel_path & "\" & fTruncate & ".htm"

        'File search engine on first pass
        If cbSearchEngine.Checked And Not test_mode Then SearchEngine.DoHtmlFile(file_new, tbURL.Text & BackToForwardSlash(rel_path) & "/" & TruncateFileExtension(TopOfPath(file_path)) & ".php")

        'Clean and upload file
        Dim uploaded As Boolean = DoWebFile(file_new, rel_path)

        File.Delete(file_new)
        If Not uploaded Then Return False

        If Not test_mode Then
            updateRecords.AddUpdateFile(File.GetLastWriteTime(file_path), WebRelativeTopOfPath(file_path))
            updateRecords.SaveFile()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Indexes the page under its .php URL when the search engine option is on and the run is live,
    ''' then hands it to DoWebFile.
    ''' </summary>
    Private Function DoHtmlFile(ByRef file_path As String, ByRef rel_path As String) As Boolean

        'File search engine on first pass
        If cbSearchEngine.Checked And Not test_mode Then SearchEngine.DoHtmlFile(file_path, tbURL.Text & BackToForwardSlash(rel_path) & "/" & TruncateFileExtension(TopOfPath(file_path)) & ".php")

        'Clean and upload file
        If Not DoWebFile(file_path, rel_path) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Like DoHtmlFile, except the indexed URL keeps the file's own name and extension.
    ''' </summary>
    Private Function DoPHPFile(ByRef file_path As String, ByRef rel_path As String) As Boolean

        'File search engine on first pass
        If cbSearchEngine.Checked And Not test_mode Then SearchEngine.DoHtmlFile(file_path, tbURL.Text & BackToForwardSlash(rel_path) & "/" & TopOfPath(file_path))
        'Clean and upload file
        If Not DoWebFile(file_path, rel_path) Then Return False

        Return True
    End Function

    'The main entry function to put a file live
    Private Function DoFile(ByRef file_path As String, ByRef rel_path As String) As Boolean

        Dim ext As String

        Console.WriteLine(file_path)

        'Upload all files in menu folders
        If ValidMenuFile(file_path) Or ValidLinkFile(file_path) Then

            'Check if file is newer than last modified
            If Not test_mode And Not updateRecords.Earlier(updateRecords.GetDate(WebRelativeTopOfPath(file_path)), File.GetLastWriteTime(file_path)) Then
                Console.WriteLine("Skipped: " & file_path)
                Return True
            End If

            'Update the current file being worked on- for use with error propaging
            LabelWrite(file_path)

            ext = FileExtension(file_path).ToLower

            'Select the appropriate function to use for a given extension type
            If ext = "doc" Then
                If Not DoDocFile(file_path, rel_path) Then Return False
            ElseIf (ext = "htm" Or ext = "html") And Not IsPlainFile(file_path) Then
                If Not DoHtmlFile(file_path, rel_path) Then Return False
            ElseIf ext = "php" And Not IsPlainFile(file_path) Then
                If Not DoPHPFile(file_path, rel_path) Then Return False
            ElseIf ValidMenuFile(file_path) Or ValidLinkFile(file_path) Then
                If test_mode Then
                    File.Copy(file_path, outputPath & rel_path & "\" & TopOfPath(file_path), True)
                Else
                    If Not FTPFileUpload(file_path, TopOfPath(file_path)) Then Return False
                    'Upload the default file if necessary
                    If file_path = tbHome.Text Then
                        If Not FTPFileUpload(file_path, "index." & FileExtension(file_path)) Then Return False
                    End If
                    updateRecords.SaveFile()
                End If
            End If

            ' The progress bar advances once per processed file, including plain copies.
            pgBar.PerformStep()

        End If
        Return True
    End Function

    'Get the home page
    Private Sub ButtonSelectHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectHomePage.Click
        'Show the dialog and get result.
        Dim result As System.Windows.Forms.DialogResult
        Dim file_path, ext As String
        Dim stream_test As FileStream
        'Allow only Word Documents
        OpenFileDialog1.Filter = "Word Documents (*.doc)|*.doc"

        If last_doc_path <> "" Then
            OpenFileDialog1.InitialDirectory = last_doc_path
        End If

        result = OpenFileDialog1.ShowDialog()
        If result = DialogResult.OK Then
            last_doc_path = PathOfTop(OpenFileDialog1.FileName)

            file_path = OpenFileDialog1.FileName
            Try
                stream_test = File.Create(PathOfTop(file_path) & "\zzxxzzxx.tmp")
                stream_test.Close()
                File.Delete(PathOfTop(file_path) & "\zzxxzzxx.tmp")
            Catch
                MessageBox.Show("Error! Please make sure that your input folder is writable.", "Select home page", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try

            ext = FileExtension(file_path).ToLower
            ' Only .doc, .htm and .php are accepted, even though the dialog filter shows only .doc
            ' files. On success the Go button is enabled.
            If ext <> "doc" And ext <> "htm" And ext <> "php" Then
                MessageBox.Show("You must select a MS-Word document for your home page.", "Select home page", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                tbHome.Text = file_path
                butGo.Enabled = True
                tbHome.Parent.Refresh()
            End If
        ElseIf result = DialogResult.Cancel And butGo.Enabled Then
        Else
            butGo.Enabled = False
        End If

    End Sub

End Class
