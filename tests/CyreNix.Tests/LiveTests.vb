''' <summary>
''' Generate Website in live mode against a real FTP server on this machine.
''' </summary>
Public Class LiveTests

    ''' <summary>
    ''' The first run is expected to upload every page as .php, a copy of the home page as
    ''' index.php, and the include files with addresses made absolute from tbURL. Menu paths are
    ''' built from tbPathFromRoot, the run is recorded in updateRecords.dat, and the site address is
    ''' opened once.
    ''' </summary>
    <Fact>
    Public Sub LiveModeUploadsThePagesAndLaterOnlyWhatChanged()
        Using program As New ProgramFolder(), server As New FtpServer()
            Dim form As Form1 = program.Start()
            server.Configure(form)
            Dim input As String = PreviewTests.MakeInput(program)
            PreviewTests.Generate(form, Path.Combine(input, "1.Home.doc"))
            Assert.Equal("All done", program.Status)

            Dim home As String = File.ReadAllText(server.Remote("site", "1.Home.php"))
            Assert.Contains("<p>Welcome to our shop</p>", home)
            Assert.Contains("src=""http://localhost/site/includes/config.js""", home)
            Assert.Equal(home, File.ReadAllText(server.Remote("site", "index.php")))
            Assert.Contains("<p>Salmon from the north</p>", File.ReadAllText(server.Remote("site", "2.Products", "Salmon.php")))
            Assert.Contains("<a href=""2.Products.php"">Products</a>", File.ReadAllText(server.Remote("site", "Contact.php")))
            ' Files that are not documents, like price.pdf, are expected on the server with their
            ' content unchanged.
            Assert.Equal("%PDF-1.4", File.ReadAllText(server.Remote("site", "price.pdf")))
            Assert.True(File.Exists(server.Remote("site", "includes", "bgmenu.gif")))
            Assert.Contains("var buildDir = ""http://localhost/site/includes/"";", File.ReadAllText(server.Remote("site", "includes", "browser.js")))
            Dim menu As String = File.ReadAllText(server.Remote("site", "includes", "config.js"))
            Assert.Contains("menus[0].addItem(""/site/1.Home.php"", """" , 24, ""left"", ""Home"", 0);", menu)
            Assert.Contains("menus[1].addItem(""/site/2.Products/Salmon.php"", """" , 20, ""left"", ""Salmon"", 0);", menu)
            Assert.Contains("1.Home.doc", File.ReadAllText(Path.Combine(program.Folder, "updateRecords.dat")))
            Assert.Equal({"http://localhost/site"}, program.Opened())

            ' A second run sends only the changed document.
            File.Delete(server.Remote("site", "1.Home.php"))
            ' Both remote pages are deleted, but only 1.Home.doc is touched. After the next run
            ' only Home reappears, showing that the update records skip unchanged documents.
            File.Delete(server.Remote("site", "2.Products.php"))
            ' A minute ahead puts the change well past the whole-second comparison that Earlier
            ' makes.
            File.SetLastWriteTime(Path.Combine(input, "1.Home.doc"), Date.Now.AddMinutes(1))
            form.butGo.PerformClick()
            Assert.Equal("All done", program.Status)
            Assert.True(File.Exists(server.Remote("site", "1.Home.php")))
            Assert.False(File.Exists(server.Remote("site", "2.Products.php")))


            ' After Delete all Cache everything is sent again.
            form.TabControl1.SelectedTab = form.TabExtras
            ' Deleting the cache is expected to show one caption and remove updateRecords.dat, so
            ' the following run sends 2.Products.php again.
            form.butDeleteCache.PerformClick()
            Assert.Equal("Cache deleted", program.Captions.Single())
            Assert.False(File.Exists(Path.Combine(program.Folder, "updateRecords.dat")))
            form.TabControl1.SelectedTab = form.TabGenerateWebsite
            form.butGo.PerformClick()
            Assert.True(File.Exists(server.Remote("site", "2.Products.php")))
        End Using
    End Sub

    ''' <summary>
    ''' Checking HTML-only is expected to remove the update records at once, before any run. The
    ''' next run therefore re-sends everything, including the deleted bgmenu.gif, as .htm pages with
    ''' .htm links and menu entries.
    ''' </summary>
    <Fact>
    Public Sub OutputHtmlOnlyUploadsHtmPagesAndForgetsTheRecords()
        Using program As New ProgramFolder(), server As New FtpServer()
            Dim form As Form1 = program.Start()
            server.Configure(form)
            Dim input As String = PreviewTests.MakeInput(program)
            PreviewTests.Generate(form, Path.Combine(input, "1.Home.doc"))
            Assert.True(File.Exists(Path.Combine(program.Folder, "updateRecords.dat")))
            form.cbHTMLOnly.Checked = True
            Assert.False(File.Exists(Path.Combine(program.Folder, "updateRecords.dat")))
            File.Delete(server.Remote("site", "includes", "bgmenu.gif"))
            form.butGo.PerformClick()
            Assert.Contains("<a href=""2.Products.htm"">Products</a>", File.ReadAllText(server.Remote("site", "Contact.htm")))
            Assert.True(File.Exists(server.Remote("site", "index.htm")))
            Assert.True(File.Exists(server.Remote("site", "2.Products", "Salmon.htm")))
            Assert.True(File.Exists(server.Remote("site", "includes", "bgmenu.gif")))
            Assert.Contains("menus[0].addItem(""/site/1.Home.htm""", File.ReadAllText(server.Remote("site", "includes", "config.js")))
        End Using
    End Sub

    <Fact>
    Public Sub APageTheServerRefusesStopsTheRunAndIsSentAgainNextTime()
        Using program As New ProgramFolder(), server As New FtpServer()
            Dim form As Form1 = program.Start()
            server.Configure(form)
            ' A folder of the page's name makes the server refuse the page, while logins succeed.
            Directory.CreateDirectory(server.Remote("site", "1.Home.php"))
            Dim input As String = PreviewTests.MakeInput(program)
            PreviewTests.Generate(form, Path.Combine(input, "1.Home.doc"))
            Assert.Equal("Can't upload 1.Home.php... The process was aborted", program.Status)
            ' Private_ reads the form's private ftp field; after the failed upload the connection
            ' is expected to be closed.
            Assert.False(CType(program.Private_("ftp"), FtpConnection).IsConnected)
            ' The refused page is not recorded, and Contact.php is never sent, so the run stops at
            ' the first failure and Home is retried on the next run.
            Assert.DoesNotContain("1.Home.doc", File.ReadAllText(Path.Combine(program.Folder, "updateRecords.dat")))
            Assert.False(File.Exists(server.Remote("site", "Contact.php")))

            Directory.Delete(server.Remote("site", "1.Home.php"))
            form.butGo.PerformClick()
            Assert.Equal("All done", program.Status)
            Assert.Contains("<p>Welcome to our shop</p>", File.ReadAllText(server.Remote("site", "1.Home.php")))
        End Using
    End Sub

    <Fact>
    Public Sub AWrongPasswordStopsGenerating()
        Using program As New ProgramFolder(), server As New FtpServer()
            Dim form As Form1 = program.Start()
            server.Configure(form)
            ' The login fails at PASS, so Connect returns False. The expected status appears, and
            ' nothing is written into the remote site folder.
            form.tbFTPPassword.Text = "wrong"
            PreviewTests.Generate(form, Path.Combine(PreviewTests.MakeInput(program), "1.Home.doc"))
            Assert.Equal("Can't connect to server... Are you sure your internet connection is open?", program.Status)
            Assert.Empty(Directory.GetFileSystemEntries(server.Remote("site")))
        End Using
    End Sub
End Class
