' Keeps a list of file paths, each paired with a date, and stores it in a text file laid out as
' the template name, the entry count, then alternating path and date lines. LoadFile fills the
' list from that file, starting empty when the file is missing or names another template; SaveFile
' writes it back to the name given to the last LoadFile.
Option Explicit On 
Option Strict On

Imports System.IO

Public Class IntelligentUpdator

    ''' <summary>
    ''' paths and dates are parallel arrays: entry i of one belongs with entry i of the other, and
    ''' only the first length slots count.
    ''' </summary>
    Public paths() As String
    Public dates() As Date
    Public length As Integer
    Public fileName, templateName As String

    Public Sub LoadFile(ByVal newTemplateName As String, ByVal newFileName As String)

        fileName = newFileName 'this is for later use when saving the file
        templateName = newTemplateName

        If IO.File.Exists(newFileName) = False Then
            Resize(0)
        Else
            Dim fromFile As StreamReader = New StreamReader(newFileName, System.Text.Encoding.Default)

            'first check that template is not different
            If fromFile.ReadLine() <> newTemplateName Then
                Resize(0)
                ' Jumps to the close so the reader is still closed while the file's entries are
                ' skipped.
                GoTo exitSF
            End If

            'continue reading
            Resize(CInt(fromFile.ReadLine()))
            For i As Integer = 0 To length - 1
                paths(i) = fromFile.ReadLine()
                dates(i) = CDate(fromFile.ReadLine())
            Next

            'close
exitSF:
            fromFile.Close()
        End If
    End Sub

    Public Sub SaveFile()

        Dim toFile As StreamWriter = New StreamWriter(fileName, False, System.Text.Encoding.Default)
        toFile.WriteLine(templateName)

        toFile.WriteLine(length)
        For i As Integer = 0 To length - 1
            toFile.WriteLine(paths(i))
            ' The path-then-date pair order here must match the order LoadFile reads them in.
            toFile.WriteLine(dates(i))
        Next

        toFile.Close()
    End Sub

    Public Sub FlushAllDataFromMemory()
        Resize(0)
    End Sub

    Private Sub Resize(ByVal size As Integer)
        length = size
        ' With size 0 the upper bound becomes -1, giving an empty array; Preserve keeps existing
        ' pairs, so growing adds one slot at the end and shrinking drops the last.
        ReDim Preserve paths(size - 1)
        ReDim Preserve dates(size - 1)
    End Sub

    Public Sub AddUpdateFile(ByVal newDate As Date, ByVal newPath As String)
        Dim dateIndex As Integer

        If newPath = "" Then Exit Sub

        ' A path already stored is never added twice; it keeps the later of its stored and new
        ' dates.
        dateIndex = GetIndex(newPath)
        If dateIndex = -1 Then
            'new date so add to array
            Resize(length + 1)
            dates(length - 1) = newDate
            paths(length - 1) = newPath
        Else
            'date already exist so just update it (if newer)
            If dates(dateIndex) < newDate Then dates(dateIndex) = newDate
        End If

    End Sub

    Private Function GetIndex(ByVal path As String) As Integer
        For i As Integer = 0 To length - 1
            If paths(i) = path Then Return i
        Next
        Return -1
    End Function

    Public Function GetDate(ByVal path As String) As Date
        Dim index As Integer

        index = GetIndex(path)
        ' Paths not in the list get this fixed date rather than an error.
        If index = -1 Then Return CDate("1980/01/01 12:00:00 AM")
        Return dates(index)

    End Function

    Public Sub RemoveDate(ByVal path As String)
        Dim index As Integer

        index = GetIndex(path)
        If index <> -1 Then
            ' Shifts later pairs down over the removed one, then Resize drops the leftover last
            ' slot; removing index 1 of 3 moves entry 2 to 1 and length becomes 2.
            For i As Integer = index + 1 To length - 1
                paths(i - 1) = paths(i)
                dates(i - 1) = dates(i)
            Next
            Resize(length - 1)
        End If

    End Sub

    Public Function GetTemplateName() As String
        Return templateName
    End Function

    Public Function Earlier(ByVal date1 As Date, ByVal date2 As Date) As Boolean
        ' Dividing Ticks by TicksPerSecond gives whole seconds, so any fraction of a second is
        ' ignored. For example, 12:00:00.2 against 12:00:00.9 returns False.
        If Math.Floor(CDbl(date1.Ticks) / TimeSpan.TicksPerSecond) < Math.Floor(CDbl(date2.Ticks) / TimeSpan.TicksPerSecond) Then Return True
        Return False
    End Function

End Class
