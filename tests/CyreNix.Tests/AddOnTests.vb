''' <summary>
''' The paid add-ons. The template's encrypted settings enable them; each test begins behind that
''' check by enabling and checking the box itself, as the settings would.
''' </summary>
Public Class AddOnTests

    ''' <summary>
    ''' Or across the four Enabled flags means that any one box or the setup button coming up
    ''' enabled on a fresh start fails the test.
    ''' </summary>
    <Fact>
    Public Sub WithoutTemplateSettingsTheAddOnsStayDisabled()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            Assert.False(form.cbSitemap.Enabled Or form.cbSearchEngine.Enabled Or form.cbWebstats.Enabled Or form.butSetupWebStats.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Enables the box before checking it. This does by hand what the template settings would do,
    ''' so each add-on test runs past the gate that the test above expects to be closed.
    ''' </summary>
    Private Shared Sub Unlock(ByVal box As CheckBox)
        box.Enabled = True
        box.Checked = True
    End Sub

    ''' <summary>
    ''' Runs in preview mode only, with no FtpServer. sitemap.htm is expected to list every page,
    ''' including Contact, which has no number prefix. Each line is indented by a blank.gif spacer
    ''' whose width grows with folder depth: top-level Home and Products get width 0, and Salmon
    ''' inside 2.Products gets width 25.
    ''' </summary>
    <Fact>
    Public Sub SiteMapLinksEveryPageNestedByFolder()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            Unlock(form.cbSitemap)
            PreviewTests.Generate(form, Path.Combine(PreviewTests.MakeInput(program), "1.Home.doc"))
            Dim map As String = File.ReadAllText(Path.Combine(PreviewTests.Output, "sitemap.htm"))
            Assert.Contains("<img src=""/includes/blank.gif"" width=""0"" height=""1""><a href=""1.Home.htm"">Home</a><BR>", map)
            Assert.Contains("<img src=""/includes/blank.gif"" width=""0"" height=""1""><a href=""2.Products.htm"">Products</a><BR>", map)
            ' One folder level deep, so the spacer is 25 wide instead of the 0 used for top-level
            ' pages.
            Assert.Contains("<img src=""/includes/blank.gif"" width=""25"" height=""1""><a href=""2.Products/Salmon.htm"">Salmon</a><BR>", map)
            Assert.Contains("<a href=""Contact.htm"">Contact</a>", map)
            Assert.Contains("onload=""init()""", map)
            ' Every page links the site map.
            Assert.Contains("/cyrenix/sitemap.htm"">", File.ReadAllText(Path.Combine(PreviewTests.Output, "Contact.htm")))
        End Using
    End Sub

    ''' <summary>
    ''' Needs a live server because the index is built from the uploaded .php addresses. index.dat
    ''' holds one page URL per line, and its line number is the file index. data.dat lines hold a
    ''' capitalised keyword followed by a count and that file index.
    ''' </summary>
    <Fact>
    Public Sub SearchEngineIndexesTheLivePagesAndUploadsTheSearchPage()
        Using program As New ProgramFolder(), server As New FtpServer()
            Dim form As Form1 = program.Start()
            server.Configure(form)
            Unlock(form.cbSearchEngine)
            PreviewTests.Generate(form, Path.Combine(PreviewTests.MakeInput(program), "1.Home.doc"))
            Assert.Equal("All done", program.Status)
            Dim pages() As String = File.ReadAllLines(server.Remote("site", "search", "index.dat"))
            Assert.Contains("http://localhost/site/2.Products.php", pages)
            Assert.Contains("http://localhost/site/2.Products/Salmon.php", pages)
            ' Salmon's position in index.dat is the file index that its SALMON entry in data.dat
            ' must carry.
            Dim salmonPage As Integer = Array.IndexOf(pages, "http://localhost/site/2.Products/Salmon.php")
            Assert.Contains("SALMON 1 " & salmonPage, File.ReadAllLines(server.Remote("site", "search", "data.dat")))
            ' The uploaded data.dat must match the copy kept in the program's search folder, so
            ' the local index and the server's stay in step.
            Assert.Equal(File.ReadAllText(server.Remote("site", "search", "data.dat")), File.ReadAllText(Path.Combine(program.Folder, "search", "data.dat")))
            Dim searchPage As String = File.ReadAllText(server.Remote("site", "search", "index.php"))
            Assert.Contains("onload=""init()""", searchPage)
            Assert.Contains("$_GET['q']", searchPage)
            ' Pages link the search page by an absolute address built from tbURL, not by a
            ' relative path.
            Assert.Contains("<a href=""http://localhost/site/search/index.php"">", File.ReadAllText(server.Remote("site", "Contact.php")))
        End Using
    End Sub

    ''' <summary>
    ''' tbFTPDir is given as "\site\" with backslashes and surrounding separators, unlike
    ''' Configure's plain "site", so the setup is also expected to cope with that form.
    ''' </summary>
    <Fact>
    Public Sub SetupWebStatsUploadsThePackageAndMakesItsVarFilesWritable()
        Using program As New ProgramFolder(), server As New FtpServer()
            Dim form As Form1 = program.Start()
            server.Configure(form)
            form.tbFTPDir.Text = "\site\"
            Unlock(form.cbWebstats)
            ' The setup button has its own Enabled flag, so unlocking the check box alone does not
            ' make it clickable.
            form.butSetupWebStats.Enabled = True
            ' Button.PerformClick does nothing unless the button can be selected, and controls on
            ' a tab that is not shown cannot, so the tab is selected first.
            form.TabControl1.SelectedTab = form.TabExtras
            form.butSetupWebStats.PerformClick()
            Assert.Equal("Webstats succesfully setup on server", program.Status)
            Assert.True(File.Exists(server.Remote("site", "webstats", "mark_page.php")))
            ' ListedMode returns the ten-character permission field, so read and write for owner,
            ' group and others show the var files were made writable.
            Assert.Equal("-rw-rw-rw-", server.ListedMode("site/webstats/var", "access.php"))
            Assert.Equal("-rw-rw-rw-", server.ListedMode("site/webstats/var", ".htalock"))
            Assert.Equal("-rw-rw-rw-", server.ListedMode("site/webstats/var", "counter15.inc"))

            ' Live pages then count their visits.
            PreviewTests.Generate(form, Path.Combine(PreviewTests.MakeInput(program), "1.Home.doc"))
            Dim salmon As String = File.ReadAllText(server.Remote("site", "2.Products", "Salmon.php"))
            ' Salmon sits one folder down, so its stats path climbs back with "../webstats/".
            Assert.Contains("define(""_BBCLONE_DIR"", ""../webstats/"");", salmon)
            Assert.Contains("define(""COUNTER"", _BBCLONE_DIR.""mark_page.php"");", salmon)
        End Using
    End Sub
End Class

''' <summary>
''' Each test indexes into its own GUID-named temporary folder and deletes it at the end. Judging by
''' the asserted lines, a data.dat entry is a capitalised keyword followed by one count and
''' file-index pair per page that holds it.
''' </summary>
Public Class SearchEngineTests

    ''' <summary>
    ''' A new engine initialised on a folder picks up what WriteToDisk left there;
    ''' KeywordsSurviveWritingAndLoading relies on this.
    ''' </summary>
    Private Shared Function IndexOf(ByVal folder As String) As SearchEngine
        Dim engine As New SearchEngine()
        engine.Init(folder)
        Return engine
    End Function

    <Fact>
    Public Sub KeywordsSurviveWritingAndLoading()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim engine As SearchEngine = IndexOf(folder)
        Dim page As String = Path.Combine(folder, "page.htm")
        File.WriteAllText(page, "<html><body>fish and more fish </body></html>")
        ' "fish" occurs twice in page 0, giving "FISH 2 0". The words html and body sit inside
        ' tags, so HTML is not indexed and LinSearchKeyword returns -1.
        engine.DoHtmlFile(page, "http://site/page.php")
        engine.SortKeywords()
        engine.SortPriorities()
        engine.WriteToDisk(folder)
        Assert.Contains("FISH 2 0", File.ReadAllLines(Path.Combine(folder, "data.dat")))

        Dim loaded As SearchEngine = IndexOf(folder)
        Assert.Equal(0, loaded.GetFileIndex("http://site/page.php"))
        Assert.Equal(-1L, loaded.LinSearchKeyword("HTML"))
        ' Saving a loaded index again must give the same line, so a load and save round trip keeps
        ' counts and indexes.
        loaded.WriteToDisk(folder)
        Assert.Contains("FISH 2 0", File.ReadAllLines(Path.Combine(folder, "data.dat")))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub AWordOfASecondPageIsKeptWhereTheFirstPageLeftTheSameWord()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim engine As SearchEngine = IndexOf(folder)
        File.WriteAllText(Path.Combine(folder, "first.htm"), "<body> alpha beta </body>")
        File.WriteAllText(Path.Combine(folder, "second.htm"), "<body> gamma beta </body>")
        engine.DoHtmlFile(Path.Combine(folder, "first.htm"), "first")
        engine.DoHtmlFile(Path.Combine(folder, "second.htm"), "second")
        engine.WriteToDisk(folder)
        ' BETA's entry for the second page, count 1 with file 1, follows the first page's count 1
        ' with file 0 on the same line.
        Assert.Contains("BETA 1 0 1 1", File.ReadAllLines(Path.Combine(folder, "data.dat")))
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' The page is cut off after a word, inside an unclosed tag, and before any body text. Running
    ''' DoHtmlFile in a task with a five-second Wait fails the test if reading does not finish at
    ''' the end of the file. The last case expects an empty data.dat.
    ''' </summary>
    <Theory>
    <InlineData("<body> fish and chips", "CHIPS 1 0")>
    <InlineData("<body> fish <b", "FISH 1 0")>
    <InlineData("<html><body", Nothing)>
    Public Sub APageIsReadToItsEndWhereverItStops(ByVal page As String, ByVal keyword As String)
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim engine As SearchEngine = IndexOf(folder)
        File.WriteAllText(Path.Combine(folder, "page.htm"), page)
        Assert.True(Threading.Tasks.Task.Run(Sub() engine.DoHtmlFile(Path.Combine(folder, "page.htm"), "page")).Wait(5000))
        engine.WriteToDisk(folder)
        Dim data() As String = File.ReadAllLines(Path.Combine(folder, "data.dat"))
        If keyword Is Nothing Then Assert.Empty(data) Else Assert.Contains(keyword, data)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub RemovingAFileMovesTheLastFileIntoItsPlace()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim engine As SearchEngine = IndexOf(folder)
        ' AddFile returns the new file's index (first is 0), and AddKeyword takes the word, the
        ' file index and a count.
        engine.AddKeyword("ONLYFIRST", engine.AddFile("first"), 1)
        engine.AddKeyword("SHARED", 0, 2)
        engine.AddKeyword("SHARED", engine.AddFile("second"), 3)
        engine.AddKeyword("ONLYLAST", engine.AddFile("last"), 4)
        ' Removing file 0 moves the last file, index 2, into slot 0. index.dat then reads last,
        ' second; ONLYFIRST is gone, ONLYLAST now points at 0, and SHARED keeps only second's
        ' count 3 at index 1.
        engine.RemoveFile(0)
        Assert.Equal(0, engine.GetFileIndex("last"))
        Assert.Equal(-1L, engine.LinSearchKeyword("ONLYFIRST"))
        engine.WriteToDisk(folder)
        Assert.Equal({"last", "second"}, File.ReadAllLines(Path.Combine(folder, "index.dat")))
        Dim data() As String = File.ReadAllLines(Path.Combine(folder, "data.dat"))
        Assert.Contains("ONLYLAST 4 0", data)
        Assert.Contains("SHARED 3 1", data)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ValidatingDropsAPageWhoseDocumentIsGone()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        File.WriteAllText(Path.Combine(folder, "Kept.doc"), "")
        Dim engine As SearchEngine = IndexOf(folder)
        engine.AddKeyword("GONE", engine.AddFile("http://site/Gone.php"), 1)
        engine.AddKeyword("KEPT", engine.AddFile("http://site/Kept.php"), 1)
        ' Gone.php is dropped because the folder has no Gone.doc. Kept, as the last file, moves
        ' into index 0, the same move-last rule as above.
        engine.ValidateAllFiles(folder, "http://site")
        Assert.Equal(-1, engine.GetFileIndex("http://site/Gone.php"))
        Assert.Equal(0, engine.GetFileIndex("http://site/Kept.php"))
        Assert.Equal(-1L, engine.LinSearchKeyword("GONE"))
        Directory.Delete(folder, True)
    End Sub
End Class
