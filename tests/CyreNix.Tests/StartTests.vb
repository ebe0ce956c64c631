Imports System.Reflection

''' <summary>
''' Every test starts the real main form in a fresh ProgramFolder. Dialogs are answered by its timer
''' and message texts are collected in Messages.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartInstallsTheSampleTemplateAndListsItInBothBoxes()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            ' ProgramFolder copies in only the templates archive and unzip tool, so the Basic
            ' template folder exists only because starting the program unpacked it.
            Assert.True(File.Exists(Path.Combine(program.Folder, "templates", "Basic", "menu.cfg")))
            Assert.Equal("Basic", form.cbTemplates.Text)
            Assert.Equal("Basic", form.cbTemplates2.Text)
            Assert.Equal(4, form.TabControl1.TabPages.Count)
            Assert.Contains("Version 3.3", form.rtbUpdates.Text)
            ' With no saved FTP settings, the host box shows this default text.
            Assert.Equal("<not specified>", form.tbFTPHost.Text)
            Assert.False(form.cbSitemap.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub StartGoesOnWhenTheSystemFolderCannotBeWritten()
        Using program As New ProgramFolder()
            ' ProgramFolder points SystemRoot at its own folder. This test redirects it to a
            ' folder that does not exist before starting.
            Environment.SetEnvironmentVariable("SystemRoot", Path.Combine(program.Folder, "missing"))
            Dim form As Form1 = program.Start()
            Assert.Equal("Basic", form.cbTemplates.Text)
            Assert.Contains("Version 3.3", form.rtbUpdates.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingATemplateInEitherBoxSelectsItInTheOther()
        Using program As New ProgramFolder()
            ' The first start unpacks Basic and is closed. The copy made next is then listed by
            ' the second start.
            program.Start().Close()
            ' A second template, and a new start lists both.
            My.Computer.FileSystem.CopyDirectory(Path.Combine(program.Folder, "templates", "Basic"), Path.Combine(program.Folder, "templates", "Copy"))
            Dim form As Form1 = program.Start()
            ' Changing either box must move the other and the private templatePath together,
            ' checked in both directions.
            form.cbTemplates2.SelectedIndex = 1
            Assert.Equal(1, form.cbTemplates.SelectedIndex)
            Assert.EndsWith("Copy", CStr(program.Private_("templatePath")))
            form.cbTemplates.SelectedIndex = 0
            Assert.Equal(0, form.cbTemplates2.SelectedIndex)
            Assert.EndsWith("Basic", CStr(program.Private_("templatePath")))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSavesTheFoldersAndTheNextStartRestoresThem()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            ' These shared fields are what the program writes to settings.ini on close.
            Form1.last_doc_path = "/home/user/documents"
            Form1.last_image_path = "/home/user/images"
            form.Close()
            ' settings.ini must hold exactly these two lines in this order.
            Assert.Equal({"doc path=/home/user/documents", "image path=/home/user/images"}, File.ReadAllLines(Path.Combine(program.Folder, "settings.ini")))
            ' The fields are cleared first so the next assertions prove the values came from the
            ' file.
            Form1.last_doc_path = ""
            Form1.last_image_path = ""
            program.Start()
            Assert.Equal("/home/user/documents", Form1.last_doc_path)
            Assert.Equal("/home/user/images", Form1.last_image_path)
        End Using
    End Sub

    <Fact>
    Public Sub RightClickShowsTheHelpTextOfTheControl()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            ' Helper for raising a right click, since OnMouseDown is protected and is reached
            ' through reflection.
            RightClick(form.tbFTPHost)
            ' The help text arrives as a message box, which the timer records and dismisses.
            Assert.Single(program.Messages)
            Assert.StartsWith("File Transfer Protocol (FTP)", program.Messages(0))
            ' A left click shows nothing.
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.butGo, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
            Assert.Single(program.Messages)
        End Using
    End Sub

    Public Shared Sub RightClick(ByVal target As Control)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)})
    End Sub

    <Fact>
    Public Sub SelectHomePageAcceptsADocumentInAWritableFolderOnly()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            Dim input As String = Directory.CreateDirectory(Path.Combine(program.Folder, "input")).FullName
            File.WriteAllText(Path.Combine(input, "Home.doc"), "Welcome")
            File.WriteAllText(Path.Combine(input, "notes.txt"), "Notes")
            ' The dialog opens in a folder that exists, whatever an earlier run left behind.
            Form1.last_doc_path = program.Folder
            ' The timer types ChooseFile into the next file dialog and clears it, so each click
            ' consumes one choice.
            program.ChooseFile = Path.Combine(input, "notes.txt")
            form.ButtonSelectHomePage.PerformClick()
            ' Single also proves the rejected text file produced exactly one message.
            Assert.Equal("You must select a MS-Word document for your home page.", program.Messages.Single())
            Assert.False(form.butGo.Enabled)
            program.ChooseFile = Path.Combine(input, "Home.doc")
            form.ButtonSelectHomePage.PerformClick()
            Assert.Equal(Path.Combine(input, "Home.doc"), form.tbHome.Text)
            Assert.True(form.butGo.Enabled)
            ' The remembered document folder becomes the folder of the accepted document.
            Assert.Equal(input, Form1.last_doc_path)
            ' Selecting a home page leaves no zzxxzzxx.tmp in the chosen folder.
            Assert.False(File.Exists(Path.Combine(input, "zzxxzzxx.tmp")))
        End Using
    End Sub

    <Fact>
    Public Sub AboutLinksOpenTheirWebPages()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            form.TabControl1.SelectedTab = form.TabAbout
            ' OnLinkClicked is protected, so the click is raised through reflection with the
            ' label's first link.
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.LinkLabel1, {New LinkLabelLinkClickedEventArgs(form.LinkLabel1.Links(0))})
            ' Opened waits up to about five seconds for the stub opener on PATH to append the
            ' requested address to opened.txt.
            Assert.Equal({"http://samplebrand.example"}, program.Opened())
        End Using
    End Sub
End Class
