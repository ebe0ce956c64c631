''' <summary>
''' Code snippets of the input folder's Code_Snippets folder. Each file is a snippet named by its
''' file name without extension, and every [name] in a page line is replaced by its text.
''' </summary>
Public Class CodeSnippets
    Private newLine As String
    Private names() As String
    Private codes() As String

    Public Sub Init(ByVal newLine As String)
        Me.newLine = newLine
        ReDim names(-1)
        ReDim codes(-1)
    End Sub

    ''' <summary>
    ''' A missing folder means no snippets.
    ''' </summary>
    Public Sub loadCode(ByVal folder As String)
        If Not IO.Directory.Exists(folder) Then Exit Sub
        Dim files() As String = IO.Directory.GetFiles(folder)
        ReDim names(files.Length - 1)
        ReDim codes(files.Length - 1)
        For i As Integer = 0 To files.Length - 1
            names(i) = "[" & Form1.TruncateFileExtension(Form1.TopOfPath(files(i))) & "]"
            ' The snippet's lines are joined with the newline string given to Init.
            codes(i) = String.Join(newLine, IO.File.ReadAllLines(files(i), System.Text.Encoding.Default))
        Next
    End Sub

    Public Function updateLine(ByVal line As String) As String
        For i As Integer = 0 To names.Length - 1
            line = line.Replace(names(i), codes(i))
        Next
        Return line
    End Function
End Class
