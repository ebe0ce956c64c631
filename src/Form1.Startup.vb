' Handles the form's startup and shutdown. On load it takes the working directory as the program
' path and writes that path to an ini file in the Windows folder. It then restores the last
' document and image paths from settings.ini, lists the template folders in two combo boxes, shows
' affiliate labels and loads the update notes. Filling the template lists calls TemplateChange,
' which decrypts the chosen template's settings line by line into the FTP, site and company fields
' and enables the optional feature checkboxes. On closing, the two paths go back to settings.ini
' under the same names and in the same order.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Start up"

    Shared Sub WriteLog(ByVal str As String)
        Console.WriteLine(str)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Trimming both separator kinds lets every later path be built as programPath & "\name"
        ' without a doubled slash, so "C:\App\" becomes "C:\App".
        programPath = Directory.GetCurrentDirectory.TrimEnd("\"c).TrimEnd("/"c)

        'Write hard link to Program path in windows directory
        ' A user without write access to the system folder still gets a working program, only
        ' without this link.
        Try
            ' False means overwrite rather than append, so the ini only ever holds the latest
            ' programPath line.
            Dim sw As StreamWriter = New StreamWriter(Environ("SystemRoot").TrimEnd("\"c).TrimEnd("/"c) & "\cyrenix.ini", False, Encoding.Default)
            sw.WriteLine("programPath=" & programPath)
            sw.Close()
        Catch ex As Exception
        End Try

        InstallVolumesIfNotYetInstalled()

        Dim volumeNames(1) As String
        volumeNames(0) = "doc path"
        volumeNames(1) = "image path"
        ' The names array fixes the order of the returned values: index 0 is the document path and
        ' index 1 the image path. Form1_Closing writes them in that same order. An empty result
        ' leaves both fields as they were.
        Dim volumeValues() As String = LoadSettingsFromFile(programPath & "\settings.ini", volumeNames)
        If volumeValues.Length > 0 Then
            last_doc_path = volumeValues(0)
            last_image_path = volumeValues(1)
        End If

        LoadTemplateListToMem()
        LoadTemplateListToControls()

        'Show affiliate links
        If affiliateweb <> "" Then
            lHomesite.Visible = True
            LinkLabel1.Text = "http://" & affiliateweb
            LinkLabel1.Visible = True
        End If
        If affiliate <> "" Then
            lRegisterURL.Visible = True
            lFree.Visible = True
            LinkLabel2.Text = "https://signup.example/register.php?aff=" & affiliate
            LinkLabel2.Visible = True
        End If
        ' The colon joins two statements, and both sit under the If, so the label only changes and
        ' appears when a name is set.
        If affiliateName <> "" Then lRetailer.Text = lRetailer.Text & affiliateName : lRetailer.Visible = True

        'Show updates
        Try
            ' Any failure to load, not only a missing file, puts the message in the box in place
            ' of the notes.
            rtbUpdates.LoadFile(programPath & "\updates.txt", RichTextBoxStreamType.PlainText)
        Catch ex As Exception
            rtbUpdates.Text = "File missing: " & programPath & "\updates.txt"
        End Try


        'Editor starts from here
        browse.Activate()

    End Sub

#Region "Load Templates on start and template selection"
    'Finds the template folders in the templates dir
    Public Sub LoadTemplateListToMem()
        ' Each subfolder of templates counts as one template. If the folder is missing,
        ' templateList keeps whatever it held before, which may be Nothing.
        If Directory.Exists(programPath & "\templates") Then
            templateList = Directory.GetDirectories(programPath & "\templates")
        End If
    End Sub
    ''' <summary>
    ''' index picks the same entry in both combo boxes, so it must be less than the number of
    ''' templates or setting SelectedIndex throws.
    ''' </summary>
    Private Sub LoadTemplateListToControls(Optional ByVal index As Integer = 0)
        cbTemplates.Items.Clear()
        cbTemplates2.Items.Clear()
        If templateList IsNot Nothing AndAlso templateList.Length > 0 Then
            For i As Integer = 0 To templateList.Length - 1

                ' Both boxes are filled from the same array in the same order, so a position in
                ' either box is the same position in templateList.
                cbTemplates.Items.Add(TopOfPath(templateList(i)))
                cbTemplates2.Items.Add(TopOfPath(templateList(i)))
            Next
            cbTemplates.SelectedIndex = index  'Set index
            cbTemplates2.SelectedIndex = index  'Set index
            ' TemplateChange reads templatePath, so it has to be set before the call on the next
            ' line.
            templatePath = templateList(0).TrimEnd("\"c).TrimEnd("/"c)
            TemplateChange()

        Else
            ' With an empty templatePath, TemplateChange returns at once. The build buttons and
            ' compile options stay disabled while no template exists.
            templatePath = ""
            Button2.Enabled = False
            ButtonSelectHomePage.Enabled = False
            gbCompileMode.Enabled = False
            LabelWrite("No templates installed. To fix this unzip thr contents of: """ & programPath & "\volumes\templates.zip"" to the folder """ & programPath & "\templates"". Or alternatively you can register and get some templates emailed to you.")

        End If

    End Sub
#End Region

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'Write settings to file
        Dim volumeNames(1) As String
        volumeNames(0) = "doc path"
        volumeNames(1) = "image path"
        Dim volumeValues(1) As String
        volumeValues(0) = last_doc_path
        volumeValues(1) = last_image_path
        ' Names and values are paired by index and must match the names Form1_Load reads back.
        WriteSettingsToFile(programPath & "\settings.ini", volumeNames, volumeValues)
    End Sub
#End Region

#Region "Decryption of template settings"
    ''' <summary>
    ''' A 32-byte key gives a 256-bit Rijndael key, and the 16-byte IV matches RijndaelManaged's
    ''' default 128-bit block. TemplateChange wraps the returned decryptor in a CryptoStream to read
    ''' a template's settings file.
    ''' </summary>
    Public Shared Function keyCFG(ByRef myRijndael As RijndaelManaged) As ICryptoTransform
        Dim Key() As Byte = New Byte(31) {} 'Placeholder key
        Dim IV() As Byte = New Byte(15) {} 'Placeholder IV
        Return myRijndael.CreateDecryptor(Key, IV)
    End Function
    ''' <summary>
    ''' Built the same way as keyCFG, but with its own key and IV arrays.
    ''' </summary>
    Public Shared Function keyHTM(ByRef myRijndael As RijndaelManaged) As ICryptoTransform
        Dim Key() As Byte = New Byte(31) {} 'Placeholder key
        Dim IV() As Byte = New Byte(15) {} 'Placeholder IV
        Return myRijndael.CreateDecryptor(Key, IV)
    End Function
#End Region


    'Reads the encrypted settings of the current template and shows them in the gui
    Private Function TemplateChange() As Boolean
        ' Every field is reset first, so a template whose settings lack a key shows "<not
        ' specified>" rather than the previous template's value.
        tbFTPHost.Text = "<not specified>"
        tbFTPUser.Text = "<not specified>"
        tbFTPPassword.Text = "<not specified>"
        tbFTPDir.Text = "<not specified>"
        tbURL.Text = "<not specified>"
        tbPathFromRoot.Text = "<not specified>"
        tbCName.Text = "<not specified>"
        tbCSlogan.Text = "<not specified>"

        Dim cStream As CryptoStream
        Dim data As String
        Dim sr As StreamReader
        Dim webstatsSpecified, searchengineSpecified, sitemapSpecified, htmlonly As Boolean
        Dim Rijn As RijndaelManaged
        Dim settingsPath As String
        htmlonly = False
        searchengineSpecified = False
        sitemapSpecified = False
        ' The feature checkboxes start disabled and unchecked for the same reason; only keys found
        ' in the file turn them on.
        cbWebstats.Enabled = False
        cbWebstats.Checked = False
        cbSearchEngine.Enabled = False
        cbSearchEngine.Checked = False
        cbSitemap.Enabled = False
        cbSitemap.Checked = False

        If templatePath = "" Then Return False
        ' settings.dat wins when both files exist. data2.dat is the fallback, and with neither the
        ' defaults above stay on screen.
        If File.Exists(templatePath & "\settings.dat") Then
            settingsPath = templatePath & "\settings.dat"
        ElseIf File.Exists(templatePath & "\data2.dat") Then
            settingsPath = templatePath & "\data2.dat"
        Else
            Return False
        End If

        MakeDirNotReadOnly(templatePath)

        ' The encoding given here does not affect decryption, because the crypto stream reads raw
        ' bytes from sr.BaseStream. The decrypted text is decoded by cryptoStreamReader with
        ' StreamReader's default UTF-8.
        sr = New StreamReader(settingsPath, Encoding.Default)

        Rijn = New RijndaelManaged()
        cStream = New CryptoStream(sr.BaseStream, keyCFG(Rijn), CryptoStreamMode.Read)
        Dim cryptoStreamReader As New StreamReader(cStream)

        ' Each line is key=value, and the key must start at index 0. Substring skips exactly the
        ' key's length, so "ftpHostname=ftp.host" loses its 12-character prefix and leaves
        ' "ftp.host". Unknown keys are ignored, and a repeated key overwrites the earlier value.
        While True
            data = cryptoStreamReader.ReadLine
            If data Is Nothing Then Exit While
            If data.IndexOf("ftpHostname=") = 0 Then
                tbFTPHost.Text = data.Substring(12)
            ElseIf data.IndexOf("ftpUsername=") = 0 Then
                tbFTPUser.Text = data.Substring(12)
            ElseIf data.IndexOf("ftpPassword=") = 0 Then
                tbFTPPassword.Text = data.Substring(12)
            ElseIf data.IndexOf("ftp_web_root=") = 0 Then
                tbFTPDir.Text = BackToForwardSlash(data.Substring(13))
                ' After the slash conversion both ends are trimmed, so the folder is stored with
                ' no leading or trailing slash.
                tbFTPDir.Text = tbFTPDir.Text.TrimStart("/"c).TrimEnd("/"c)
            ElseIf data.IndexOf("remote_url=") = 0 Then
                tbURL.Text = BackToForwardSlash(data.Substring(11))
                tbURL.Text = tbURL.Text.TrimEnd("/"c)
            ElseIf data.IndexOf("web_root_ref=") = 0 Then
                tbPathFromRoot.Text = BackToForwardSlash(data.Substring(13))
                tbPathFromRoot.Text = tbPathFromRoot.Text.TrimEnd("/"c)
                ' A non-empty value is forced to start with one slash, so "public_html/" becomes
                ' "/public_html".
                If tbPathFromRoot.Text <> "" And Not tbPathFromRoot.Text.StartsWith("/") Then tbPathFromRoot.Text = "/" & tbPathFromRoot.Text  'Like "/public_html"
            ElseIf data.IndexOf("company_name=") = 0 Then
                tbCName.Text = data.Substring(13)
            ElseIf data.IndexOf("company_slogan=") = 0 Then
                tbCSlogan.Text = data.Substring(15)
            ElseIf data.IndexOf("webstats=") = 0 Then
                webstatsSpecified = True
                ' Only the exact text "1" enables the feature; any other value, including blank,
                ' disables it.
                If data.Substring(9) = "1" Then 'Allowed to setup webstats
                    cbWebstats.Enabled = True
                    cbWebstats.Checked = True
                    butSetupWebStats.Enabled = True
                Else
                    cbWebstats.Enabled = False
                    cbWebstats.Checked = False
                    butSetupWebStats.Enabled = False
                End If
            ElseIf data.IndexOf("searchengine=") = 0 Then
                searchengineSpecified = True
                If data.Substring(13) = "1" Then  'Allowed to setup a searchengine for site
                    cbSearchEngine.Enabled = True
                    cbSearchEngine.Checked = True
                Else
                    cbSearchEngine.Enabled = False
                    cbSearchEngine.Checked = False
                End If
            ElseIf data.IndexOf("sitemap=") = 0 Then
                sitemapSpecified = True
                If data.Substring(8) = "1" Then  'Allowed to setup a site map to sites
                    cbSitemap.Enabled = True
                    cbSitemap.Checked = True
                Else
                    cbSitemap.Enabled = False
                    cbSitemap.Checked = False
                End If
            End If
        End While

        ' Closing the outer reader also closes the crypto stream, and closing sr releases the file
        ' handle.
        cryptoStreamReader.Close()
        sr.Close()

        'disable unspecified gui controls
        If webstatsSpecified = False Then
            cbWebstats.Enabled = False
            cbWebstats.Checked = False
            butSetupWebStats.Enabled = False
        End If
        If searchengineSpecified = False Then
            cbSearchEngine.Enabled = False
            cbSearchEngine.Checked = False
        End If
        If sitemapSpecified = False Then
            cbSitemap.Enabled = False
            cbSitemap.Checked = False
        End If
        ' cbHTMLOnly is cleared on each template change.
        If htmlonly = False Then
            cbHTMLOnly.Checked = False
        End If
    End Function

End Class
