' Walks one level of the input tree: it first passes each qualifying file to DoFile, then recurses
' into each qualifying subdirectory. Around each recursive call it makes, enters and leaves the
' matching remote directory, or only creates local output directories in test mode.
Imports System.IO
Imports Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Function DoDir(ByVal rel_path As String) As Boolean
        Dim ii As Integer
        Dim topOfDir As String
        Dim list() As String
        Dim listID() As DirListIDType

        If test_mode = True Then System.IO.Directory.CreateDirectory(outputPath + rel_path)

        DirFileList(inputPath & rel_path, list, listID)

        'Process files 1 level down from this dir
        For ii = 0 To list.Length - 1
            ' Files are all handled before any subdirectory, and the first False from DoFile stops
            ' the whole walk.
            If listID(ii) = DirListIDType.LinkFile Or listID(ii) = DirListIDType.MenuDirAndFile Or listID(ii) = DirListIDType.MenuFile Then
                If DoFile(list(ii), rel_path) = False Then Return False
            End If
        Next

        'Process all dirs 1 down from this dir
        For ii = 0 To list.Length - 1
            If listID(ii) = DirListIDType.LinkDir Or listID(ii) = DirListIDType.MenuDir Or listID(ii) = DirListIDType.MenuDirAndFile Then
                topOfDir = TopOfPath(list(ii))
                ' For MenuDirAndFile entries the directory to descend into is the entry's last
                ' path part with its extension removed.
                If listID(ii) = DirListIDType.MenuDirAndFile Then topOfDir = TruncateFileExtension(topOfDir)
                If test_mode = False Then
                    ftp.MakeDir(topOfDir)
                    ftp.ChangeWorkDir(topOfDir)
                End If
                If DoDir(rel_path & "\" & topOfDir) = False Then Return False
                ' Going back up after each child keeps the remote working directory matching
                ' rel_path for the next sibling. An early False return skips this step.
                If test_mode = False Then ftp.ChangeToUpDir()
            End If
        Next

        Return True
    End Function

End Class
