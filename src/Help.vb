''' <summary>
''' Holds a fixed table of help topics in two parallel arrays, titles and texts, which the
''' constructor fills slot by slot, and shows one text in an information box when asked for it by
''' title. Messagebox scans the titles in index order, compares each with the requested string using
''' =, and on the first hit shows the text at the same index with the title as caption. Nothing
''' changes the arrays after construction, so what Messagebox finds depends only on the strings set
''' in New. A caller must pass a title exactly as it is written here to get a box.
''' </summary>
Public Class Help
    ''' <summary>
    ''' Titles of the help topics. Each title pairs with the text at the same index in db, so both
    ''' arrays must keep the same order and size.
    ''' </summary>
    Dim dbi(21) As String
    ''' <summary>
    ''' Help texts, one for each title in dbi at the same index.
    ''' </summary>
    Dim db(21) As String

    ''' <summary>
    ''' Each title and its text go into the same index in the two arrays. A bound of 21 gives 22
    ''' slots (0 to 21), so a twenty-third topic needs both bounds raised together, or its
    ''' assignment throws IndexOutOfRangeException.
    ''' </summary>
    Public Sub New()
        'databases own menus
        dbi(0) = "Select Home Page"
        ' Titles are matched as whole strings, so renaming one here means any caller still passing
        ' the old wording gets no box at all.
        dbi(1) = "Website Compiling Mode"
        dbi(2) = "Test Mode"
        dbi(3) = "Live Mode"
        dbi(4) = "Help on Right Mouse Button"
        dbi(5) = "Templates"
        dbi(6) = "Generate Website"
        dbi(7) = "Company details"
        dbi(8) = "Website referencing"
        dbi(9) = "Website URL"
        dbi(10) = "Path from root"
        ' One title covers all the FTP fields; db(11) explains Host Address, Username, Password
        ' and Remote folder in a single text.
        dbi(11) = "FTP variables"
        dbi(12) = "Generate web search engine"
        dbi(13) = "Generate only HTML"
        dbi(14) = "Generate site map"
        dbi(15) = "Generate web stats"
        dbi(16) = "Setup web stats"
        dbi(17) = "Delete Cache"

        ' Slots 18 to 21 are unused, but their empty titles are still searched by Messagebox.
        dbi(18) = ""
        dbi(19) = ""
        dbi(20) = ""
        dbi(21) = ""

        'database MSG
        db(0) = "All you actually need to do is just to store all your MS-Word documents in one folder (the input folder). This button is used to tell Cyrenix which document will be the first page on your website (the home page). CyreNix will find all the other documents in the same folder by itself. Each MS-Word document in your folder represents one web page (which will automatically be created in the website menu). If you would like to create drop down menus (submenus), just create subfolders in the main MS-Word input folder, and throw the MS-Word document for the submenu in there. Please note that the home page have to be a Word document."

        ' This text repeats the opening sentences of db(2) and db(3), so an edit to either mode
        ' description belongs in both places.
        db(1) = "This tells CyreNix where it should put the web files after it have been generated. In ‘test mode’ the files are stored in your system’s temporary folder (on your hard disk). This is very useful if you want to see how your website is going to look before you update it on the internet. In ‘live mode’ the web files are automatically uploaded to your real website on the web server. New changes should become visible immediately, but if not, just click on the refresh button of your internet browser."
        ' Only the closing sentence, about web stats and search engine scripts not running without
        ' a real web server, is missing from db(1).
        db(2) = "In ‘test mode’ the files are stored in your system’s temporary folder (on your hard disk). This is very useful if you want to see how your website is going to look before you update it on the internet. Please note that some web scripts (like web stats and search engine) will not work in test mode because it needs a real web server to execute."
        ' The closing sentence, that only changes since the last update are uploaded, is also
        ' missing from db(1) and ties in with the Delete Cache text in db(17).
        db(3) = "In ‘live mode’ the web files are automatically uploaded to your real website on the web server. New changes should become visible immediately, but if not, just click on the refresh button of your internet browser. CyreNix will always only update the changes you made, since your last update, which makes it much faster."
        ' This text pairs with the title "Help on Right Mouse Button" and reads as a confirmation
        ' rather than an explanation.
        db(4) = "That's it! You're getting it. Now try it on other controls."

        'advanced settings
        db(5) = "The template is basically the main graphic layout of the website that is the same on all the pages. There are more free and generic templates available if you register. You can also send us your own graphic design and we will convert it for you into a CyreNix template at a minimum fee. Once you have your template, you will never need a programmer again to update your website."
        ' Pairs with "Generate Website"; the text says the result depends on the other settings,
        ' whose topics sit at indexes 7 to 17.
        db(6) = "This is your big bad GO button that does all the magic. Clicking here will start the whole website generating process. The way the website is generated will depend on the values of all the other settings (or controls)."
        db(7) = "This is the information that is display in the top part of your website. Feel free to change it in order to meet your corporate identity."
        db(8) = "Here are a few examples to illustrate how it works:" & vbCr & vbCr & _
                "If you want to (or are) hosting your website at http://mydomain.com/web1, then your" & vbCr & _
                "url=http://mydomain.com/web1" & vbCr & "Path from root=web1" & vbCr & vbCr & _
                "If you want to (or are) hosting your website at http://mydomain.com/greatwebsites/fishing, then your" & vbCr & _
                "url=http://mydomain.com/greatwebsites/fishing" & vbCr & "Path from root=greatwebsites/fishing" & vbCr & vbCr & _
                "If you want to (or are) hosting your website at http://mydomain.com, then your" & vbCr & _
                "url=http://mydomain.com" & vbCr & "Path from root=" & vbCr & vbCr & _
                ""
        ' Pairs with "Website URL"; the path part of the address is covered separately by the
        ' "Path from root" topic at index 10.
        db(9) = "This is the address of your website - the way most people know it. For example Google’s URL are http://google.com. A URL always starts with a ‘http://’."
        ' The examples below are the same three as in db(8), so a change to one set belongs in the
        ' other.
        db(10) = "The path from root refers to where you want to host your website relative to where the root of your hosting directory is. This is a bit technical, but will allow you (if fully grasped) to have multiple websites in a single hosting directory. In most cases this field will have no value. So if you are unsure what to do, leaving this field open will probably work fine. Please note that this has nothing to do with FTP. " & vbCr & vbCr & _
                "For example if your hosting directory’s root is at ‘http://mywebsite.com/wwwroot’ and you want to host a new website at URL ‘http://mywebsite.com/wwwroot/web1’ then your path from root will be ‘web1’. In 99% of all cases the website root URL will be the same as the domain name (in contrast to this example). Here are examples that are more normal:" & vbCr & vbCr & _
                "If you want to (or are) hosting your website at http://mydomain.com/web1, then your" & vbCr & _
                "url=http://mydomain.com/web1" & vbCr & "Path from root=web1" & vbCr & vbCr & _
                "If you want to (or are) hosting your website at http://mydomain.com/greatwebsites/fishing, then your" & vbCr & _
                "url=http://mydomain.com/greatwebsites/fishing" & vbCr & "Path from root=greatwebsites/fishing" & vbCr & vbCr & _
                "If you want to (or are) hosting your website at http://mydomain.com, then your" & vbCr & _
                "url=http://mydomain.com" & vbCr & "Path from root=" & vbCr & vbCr & _
                ""
        ' This one long text goes with the "FTP variables" title. Unlike db(8) and db(10), it has
        ' no vbCr breaks, so it shows as one paragraph.
        db(11) = "File Transfer Protocol (FTP) is the most common way of giving individuals access to files on remote computers. In this case it is the host (the people who are hosting your website) who will give you access to your own website files on their website server. Ask your host to give these variables to you, if you don't understand it. ‘Host Address’ is the IP address of the computer running the FTP server (usually the same computer that hosts your website). ‘Username’ is your username for the FTP account. ‘Password’ is your password for the FTP account. ‘Remote folder’ can in most cases be left blank. If you log onto the FTP server via your FTP account the directory where you land (or enter) is your FTP root (or home) directory. If this is the same as your hosting directory, you can leave this field empty. If however you have to change directories to get to your hosting directory, you must specify them here."
        ' The search engine and site map texts both end with the same monthly fee sentence, as
        ' does the web stats text in db(15).
        db(12) = "This add-on will create a private search engine on your website. The advantage of this search engine above other search engines (like Google) is that all information on your website and only information from your website are indexed (stored into your private search engine’s database). This will help website visitors to find almost anything on your website. To see an example of the search engine please visit http://demo-host.example/search/index.php. This add-on is only available via a small monthly fee."
        db(13) = "This setting is useful for servers that do not have PHP installed. The generated code will only contain HTML and Java scripts (which is both interpreted by the client browser and therefore server independent). Unfortunately advance server add-ons like web stats and private search engines require PHP to execute and would therefore be unavailable with this option enabled. PHP is one of the most popular web languages in the world (if not the most popular). It is also completely free (available from http://php.net). So if your host does not have PHP, it does not say much of there capabilities."
        db(14) = "A site map is an index of all the pages on your website (much like the index of a textbook). Firstly, it greatly improves website visitors’ understanding of the layout of the website and how all the information fit together. And secondly, it greatly enhances your website’s search engine ranking (all pages on the website are only two HTML links away from each other). This add-on is only available via a small monthly fee."
        ' This text and db(16) both describe BBClone web stats: index 15 is about enabling them,
        ' index 16 about installing them once on the server.
        db(15) = "Enable the extremely powerful BBClone web stats for all your website’s pages. This will give you very useful statistics, for example which countries visit your website the most, etc. which will greatly improve your market insight. Please note that the web stats have to be setup once before it will work correctly. After you have set it up correctly, your web stats will be available at http://YourWebURL/webstats. This add-on is only available via a small monthly fee."
        db(16) = "Install  BBClone web stats on your web server. Please note that if the FTP server does not support the CHMOD 666 command (as is the case with most Windows servers), then you will have to manually give all the files in the /webstats/var directory write access to website processes. If you do not know what this means, just click the install button and then after it is done ask your host to do it."
        ' Pairs with "Delete Cache". The text says that clearing the upload records makes the next
        ' generation upload the whole website again.
        db(17) = "CyreNix automatically keeps record of when files were uploaded to the server and when you made changes to the files. Therefore CyreNix always only uploads the necessary files that changed since the last upload. This button deletes all records of when files were uploaded. Therefore it will cause the whole website to be uploaded again. This is sometimes necessary for example if your website is accidentally deleted on the server and you need to generate it again."

        ' A new topic can take one of slots 18 to 21 by giving both its title and its text at the
        ' same index, with no change to the array bounds.
        db(18) = ""
        db(19) = ""
        db(20) = ""
        db(21) = ""
    End Sub

    ''' <summary>
    ''' Shows the help text whose title equals msg exactly. The first matching index wins, so titles
    ''' must stay unique. A msg that matches no title shows nothing. An empty msg matches slot 18
    ''' and shows an empty box.
    ''' </summary>
    Public Sub Messagebox(ByVal msg As String)
        ' The loop limit comes from dbi alone, so it follows the bound if that changes, but db
        ' must be at least as long, or db(i) throws once a match is found past its end.
        For i As Integer = 0 To dbi.Length - 1
            ' Example: Messagebox("Test Mode") fails the test at indexes 0 and 1, matches at 2,
            ' and shows db(2) with the caption "Test Mode".
            If dbi(i) = msg Then
                ' The title doubles as the caption. DefaultDesktopOnly shows the box on the active
                ' desktop with no owner form.
                System.Windows.Forms.MessageBox.Show(db(i), dbi(i), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                ' Stop after the first match so that only one box appears.
                Exit For
            End If
        Next
    End Sub
End Class
