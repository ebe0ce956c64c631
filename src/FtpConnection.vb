Imports System.Net.Sockets

''' <summary>
''' A plain FTP client: one control connection to port 21 of Hostname, passive mode, binary
''' transfers. A lost connection closes the client, so IsConnected turns False.
''' </summary>
Public Class FtpConnection
    Public Hostname, Username, Password As String

    Private client As TcpClient
    Private reader As IO.StreamReader
    Private writer As IO.StreamWriter
    Private lastReply As String = ""

    ''' <summary>
    ''' Logs in and switches to binary transfers. False when the host does not answer or refuses
    ''' the login.
    ''' </summary>
    Public Function Connect() As Boolean
        Try
            client = New TcpClient(Hostname, 21)
            reader = New IO.StreamReader(client.GetStream(), New System.Text.UTF8Encoding(False))
            writer = New IO.StreamWriter(client.GetStream(), New System.Text.UTF8Encoding(False))
            writer.NewLine = vbCrLf
            writer.AutoFlush = True
        Catch ex As Exception
            Disconnect()
            Return False
        End Try
        Dim code As Integer = ReadReply()
        If code = 220 Then code = Command("USER " & Username)
        If code = 331 Then code = Command("PASS " & Password)
        If code = 230 Then code = Command("TYPE I")
        If code <> 200 Then Disconnect()
        Return code = 200
    End Function

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return client IsNot Nothing AndAlso client.Connected
        End Get
    End Property

    Public Sub Disconnect()
        If client Is Nothing Then Exit Sub
        If client.Connected Then Command("QUIT")
        If client IsNot Nothing Then client.Close()
        client = Nothing
    End Sub

    ''' <summary>
    ''' The server's current folder; setting it changes to that folder.
    ''' </summary>
    Public Property WorkDir() As String
        Get
            If Command("PWD") <> 257 Then Return ""
            ' The reply is 257 "folder" with any quote in the name doubled.
            Dim first As Integer = lastReply.IndexOf("""")
            Dim last As Integer = lastReply.LastIndexOf("""")
            Return lastReply.Substring(first + 1, last - first - 1).Replace("""""", """")
        End Get
        Set(ByVal value As String)
            ChangeWorkDir(value)
        End Set
    End Property

    Public Function ChangeWorkDir(ByVal dir As String) As Boolean
        Return Command("CWD " & dir) = 250
    End Function

    Public Function ChangeToUpDir() As Boolean
        Return Command("CDUP") \ 100 = 2
    End Function

    ''' <summary>
    ''' A folder that already exists is not an error.
    ''' </summary>
    Public Function MakeDir(ByVal name As String) As Boolean
        If Command("MKD " & name) = 257 Then Return True
        Dim current As String = WorkDir
        If Not ChangeWorkDir(name) Then Return False
        WorkDir = current
        Return True
    End Function

    Public Function ChMod(ByVal file As String, ByVal mode As String) As Boolean
        Return Command("SITE CHMOD " & mode & " " & file) = 200
    End Function

    ''' <summary>
    ''' Stores the local file under destination in the current folder, stepping the bar once for
    ''' every 1024 bytes sent. True when the server confirms the transfer.
    ''' </summary>
    Public Function MyUploadFile(ByVal source As String, ByVal destination As String, ByVal progressBar As ProgressBar) As Boolean
        If Command("PASV") <> 227 Then Return False
        ' The reply holds (h1,h2,h3,h4,p1,p2): the data address and port p1*256+p2.
        Dim fields() As String = lastReply.Substring(lastReply.IndexOf("(") + 1).Split(")"c)(0).Split(","c)
        Try
            Using data As New TcpClient(String.Join(".", fields, 0, 4), CInt(fields(4)) * 256 + CInt(fields(5)))
                If Command("STOR " & destination) \ 100 <> 1 Then Return False
                Using file As IO.FileStream = IO.File.OpenRead(source), stream As NetworkStream = data.GetStream()
                    Dim buffer(1023) As Byte
                    Dim count As Integer = file.Read(buffer, 0, buffer.Length)
                    While count > 0
                        stream.Write(buffer, 0, count)
                        progressBar.PerformStep()
                        count = file.Read(buffer, 0, buffer.Length)
                    End While
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return ReadReply() = 226
    End Function

    ''' <summary>
    ''' Sends one command and returns the reply code; 0 when the connection is lost.
    ''' </summary>
    Private Function Command(ByVal line As String) As Integer
        If client Is Nothing Then Return 0
        Try
            writer.WriteLine(line)
        Catch ex As Exception
            client.Close()
            client = Nothing
            Return 0
        End Try
        Return ReadReply()
    End Function

    ''' <summary>
    ''' Reads a reply, skipping the lines of a multi-line one ("123-" up to "123 ").
    ''' </summary>
    Private Function ReadReply() As Integer
        Try
            lastReply = reader.ReadLine()
            If lastReply.Length > 3 AndAlso lastReply.Chars(3) = "-"c Then
                Dim code As String = lastReply.Substring(0, 3) & " "
                Do
                    lastReply = reader.ReadLine()
                Loop Until lastReply.StartsWith(code)
            End If
            Return CInt(lastReply.Substring(0, 3))
        Catch ex As Exception
            If client IsNot Nothing Then client.Close()
            client = Nothing
            Return 0
        End Try
    End Function
End Class
