' Path and file-name helpers, plus folder scans that decide which files and folders become menu
' entries, which become links, and how many of each there are. TopOfPath, PathOfTop, FileExtension
' and TruncateFileExtension split a path at its last separator or dot. The prefix functions split
' a leading code such as "12" or "3px" off a name. ValidMenuFile and ValidLinkFile classify single
' files against menu_file_ext and link_file_ext, and the Dir checks and counters apply them
' recursively. DirFileList and DirFileListMenu merge a folder's sorted files and subfolders into
' one ordered list, pairing a document with the folder of the same name. The remaining routines
' copy a folder's files, upload a tree over FTP, and write to the menu box, the status label and
' message boxes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the leading code of a file name after its directory part and last extension are
    ''' removed. The code is digits followed by any run of the letters p or x in either case; either
    ''' run may be empty, but not both. It must be followed by a dot and then at least one character
    ''' that is not a space, otherwise the result is "". So "3px.Name.doc" gives "3px", "x.Name"
    ''' gives "x" and "12Intro.doc" gives "".
    ''' </summary>
    Private Function GetFilePrefixCode(ByVal file As String) As String
        file = TruncateFileExtension(TopOfPath(file))

        ' Character codes 48 to 57 are '0' to '9'. The bounds check after each step stops a name
        ' made only of digits at its length.
        Dim i As Integer = 0
        While Asc(file.Chars(i)) >= 48 And Asc(file.Chars(i)) <= 57
            i += 1
            If i >= file.Length Then
                Exit While
            End If
        End While

        If i < file.Length Then
            ' ToLower lets P and X match as well. The loop is only entered while characters
            ' remain, because Chars(i) would otherwise read past the end.
            While "p" = file.ToLower.Chars(i) Or "x" = file.ToLower.Chars(i)
                i += 1
                If i >= file.Length Then
                    Exit While
                End If
            End While
        End If

        ' i = 0 here means no code characters were found, so a name that starts with a dot has no
        ' code.
        If i <> 0 And i < file.Length Then
            If "." = file.Chars(i) Then
                i = i + 1
                While " " = file.Chars(i)
                    i += 1
                    If i >= file.Length Then
                        Exit While
                    End If
                End While
                ' A code followed only by a dot and spaces is treated as if there were no code.
                If i >= file.Length Then
                    i = 0
                End If
            Else
                i = 0
            End If
        Else
            i = 0
        End If

        ' Example: "12.Intro" leaves i at 3 after the dot, so the code returned is "12"; the dot and
        ' spaces of "12. Intro" are trimmed off. With no prefix, i is 0 and the result is "".
        Return file.Substring(0, Math.Max(0, i - 1)).TrimEnd(" "c, "."c)
    End Function

    ''' <summary>
    ''' Runs the same prefix scan as GetFilePrefixCode but keeps the extension, and returns what
    ''' follows the code, its dot and the spaces after the dot. "12. Intro.doc" gives "Intro.doc". A
    ''' name without a valid code comes back whole, without its directory part.
    ''' </summary>
    Private Function TruncatePrefixCodeBeforeString(ByVal filename As String) As String
        filename = TopOfPath(filename)

        Dim i As Integer = 0
        While Asc(filename.Chars(i)) >= 48 And Asc(filename.Chars(i)) <= 57
            i += 1
            If i >= filename.Length Then
                Exit While
            End If
        End While

        If i < filename.Length Then
            While "p" = filename.ToLower.Chars(i) Or "x" = filename.ToLower.Chars(i)
                i += 1
                If i >= filename.Length Then
                    Exit While
                End If
            End While
        End If

        If i <> 0 And i < filename.Length Then
            If "." = filename.Chars(i) Then
                i = i + 1
                While " " = filename.Chars(i)
                    i += 1
                    If i >= filename.Length Then
                        Exit While
                    End If
                End While
                If i >= filename.Length Then
                    i = 0
                End If
            Else
                i = 0
            End If
        Else
            i = 0
        End If

        ' With i = 0 the name is returned unchanged; otherwise the result starts at the first
        ' character after the spaces.
        Return filename.Substring(i)
    End Function

    ''' <summary>
    ''' Returns the text after the last dot of the final path segment, without the dot and in its
    ''' original case. "C:\v1.2\a.b.DOC" gives "DOC", and a name with no dot gives "". Most callers
    ''' lower-case the result before comparing it.
    ''' </summary>
    Public Shared Function FileExtension(ByVal file As String) As String
        file = TopOfPath(file)
        Dim dotLocation As Integer = 0
        ' InStrRev gives the 1-based position of the dot, which as a 0-based Substring start
        ' points at the character just after it.
        dotLocation = InStrRev(file, ".", Len(file), CompareMethod.Text)
        If dotLocation = 0 Then
            Return ""
        Else
            Return file.Substring(dotLocation)
        End If
    End Function

    ''' <summary>
    ''' Removes the last dot and everything after it, so "C:\a\12.Intro.doc" becomes
    ''' "C:\a\12.Intro". The whole string is searched and the directory part is kept. DirFileList
    ''' and DirFileListMenu use this to turn a document path into the path of its same-named folder.
    ''' </summary>
    Public Shared Function TruncateFileExtension(ByVal file As String) As String
        Dim dotLocation As Integer = 0
        dotLocation = InStrRev(file, ".", Len(file), CompareMethod.Text)
        If dotLocation = 0 Then
            Return file
        Else
            Return file.Substring(0, dotLocation - 1)
        End If
    End Function

    ''' <summary>
    ''' Returns a copy with every backslash turned into a slash; path itself is left unchanged even
    ''' though it is passed ByRef.
    ''' </summary>
    Private Function BackToForwardSlash(ByRef path As String) As String
        Return path.Replace("\", "/")
    End Function

    ''' <summary>
    ''' Makes an absolute path relative by cutting off the first prefix it starts with (IndexOf =
    ''' 0). The prefixes are tried in order: inputPath, then the selected template's folder under
    ''' programPath\templates, then programPath itself. The templates test must come before the
    ''' plain programPath test, because template paths also start with programPath. Any other path
    ''' gives "", and a console message is written unless its extension is exactly "tmp".
    ''' </summary>
    Private Function WebRelativeTopOfPath(ByVal path As String) As String
        Dim r As String = ""
        If path.IndexOf(inputPath) = 0 Then
            r = path.Substring(Len(inputPath))
        ElseIf path.IndexOf(programPath & "\templates") = 0 Then
            ' The cut length includes the template name currently shown in cbTemplates, so the
            ' result is relative to that template's own folder.
            r = path.Substring(Len(programPath & "\templates\" & cbTemplates.Text))
        ElseIf path.IndexOf(programPath) = 0 Then
            r = path.Substring(Len(programPath))
        Else
            r = ""
            If FileExtension(path) <> "tmp" Then
                Console.WriteLine("Unknown WebRelativeTopOfPath for >> " & path)
            End If
        End If
        Return r
    End Function

    ''' <summary>
    ''' Returns the last path segment, after whichever of / or \ occurs last, so "C:\site/img\a.png"
    ''' gives "a.png". With no separator InStrRev returns 0 and the whole string comes back; a
    ''' trailing separator gives "".
    ''' </summary>
    Public Shared Function TopOfPath(ByRef path As String) As String
        Dim secondTo, toTop As Integer
        Dim pathlen As Integer = Len(path)
        toTop = InStrRev(path, "/", pathlen, CompareMethod.Text)
        secondTo = InStrRev(path, "\", pathlen, CompareMethod.Text)
        If toTop < secondTo Then toTop = secondTo

        Return path.Substring(toTop)
    End Function

    ''' <summary>
    ''' Returns the segment index_from_top places from the end, counting from 1: for "a\b\c", 1
    ''' gives "c" and 2 gives "b". Each pass sets backFrom to just before the previous separator and
    ''' finds the separator before that. After the loop the segment runs from 1-based position toTop
    ''' + 1 to backFrom.
    ''' </summary>
    Private Shared Function TopOfPath(ByRef path As String, ByRef index_from_top As Integer) As String
        Dim foundIndex, secondTo, toTop, backFrom, i As Integer
        Dim s As String = path
        foundIndex = Len(path)
        toTop = Len(path) + 1
        i = 0
        For i = 1 To index_from_top
            backFrom = toTop - 1
            toTop = InStrRev(s, "/", backFrom, CompareMethod.Text)
            secondTo = InStrRev(s, "\", backFrom, CompareMethod.Text)
            If toTop < secondTo Then toTop = secondTo
        Next

        ' The 0-based start toTop is the character right after the 1-based separator position, and
        ' backFrom - toTop is the segment's length; for index 2 on "a\b\c" that is Substring(2,
        ' 1).
        Return path.Substring(toTop, backFrom - toTop)

    End Function

    ''' <summary>
    ''' Counterpart of TopOfPath: returns everything before the last / or \, without the separator,
    ''' so "C:\a\b.doc" gives "C:\a". The path must contain a separator, since toTop - 1 would
    ''' otherwise be -1.
    ''' </summary>
    Public Shared Function PathOfTop(ByRef path As String) As String
        Dim secondTo, toTop As Integer
        Dim pathlen As Integer = Len(path)
        toTop = InStrRev(path, "/", pathlen, CompareMethod.Text)
        secondTo = InStrRev(path, "\", pathlen, CompareMethod.Text)
        If toTop < secondTo Then toTop = secondTo

        Return path.Substring(0, toTop - 1)
    End Function

    ''' <summary>
    ''' Appends each element of ar to MenuConfigBox as its own line, ending it with a carriage
    ''' return (character 13) alone, the same terminator WriteMenuLine uses.
    ''' </summary>
    Private Sub WriteMenuLines(ByRef ar As Array)
        Dim i As String
        For Each i In ar
            MenuConfigBox.AppendText(i & ChrW(13))
        Next
    End Sub

    Private Sub WriteMenuLine(ByRef s As String)
        MenuConfigBox.AppendText(s & ChrW(13))
    End Sub

    ''' <summary>
    ''' Refresh repaints Label1 at once and DoEvents runs queued window messages, so the text
    ''' appears while a long job keeps the UI thread busy. Other UI events can also be handled
    ''' during that call.
    ''' </summary>
    Private Sub LabelWrite(ByRef s As String)
        Label1.Text = s
        Label1.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Shared so that Shared helpers such as CopyDirs can report errors; DefaultDesktopOnly shows
    ''' the box on the active desktop without an owner window.
    ''' </summary>
    Public Shared Sub ShowError(ByRef msg As String, ByRef topic As String)
        MessageBox.Show(msg, topic, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
            MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
    End Sub


    ''' <summary>
    ''' Counts every file in path and in all subfolders at any depth, without filtering.
    ''' FTPUploadDirRec uploads exactly this set of files.
    ''' </summary>
    Private Function CountFilesInDir(ByVal path As String) As Integer
        Dim dirs() As String
        Dim i, count As Integer

        dirs = IO.Directory.GetFiles(path)
        count = dirs.Length

        dirs = IO.Directory.GetDirectories(path)

        For i = 0 To dirs.Length - 1
            count += CountFilesInDir(dirs(i))
        Next
        Return count
    End Function

    ''' <summary>
    ''' Counts files in path and its subfolders that pass ValidLinkFile or ValidMenuFile. Subfolders
    ''' named code_snippets in any letter case are skipped along with everything below them, but
    ''' path itself is scanned whatever its name.
    ''' </summary>
    Private Function CountDocsInDir(ByVal path As String) As Integer
        Dim dirs() As String
        Dim i, count As Integer

        dirs = IO.Directory.GetFiles(path)
        count = 0
        For i = 0 To dirs.Length - 1
            If ValidLinkFile(dirs(i)) Or ValidMenuFile(dirs(i)) Then count += 1
        Next

        dirs = IO.Directory.GetDirectories(path)

        For i = 0 To dirs.Length - 1
            If TopOfPath(dirs(i)).ToLower <> "code_snippets" Then
                count += CountDocsInDir(dirs(i))
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Same walk and filters as CountDocsInDir, with one more condition. A document counts only
    ''' when updateRecords.Earlier returns True for the date stored under its WebRelativeTopOfPath
    ''' key together with the file's last write time.
    ''' </summary>
    Private Function CountDocsInDirIntelligent(ByVal path As String) As Integer
        Dim dirs() As String
        Dim i, count As Integer

        dirs = IO.Directory.GetFiles(path)
        count = 0
        For i = 0 To dirs.Length - 1
            ' AndAlso keeps the record lookup and the file-time read from running for files that
            ' are not documents.
            If (ValidLinkFile(dirs(i)) Or ValidMenuFile(dirs(i))) AndAlso _
                updateRecords.Earlier(updateRecords.GetDate(WebRelativeTopOfPath(dirs(i))), IO.File.GetLastWriteTime(dirs(i))) Then
                count += 1
            End If
        Next

        dirs = IO.Directory.GetDirectories(path)

        For i = 0 To dirs.Length - 1
            If TopOfPath(dirs(i)).ToLower <> "code_snippets" Then
                count += CountDocsInDirIntelligent(dirs(i))
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Number of entries DirFileListMenu builds for path itself, without descending into
    ''' subfolders; a document and its same-named folder count as one.
    ''' </summary>
    Private Function CountMenuLinksInDirRoot(ByVal path As String) As Integer
        Dim files As String()
        Dim filesID As MenuDirFileListIDType()

        DirFileListMenu(path, files, filesID)
        CountMenuLinksInDirRoot = files.Length
    End Function

    ''' <summary>
    ''' True only for files that IsMenuIgnoredFile accepts and that also have a menu extension,
    ''' compared without regard to case. ValidLinkFile accepts such files and ValidMenuFile rejects
    ''' them, so they are listed as links instead of menu entries.
    ''' </summary>
    Private Function IsMenuIgnoreMenuFile(ByRef filename As String) As Boolean
        If IsMenuIgnoredFile(filename) Then
            For Each item As String In menu_file_ext
                If (FileExtension(filename).ToLower = item.ToLower) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' An extension listed in both link_file_ext and menu_file_ext makes a file both a link and a
    ''' menu file; DirFileList applies the menu test first.
    ''' </summary>
    Private Function ValidLinkFile(ByRef file As String) As Boolean
        If IsMenuIgnoreMenuFile(file) Then Return True
        For Each i As String In link_file_ext
            If FileExtension(file).ToLower = i.ToLower Then Return True
        Next
        Return False
    End Function

    Private Function ValidMenuFile(ByRef file As String) As Boolean
        If IsMenuIgnoreMenuFile(file) Then Return False
        Dim extension As String = FileExtension(file).ToLower

        For Each i As String In menu_file_ext
            ' This test does not depend on the loop item, so a .doc file whose name starts with
            ' "~" is rejected on the first pass whenever menu_file_ext has entries.
            If extension = "doc" And TopOfPath(file).IndexOf("~") = 0 Then Return False
            If extension = i.ToLower Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A folder is a menu folder when it, or any folder below it, holds a valid menu file. The
    ''' depth-first search stops at the first hit. A code_snippets folder (any case) never counts,
    ''' and neither does anything beneath it.
    ''' </summary>
    Private Function ValidMenuDir(ByRef path As String) As Boolean
        If TopOfPath(path).ToLower = "code_snippets" Then Return False
        For Each i As String In IO.Directory.GetFiles(path & "\")
            If ValidMenuFile(i) Then Return True
        Next
        For Each i As String In IO.Directory.GetDirectories(path & "\")
            If ValidMenuDir(i) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same search as ValidMenuDir, but it looks for link files.
    ''' </summary>
    Private Function ValidLinkDir(ByRef path As String) As Boolean
        If TopOfPath(path).ToLower = "code_snippets" Then Return False
        For Each i As String In IO.Directory.GetFiles(path & "\")
            If ValidLinkFile(i) Then Return True
        Next
        For Each i As String In IO.Directory.GetDirectories(path & "\")
            If ValidLinkDir(i) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Counts every menu folder below path at any depth: each valid child adds 1 plus its own
    ''' count, so a child holding two menu subfolders adds 3. Children failing ValidMenuDir are not
    ''' entered, and nothing is missed, because that check already searched everything under them.
    ''' </summary>
    Private Function SubMenusInDir(ByRef path As String) As Integer
        Dim dirs As Array
        Dim i, count As Integer
        dirs = IO.Directory.GetDirectories(path & "\")
        count = 0
        For i = 0 To dirs.Length - 1
            If ValidMenuDir(dirs(i)) Then
                count += 1 + SubMenusInDir(dirs(i))
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Counts every menu entry reachable from path: each listed item adds 1, and folders, including
    ''' a folder paired with a document, also add the count of their contents. A folder holding
    ''' "1.Intro.doc", a "1.Intro" folder with two documents, and "2.End.doc" gives 1 + 2 + 1 = 4.
    ''' </summary>
    Private Function MenuItemsInDirRecurse(ByRef path As String) As Integer
        Dim list() As String
        Dim listID() As MenuDirFileListIDType

        DirFileListMenu(path, list, listID)
        Dim rval As Integer = 0
        Dim i As Integer

        For i = 0 To list.Length - 1
            If listID(i) = MenuDirFileListIDType.MenuFile Then
                rval += 1
            ElseIf listID(i) = MenuDirFileListIDType.MenuDirAndFile Then
                ' The listed path is the document, so removing its extension gives the path of the
                ' paired folder to descend into.
                rval += 1 + MenuItemsInDirRecurse(TruncateFileExtension(list(i)))
            Else
                rval += 1 + MenuItemsInDirRecurse(list(i))
            End If
        Next
        Return rval
    End Function

    ''' <summary>
    ''' Counts only the top-level entries of path, the same number CountMenuLinksInDirRoot returns.
    ''' </summary>
    Private Function MenuItemsInDirNoRecurse(ByRef path As String) As Integer
        Dim list() As String
        Dim listID() As MenuDirFileListIDType

        DirFileListMenu(path, list, listID)
        Return listID.Length
    End Function

    ''' <summary>
    ''' Builds one folder's list of menu and link entries, with their kinds. Files and subfolders
    ''' are each sorted, then merged like two sorted lists, comparing a file's path without its
    ''' extension to the folder path. The output follows name order, and a document lands beside a
    ''' folder of the same name. Entries that are neither menu nor link items are dropped.
    ''' </summary>
    Private Sub DirFileList(ByVal dir As String, ByRef list() As String, ByRef listID() As DirListIDType)
        Dim fileCount As Integer = 0
        Dim dirCount As Integer = 0
        Dim listCount As Integer = 0
        Dim files() As String = IO.Directory.GetFiles(dir)
        Array.Sort(files)

        Dim dirs() As String = IO.Directory.GetDirectories(dir)
        Array.Sort(dirs)

        ' Both arrays are sized for the case where every file and folder is kept, then trimmed.
        ' For an empty folder the upper bound is -1, which gives zero-length arrays.
        ReDim list(files.Length + dirs.Length - 1)
        ReDim listID(files.Length + dirs.Length - 1)

        While fileCount < files.Length And dirCount < dirs.Length
            ' A document matches a folder here. If both are menu items they become one
            ' MenuDirAndFile entry holding the file path, and the folder is consumed. Otherwise
            ' only the file is handled, and the folder stays for a later comparison, where it can
            ' still become a MenuDir or LinkDir.
            If TruncateFileExtension(files(fileCount)) = dirs(dirCount) Then
                If ValidMenuFile(files(fileCount)) Then
                    If ValidMenuDir(dirs(dirCount)) Then
                        list(listCount) = files(fileCount)
                        listID(listCount) = DirListIDType.MenuDirAndFile
                        dirCount += 1
                        listCount += 1
                    Else
                        list(listCount) = files(fileCount)
                        listID(listCount) = DirListIDType.MenuFile
                        listCount += 1
                    End If
                ElseIf ValidLinkFile(files(fileCount)) Then
                    list(listCount) = files(fileCount)
                    listID(listCount) = DirListIDType.LinkFile
                    listCount += 1
                End If
                fileCount += 1

            ElseIf TruncateFileExtension(files(fileCount)) < dirs(dirCount) Then
                If ValidMenuFile(files(fileCount)) Then
                    list(listCount) = files(fileCount)
                    listID(listCount) = DirListIDType.MenuFile
                    listCount += 1
                ElseIf ValidLinkFile(files(fileCount)) Then
                    list(listCount) = files(fileCount)
                    listID(listCount) = DirListIDType.LinkFile
                    listCount += 1
                End If
                fileCount += 1
            Else
                If ValidMenuDir(dirs(dirCount)) Then
                    list(listCount) = dirs(dirCount)
                    listID(listCount) = DirListIDType.MenuDir
                    listCount += 1
                ElseIf ValidLinkDir(dirs(dirCount)) Then
                    list(listCount) = dirs(dirCount)
                    listID(listCount) = DirListIDType.LinkDir
                    listCount += 1
                End If
                dirCount += 1
            End If
        End While

        ' One list is used up, so the rest of the other is classified item by item with no
        ' pairing.
        While fileCount < files.Length
            If ValidMenuFile(files(fileCount)) Then
                list(listCount) = files(fileCount)
                listID(listCount) = DirListIDType.MenuFile
                listCount += 1
            ElseIf ValidLinkFile(files(fileCount)) Then
                list(listCount) = files(fileCount)
                listID(listCount) = DirListIDType.LinkFile
                listCount += 1
            End If
            fileCount += 1
        End While
        While dirCount < dirs.Length
            If ValidMenuDir(dirs(dirCount)) Then
                list(listCount) = dirs(dirCount)
                listID(listCount) = DirListIDType.MenuDir
                listCount += 1
            ElseIf ValidLinkDir(dirs(dirCount)) Then
                list(listCount) = dirs(dirCount)
                listID(listCount) = DirListIDType.LinkDir
                listCount += 1
            End If
            dirCount += 1
        End While

        ' Trims the unused tail so that both arrays hold exactly listCount entries.
        ReDim Preserve list(listCount - 1)
        ReDim Preserve listID(listCount - 1)
    End Sub

    ''' <summary>
    ''' Menu-only version of DirFileList, tagged with MenuDirFileListIDType. A file failing
    ''' ValidMenuFile or a folder failing ValidMenuDir is skipped before any comparison. So pairing
    ''' only happens between a menu document and a menu folder of the same name, and both are
    ''' consumed at once. Link files and folders never appear.
    ''' </summary>
    Private Sub DirFileListMenu(ByVal dir As String, ByRef list() As String, ByRef listID() As MenuDirFileListIDType)
        Dim fileCount As Integer = 0
        Dim dirCount As Integer = 0
        Dim listCount As Integer = 0
        Dim files() As String = IO.Directory.GetFiles(dir)
        Array.Sort(files)

        Dim dirs() As String = IO.Directory.GetDirectories(dir)
        Array.Sort(dirs)

        ReDim list(files.Length + dirs.Length - 1)
        ReDim listID(files.Length + dirs.Length - 1)

        While fileCount < files.Length And dirCount < dirs.Length
            If Not ValidMenuFile(files(fileCount)) Then
                fileCount += 1
            ElseIf Not ValidMenuDir(dirs(dirCount)) Then
                dirCount += 1
            Else
                ' As in DirFileList, a match needs the file path without its extension to equal
                ' the folder path exactly.
                If TruncateFileExtension(files(fileCount)) = dirs(dirCount) Then
                    list(listCount) = files(fileCount)
                    listID(listCount) = MenuDirFileListIDType.MenuDirAndFile
                    dirCount += 1
                    fileCount += 1
                ElseIf TruncateFileExtension(files(fileCount)) < dirs(dirCount) Then
                    list(listCount) = files(fileCount)
                    listID(listCount) = MenuDirFileListIDType.MenuFile
                    fileCount += 1
                Else
                    list(listCount) = dirs(dirCount)
                    listID(listCount) = MenuDirFileListIDType.MenuDir
                    dirCount += 1
                End If
                listCount += 1
            End If
        End While

        While fileCount < files.Length
            If ValidMenuFile(files(fileCount)) Then
                list(listCount) = files(fileCount)
                listID(listCount) = MenuDirFileListIDType.MenuFile
                listCount += 1
            End If
            fileCount += 1
        End While
        While dirCount < dirs.Length
            If ValidMenuDir(dirs(dirCount)) Then
                list(listCount) = dirs(dirCount)
                listID(listCount) = MenuDirFileListIDType.MenuDir
                listCount += 1
            End If
            dirCount += 1
        End While

        ' The trimmed Length is what MenuItemsInDirNoRecurse and CountMenuLinksInDirRoot return.
        ReDim Preserve list(listCount - 1)
        ReDim Preserve listID(listCount - 1)
    End Sub


    ''' <summary>
    ''' Copies the files directly inside source into destination, creating destination if needed and
    ''' overwriting existing files; subfolders are not visited. A failed copy shows an error box,
    ''' and the loop moves on to the next file.
    ''' </summary>
    Public Shared Sub CopyDirs(ByVal source As String, ByVal destination As String)
        Dim files As Array
        Dim i As Integer
        ' Trailing slashes, then trailing backslashes, are trimmed and one backslash is added, so
        ' file names can be appended directly.
        source = source.TrimEnd("/"c).TrimEnd("\"c) & "\"
        files = IO.Directory.GetFiles(source)
        destination = destination.TrimEnd("/"c).TrimEnd("\"c) & "\"
        IO.Directory.CreateDirectory(destination)
        i = 0
        For i = 0 To files.Length - 1
            Try
                IO.File.Copy(files(i), destination & TopOfPath(files(i)), True)
            Catch x As Exception
                ShowError("Error copying " & files(i) & " to " & destination & TopOfPath(files(i)), "Error copying")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Same upload with no progress bar.
    ''' </summary>
    Private Function FTPUploadDirRec(ByVal source As String) As Boolean
        Return FTPUploadDirRec(source, Nothing)
    End Function


    ''' <summary>
    ''' Uploads the files of source into the current remote working directory, then creates each
    ''' subfolder remotely and recurses into it. Names are sent without a path, so the caller must
    ''' first change to the remote target folder. Returns False as soon as an FTPFileUpload call
    ''' fails.
    ''' </summary>
    Private Function FTPUploadDirRec(ByVal source As String, ByRef progres As ProgressBar) As Boolean
        Dim files, dirs As Array
        Dim i As Integer
        files = IO.Directory.GetFiles(source.TrimEnd("\"c) & "\")
        i = 0
        For i = 0 To files.Length - 1
            If FTPFileUpload(files(i), TopOfPath(files(i))) Then
                ' One step per uploaded file, which matches the total CountFilesInDir returns for
                ' source.
                If progres IsNot Nothing Then progres.PerformStep()
            Else
                Return False
            End If

        Next
        dirs = IO.Directory.GetDirectories(source.TrimEnd("\"c) & "\")
        For i = 0 To dirs.Length - 1
            ftp.MakeDir(TopOfPath(dirs(i)))
            ftp.ChangeWorkDir(TopOfPath(dirs(i)))
            If Not FTPUploadDirRec(dirs(i), progres) Then Return False
            ' Going back to the parent after each subfolder keeps the remote directory in step
            ' with the local walk, so the next sibling folder is created at the right level.
            ftp.ChangeToUpDir()
        Next
        Return True
    End Function


End Class
