' Stand-in for Microsoft Word's interop library (Word is a host program that is not on this
' machine). Only what CyreNix calls is here: Open reads the document file as plain text, and
' SaveAs writes that text as a filtered HTML page, one paragraph a line.
Namespace Microsoft.Office.Interop.Word

    Public Enum WdSaveFormat
        wdFormatFilteredHTML = 10
    End Enum

    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
    End Enum

    Public Class ApplicationClass
        Public ReadOnly Property Documents As New Documents

        Public ReadOnly Property Application As ApplicationClass
            Get
                Return Me
            End Get
        End Property

        Public Sub Quit(ByRef saveChanges As Object, ByRef originalFormat As Object, ByRef routeDocument As Object)
        End Sub
    End Class

    Public Class Documents
        Public Function Open(ByRef fileName As Object, ParamArray options() As Object) As Document
            Return New Document(System.IO.File.ReadAllLines(CStr(fileName), System.Text.Encoding.Default))
        End Function
    End Class

    Public Class Document
        Private ReadOnly lines() As String

        Friend Sub New(ByVal text() As String)
            lines = text
        End Sub

        Public Sub Activate()
        End Sub

        Public Sub SaveAs(ByRef fileName As Object, ByRef fileFormat As Object, ParamArray options() As Object)
            Dim page As New System.Text.StringBuilder()
            page.AppendLine("<html>")
            page.AppendLine("<head>")
            page.AppendLine("<style>")
            page.AppendLine("p {margin:0cm; margin-bottom:.0001pt}")
            page.AppendLine("</style>")
            page.AppendLine("</head>")
            page.AppendLine("<body lang=EN-US>")
            For Each line As String In lines
                page.AppendLine("<p>" & System.Net.WebUtility.HtmlEncode(line) & "</p>")
            Next
            page.AppendLine("</body>")
            page.AppendLine("</html>")
            System.IO.File.WriteAllText(CStr(fileName), page.ToString(), System.Text.Encoding.Default)
        End Sub

        Public Sub Close(ByRef saveChanges As Object)
        End Sub
    End Class

End Namespace
