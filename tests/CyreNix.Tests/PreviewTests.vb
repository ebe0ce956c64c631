''' <summary>
''' Generate Website in test mode: the site is built into the temp folder's cyrenix folder.
''' </summary>
Public Class PreviewTests
    ''' <summary>
    ''' Every test writes its generated site to this one fixed temp folder, so each run overwrites
    ''' the last. The assembly disables parallel test runs, which keeps two tests from writing here
    ''' at the same time. Each assertion reads files only after Generate has returned.
    ''' </summary>
    Public Shared ReadOnly Output As String = Path.Combine(Path.GetTempPath(), "cyrenix")

    ''' <summary>
    ''' An input folder of two documents, a subfolder with a document, an .htm page that links a
    ''' document and a .pdf, and a code snippet.
    ''' </summary>
    Public Shared Function MakeInput(ByVal program As ProgramFolder) As String
        ' The input lives under the test's program folder, so disposing the ProgramFolder deletes
        ' it along with everything else.
        Dim input As String = Directory.CreateDirectory(Path.Combine(program.Folder, "input")).FullName
        ' The bracketed word on its own line names the file in Code_Snippets. The preview test
        ' expects that file's two lines in the home page, joined by CRLF even though they are
        ' written here with LF.
        File.WriteAllText(Path.Combine(input, "1.Home.doc"), "Welcome to our shop" & vbLf & "[greeting]")
        File.WriteAllText(Path.Combine(input, "2.Products.doc"), "Fresh fish every day")
        Directory.CreateDirectory(Path.Combine(input, "2.Products"))
        File.WriteAllText(Path.Combine(input, "2.Products", "Salmon.doc"), "Salmon from the north")
        ' One link points at a .doc and one at a .pdf. After generation the .doc link must read
        ' .htm and the .pdf link must stay unchanged.
        File.WriteAllText(Path.Combine(input, "Contact.htm"), "<html>" & vbLf & "<body>" & vbLf & "<a href=""2.Products.doc"">Products</a> <a href=""price.pdf"">Prices</a>" & vbLf & "</body>" & vbLf & "</html>")
        ' Only the file's presence in the output is checked, so its content can be a bare header.
        File.WriteAllText(Path.Combine(input, "price.pdf"), "%PDF-1.4")
        ' The snippet folder feeds placeholders. The menu assertions require that neither it nor
        ' the .pdf becomes a menu item.
        Directory.CreateDirectory(Path.Combine(input, "Code_Snippets"))
        File.WriteAllText(Path.Combine(input, "Code_Snippets", "greeting.txt"), "<b>Hello</b>" & vbLf & "<i>there</i>")
        Return input
    End Function

    ''' <summary>
    ''' Sets the home page box directly and enables the Go button by hand, skipping the select
    ''' dialog that would enable it only for a document. A WinForms PerformClick does nothing on a
    ''' disabled button, so the Enabled line must come first.
    ''' </summary>
    Public Shared Sub Generate(ByVal form As Form1, ByVal homePage As String)
        form.tbHome.Text = homePage
        form.butGo.Enabled = True
        form.butGo.PerformClick()
    End Sub

    <Fact>
    Public Sub PreviewBuildsEveryPageWithTheTemplateMenuAndSnippets()
        ' Dispose stops the dialog timer, disposes all open forms and deletes the program folder,
        ' so nothing carries into the next test.
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            ' The company name becomes the page title checked below.
            form.tbCName.Text = "Fish Shop"
            Dim input As String = MakeInput(program)
            Generate(form, Path.Combine(input, "1.Home.doc"))
            ' Status reads the form's private Label1, the status line the program writes when
            ' generation ends or fails.
            Assert.Equal("All done", program.Status)

            Dim home As String = File.ReadAllText(Path.Combine(Output, "1.Home.htm"))
            Assert.Contains("<title>Fish Shop</title>", home)
            Assert.Contains("<p>Welcome to our shop</p>", home)
            Assert.Contains("<b>Hello</b>" & vbCrLf & "<i>there</i>", home)
            Assert.Contains("onload=""init()""", home)
            Assert.Contains("/includes/header.gif", home)
            ' Naming the home page index.htm must produce a byte-for-byte copy of 1.Home.htm.
            Assert.Equal(home, File.ReadAllText(Path.Combine(Output, "index.htm")))
            Assert.Contains("<p>Salmon from the north</p>", File.ReadAllText(Path.Combine(Output, "2.Products", "Salmon.htm")))
            Dim contact As String = File.ReadAllText(Path.Combine(Output, "Contact.htm"))
            Assert.Contains("<a href=""2.Products.htm"">Products</a> <a href=""price.pdf"">Prices</a>", contact)
            Assert.True(File.Exists(Path.Combine(Output, "price.pdf")))
            Assert.True(File.Exists(Path.Combine(Output, "includes", "bgmenu.gif")))
            ' For the preview, browser.js gets a file URL as its build folder; the template
            ' editor's preview uses the relative includes/ instead.
            Assert.Contains("var buildDir = ""file:///", File.ReadAllText(Path.Combine(Output, "includes", "browser.js")))
            ' Word's HTML is not left in the input folder.
            Assert.False(File.Exists(Path.Combine(input, "1.Home.htm")))

            ' In each addItem call the arguments are the page URL, an empty string, the row
            ' height, the alignment and the label with its number prefix removed. The last
            ' argument is 1 when the item opens a submenu. Top-level rows are 24 high and submenu
            ' rows 20.
            Dim menu As String = File.ReadAllText(Path.Combine(Output, "includes", "config.js"))
            Assert.Contains("menus[0] = new menu(150, ""vertical"", 10, 120,", menu)
            Assert.Contains("/cyrenix/1.Home.htm"", """" , 24, ""left"", ""Home"", 0);", menu)
            ' Products ends in 1 because the 2.Products folder exists. Its Salmon page therefore
            ' becomes menus[1].
            Assert.Contains("/cyrenix/2.Products.htm"", """" , 24, ""left"", ""Products"", 1);", menu)
            Assert.Contains("menus[1] = new menu(150, ""vertical""", menu)
            Assert.Contains("menus[1].addItem(""/", menu)
            Assert.Contains("/cyrenix/2.Products/Salmon.htm"", """" , 20, ""left"", ""Salmon"", 0);", menu)
            Assert.Contains("/cyrenix/Contact.htm"", """" , 24, ""left"", ""Contact"", 0);", menu)
            Assert.DoesNotContain("price", menu)
            Assert.DoesNotContain("Code_Snippets", menu)

            ' Single fails unless exactly one Browser window was opened, so the preview must open
            ' the browser only once.
            Dim browser As Browser = Application.OpenForms.OfType(Of Browser)().Single()
            Assert.EndsWith("index.htm", browser.AxWebBrowser1.LocationURL)
            ' The menu file is written to the output site, not to the program folder.
            Assert.False(File.Exists(Path.Combine(program.Folder, "includes", "config.js")))
        End Using
    End Sub

    <Fact>
    Public Sub PrefixCodesSetTheMenuOrderXHidesAPageFromTheMenuAndPKeepsItPlain()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            Dim input As String = Directory.CreateDirectory(Path.Combine(program.Folder, "input")).FullName
            ' Prefix 12 is followed by a space after the dot, yet the label is still just Intro.
            ' The raw prefix is checked through GetFilePrefixCode below.
            File.WriteAllText(Path.Combine(input, "12. Intro.doc"), "Intro")
            ' An x after the number keeps the page out of the menu but still generates it.
            File.WriteAllText(Path.Combine(input, "3x.Hidden.doc"), "Hidden")
            ' A p after the number lists the page in the menu but copies the .htm without any
            ' template.
            File.WriteAllText(Path.Combine(input, "4p.Plain.htm"), "<html><body>plain</body></html>")
            ' No 5.About page exists beside this folder. Its menu item therefore gets "#" as its
            ' link and only opens the submenu.
            Directory.CreateDirectory(Path.Combine(input, "5.About"))
            File.WriteAllText(Path.Combine(input, "5.About", "Team.doc"), "Team")
            Generate(form, Path.Combine(input, "12. Intro.doc"))

            Dim menu As String = File.ReadAllText(Path.Combine(Output, "includes", "config.js"))
            Assert.Contains("/cyrenix/12. Intro.htm"", """" , 24, ""left"", ""Intro"", 0);", menu)
            Assert.DoesNotContain("Hidden", menu)
            Assert.Contains("/cyrenix/4p.Plain.htm"", """" , 24, ""left"", ""Plain"", 0);", menu)
            ' A folder without a page of its name only opens its submenu.
            Assert.Contains("menus[0].addItem(""#"", """" , 24, ""left"", ""About"", 1);", menu)
            Assert.Contains("/cyrenix/5.About/Team.htm"", """" , 20, ""left"", ""Team"", 0);", menu)
            ' The two items are compared only by where their names first appear in config.js.
            Assert.True(menu.IndexOf("Intro") < menu.IndexOf("Plain"))
            ' The form has no field or property of this name, so Member falls through to
            ' InvokeMember and calls the private method with the path.
            Assert.Equal("12", program.Private_("GetFilePrefixCode", Path.Combine(input, "12. Intro.doc")))
            ' The hidden page is still made; the plain page is copied as it is.
            Assert.Contains("<p>Hidden</p>", File.ReadAllText(Path.Combine(Output, "3x.Hidden.htm")))
            Assert.Equal("<html><body>plain</body></html>", File.ReadAllText(Path.Combine(Output, "4p.Plain.htm")))
        End Using
    End Sub

    ''' <summary>
    ''' Both a home page called index and a .php home page must end up as index.htm. The file holds
    ''' HTML even when it is named .doc.
    ''' </summary>
    <Theory>
    <InlineData("index.doc")>
    <InlineData("Home.php")>
    Public Sub AHomePageNamedIndexOrAPhpPageIsPreviewedAsIndexHtm(ByVal homePage As String)
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            Dim input As String = Directory.CreateDirectory(Path.Combine(program.Folder, "input")).FullName
            File.WriteAllText(Path.Combine(input, homePage), "<html><body>Welcome</body></html>")
            Generate(form, Path.Combine(input, homePage))
            Assert.Equal("All done", program.Status)
            Assert.Contains("Welcome", File.ReadAllText(Path.Combine(Output, "index.htm")))
            ' Whatever the home page's name, the single Browser window must be pointed at
            ' index.htm.
            Assert.EndsWith("index.htm", Application.OpenForms.OfType(Of Browser)().Single().AxWebBrowser1.LocationURL)
        End Using
    End Sub

    ''' <summary>
    ''' Each case drops one marker from the template and expects the matching status text instead of
    ''' a build.
    ''' </summary>
    <Theory>
    <InlineData("</head>", "Template corrupt! </head> missing or not in own line")>
    <InlineData("<!-- CyreNix Content -->", "Template corrupt! Content insertion area unknown")>
    Public Sub TemplateWithoutAMarkerLineIsRejected(ByVal marker As String, ByVal message As String)
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            Dim template As String = Path.Combine(program.Folder, "templates", "Basic", "index.htm")
            ' Only lines exactly equal to the marker are dropped. The sample template must
            ' therefore hold each marker alone and unindented, or nothing is removed and the test
            ' fails.
            File.WriteAllLines(template, File.ReadAllLines(template).Where(Function(line) line <> marker))
            Generate(form, Path.Combine(MakeInput(program), "1.Home.doc"))
            Assert.Equal(message, program.Status)
        End Using
    End Sub

    <Fact>
    Public Sub MenuSettingsWithoutAKeyAreRejected()
        Using program As New ProgramFolder()
            Dim form As Form1 = program.Start()
            Dim settings As String = Path.Combine(program.Folder, "templates", "Basic", "menu.cfg")
            ' Removing only the subfont key is enough for the whole menu settings file to be
            ' refused.
            File.WriteAllLines(settings, File.ReadAllLines(settings).Where(Function(line) Not line.StartsWith("subfont=")))
            Generate(form, Path.Combine(MakeInput(program), "1.Home.doc"))
            Assert.Equal("Template corrupt! Menu variables missing...", program.Status)
        End Using
    End Sub
End Class
