' Uploads local files to the FTP server through the shared ftp object and records each success in
' updateRecords, so unchanged files can be skipped later. FTPUploadDir sends every file of one
' folder under its own name into the current remote working directory and stops at the first
' failure. FTPFileUpload reconnects with the host, user and password from the form when the link
' is down, then restores the previous working directory. It retries failed uploads, driving pgBar2
' and the status label as it goes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Function FTPUploadDir(ByVal source As String) As Boolean
        Dim i As Integer
        Dim path_list As System.Array

        ' TrimEnd followed by appending one backslash leaves exactly one separator at the end,
        ' whether or not source had one.
        path_list = System.IO.Directory.GetFiles(source.TrimEnd("\") + "\")

        For i = 0 To path_list.Length - 1
            If FTPFileUpload(path_list(i), TopOfPath(path_list(i))) = False Then
                Console.WriteLine("Uploading : >>> " & path_list(i))
                Console.WriteLine("To:>>>>>>>>>>>> " + TopOfPath(path_list(i)))
                Console.WriteLine("Working dir:>>> " + ftp.WorkDir)
                Return False
            End If
        Next
        Return True
    End Function

    Private Function FTPFileUpload(ByVal source As String, ByVal destination As String) As Boolean
        Dim restoreToWorkDir As String
        ' Declared above the retry label, so jumping back keeps the count instead of resetting it.
        Dim failures As Integer = 0

        ' When Earlier returns False for the recorded date against the file's last write time, the
        ' file counts as already uploaded and the call succeeds without a transfer.
        If updateRecords.Earlier(updateRecords.GetDate(WebRelativeTopOfPath(source)), System.IO.File.GetLastWriteTime(source)) = False Then
            Return True
        End If

        With pgBar2
            .Minimum = 0
            Dim files As New System.IO.FileInfo(source)
            ' The bar's range is the file size in bytes, advanced in 1024-byte steps.
            .Maximum = CType(files.Length, Integer)
            .Step = 1024
            .Value = 0
            .Visible = True
            .Show()
            .Refresh()
        End With

        'Store current work dir
        restoreToWorkDir = ftp.WorkDir
' Every failed upload jumps back here. The loop ends on success, on the third failed upload, or when
' the user declines to retry the connection.
FTPFileUploadBegin:
        If ftp.IsConnected = False Then
            ftp.Disconnect()

Retry1:
            'Handle conncetion lost
            LabelWrite("Not connected, reconnecting in 3 seconds")
            System.Threading.Thread.Sleep(1000)
            LabelWrite("Not connected, reconnecting in 2 seconds")
            System.Threading.Thread.Sleep(1000)
            LabelWrite("Not connected, reconnecting in 1 second")
            System.Threading.Thread.Sleep(1000)
            LabelWrite("Reconnecting...")

            ' There are two automatic attempts, each after a three-second countdown, and then the
            ' user is asked. Any answer other than No jumps back to Retry1 for another pair of
            ' attempts.
            If FTPConnect() = False Then
                ftp.Disconnect()
                'Handle 2nd failed attempt to reconnect
                LabelWrite("Connection failed, last attempt in 3 seconds")
                System.Threading.Thread.Sleep(1000)
                LabelWrite("Connection failed, last attempt in 2 seconds")
                System.Threading.Thread.Sleep(1000)
                LabelWrite("Connection failed, last attempt in 1 second")
                System.Threading.Thread.Sleep(1000)
                LabelWrite("Reconnecting...")

                If FTPConnect() = False Then

                    'Handle 3rd failed attempt to reconnect
                    Select Case MessageBox.Show("The connection to the web server is lost. Would you like to retry the connection?", "Web server connection lost", _
                                            MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Exclamation, _
                                            MessageBoxDefaultButton.Button1, _
                                            MessageBoxOptions.DefaultDesktopOnly)
                        Case DialogResult.No
                            'Handle gracious abort
                            LabelWrite("The process was aborted")
                            Return False
                    End Select
                    GoTo Retry1
                End If
            End If

            ' Puts back the remote directory saved before the first attempt, so the file lands
            ' where the caller expected after a reconnect.
            ftp.WorkDir = restoreToWorkDir
        End If

        'Do the upload
        If ftp.MyUploadFile(source, destination, Me.pgBar2) Then
            ' The file's write time is stored under its web-relative path, which is the key the
            ' check at the top reads on the next run.
            updateRecords.AddUpdateFile(System.IO.File.GetLastWriteTime(source), WebRelativeTopOfPath(source))
            Return True
        End If

        'if failure, reconnect and retry, unless this was the third failed upload
        failures += 1
        If failures = 3 Then
            Label1.ForeColor = Color.Red
            LabelWrite("Can't upload " & destination & "... The process was aborted")
            Return False
        End If
        LabelWrite("Server connection interrupted, retry in 3 seconds")
        System.Threading.Thread.Sleep(1000)
        LabelWrite("Server connection interrupted, retry in 2 seconds")
        System.Threading.Thread.Sleep(1000)
        LabelWrite("Server connection interrupted, retry in 1 second")
        System.Threading.Thread.Sleep(1000)
        LabelWrite("Retry...")
        ' The whole upload is restarted from the label.
        ftp.Disconnect()
        GoTo FTPFileUploadBegin
    End Function

    Private Function FTPConnect() As Boolean

        ' Credentials are read from the text boxes on every call, so edits made during a run apply
        ' at the next reconnect.
        ftp.Hostname = Me.tbFTPHost.Text
        ftp.Username = Me.tbFTPUser.Text
        ftp.Password = Me.tbFTPPassword.Text

        Return ftp.Connect()
    End Function

End Class
