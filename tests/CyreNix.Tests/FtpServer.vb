Imports System.Net

''' <summary>
''' A real FTP server on 127.0.0.1 port 21 for one test: Debian's pyftpdlib serving a temporary
''' folder to user cyrenix with password secret.
''' </summary>
Public Class FtpServer
    Implements IDisposable

    ''' <summary>
    ''' Serves as the server's root; Remote maps server paths onto it.
    ''' </summary>
    Public ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "cyrenix-ftp-" & Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly server As Process

    Public Sub New()
        ' -w grants write access to the user, and -d sets the root. Standard error is redirected
        ' and drained asynchronously, so a full pipe cannot stall the server.
        server = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 21 -u cyrenix -P secret -w -d " & Folder) With {.UseShellExecute = False, .RedirectStandardError = True})
        server.BeginErrorReadLine()
        ' Polls up to 100 times at 100 ms intervals, about ten seconds in all, until a connection
        ' to port 21 succeeds. The probe socket is closed right away.
        For attempt As Integer = 1 To 100
            Try
                Using probe As New Sockets.TcpClient("127.0.0.1", 21)
                    Exit Sub
                End Using
            Catch ex As Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("The FTP server did not start")
    End Sub

    ''' <summary>Fills in the Settings tab for this server and the remote folder site.</summary>
    Public Sub Configure(ByVal form As Form1)
        Directory.CreateDirectory(Path.Combine(Folder, "site"))
        form.tbURL.Text = "http://localhost/site"
        form.tbPathFromRoot.Text = "/site"
        form.tbFTPHost.Text = "127.0.0.1"
        form.tbFTPUser.Text = "cyrenix"
        form.tbFTPPassword.Text = "secret"
        form.tbFTPDir.Text = "site"
        form.rbLive.Checked = True
    End Sub

    Public Function Remote(ByVal ParamArray parts() As String) As String
        Return Path.Combine(Folder, Path.Combine(parts))
    End Function

    ''' <summary>The permissions of a file as the server lists them, e.g. -rw-rw-rw-.</summary>
    Public Function ListedMode(ByVal folderPath As String, ByVal file As String) As String
        ' The trailing slash makes the request list the folder's contents.
        Dim request As FtpWebRequest = CType(WebRequest.Create("ftp://127.0.0.1/" & folderPath & "/"), FtpWebRequest)
        request.Method = WebRequestMethods.Ftp.ListDirectoryDetails
        request.Credentials = New NetworkCredential("cyrenix", "secret")
        Using response As WebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
            Dim line As String = reader.ReadLine()
            Do Until line Is Nothing
                ' Matches the name after the last space of a listing line; the first ten
                ' characters are the Unix-style mode. Returns Nothing if no line matches.
                If line.EndsWith(" " & file) Then Return line.Substring(0, 10)
                line = reader.ReadLine()
            Loop
        End Using
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Waits for the process to exit before deleting the folder it serves.
        server.Kill()
        server.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class
