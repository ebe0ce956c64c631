Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A program folder made for one test from the build's program folder. Start runs the real Form1
''' in it; every dialog the program shows is answered by a timer, and message box texts are kept.
''' </summary>
Public Class ProgramFolder
    Implements IDisposable

    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "cyrenix-test-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Captions As New List(Of String)
    ''' <summary>The button clicked in a message box that asks a question.</summary>
    Public Answer As String = "Yes"
    ''' <summary>The file typed into the next file dialog (or the folder chosen in the next folder dialog).</summary>
    Public ChooseFile As String
    Public Form As Form1
    Private WithEvents closer As New Timer With {.Interval = 100}

    Public Sub New()
        ' What the build ships into the program folder; what a start there wrote is left behind.
        Dim build As String = Path.Combine(Root, "src", "bin", "Debug", "net48")
        For Each name As String In {"includes/blank.gif", "includes/browser.js", "search/index.htm", "search/index.php", "volumes/templates.zip", "unzip.exe", "webstats.zip", "updates.txt"}
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Folder, name)))
            File.Copy(Path.Combine(build, name), Path.Combine(Folder, name))
        Next
        Environment.SetEnvironmentVariable("SystemRoot", Folder)
        ' Web pages and files the program opens are written to opened.txt instead.
        Dim bin As String = Directory.CreateDirectory(Path.Combine(Folder, "bin")).FullName
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Path.Combine(Folder, "opened.txt") & """" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("VISUAL", Path.Combine(bin, "xdg-open"))
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Path.Combine(Root, "stubs", "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Directory.SetCurrentDirectory(Folder)
        Form1.template_change = -1
        closer.Start()
    End Sub

    Public Function Start() As Form1
        Form = New Form1()
        Form.Show()
        Application.DoEvents()
        Return Form
    End Function

    ''' <summary>The web pages the program asked to open, waiting a while for the first.</summary>
    Public Function Opened() As String()
        Dim list As String = Path.Combine(Folder, "opened.txt")
        For attempt As Integer = 1 To 50
            If File.Exists(list) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return File.ReadAllLines(list)
    End Function

    ''' <summary>The status line under the home page box.</summary>
    Public ReadOnly Property Status() As String
        Get
            Return CType(Private_("Label1"), Label).Text
        End Get
    End Property

    ''' <summary>A private member of the form, read or called by name.</summary>
    Public Function Private_(ByVal name As String, ParamArray args() As Object) As Object
        Return Member(Form, name, args)
    End Function

    Public Shared Function Member(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim type As Type = target.GetType()
        Do Until type Is Nothing
            Dim field As FieldInfo = type.GetField(name, flags)
            If field IsNot Nothing Then Return field.GetValue(target)
            Dim prop As PropertyInfo = type.GetProperty(name, flags)
            If prop IsNot Nothing Then Return prop.GetValue(target)
            type = type.BaseType
        Loop
        Return target.GetType().InvokeMember(name, flags Or BindingFlags.InvokeMethod, Nothing, target, args)
    End Function

    Private Sub closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
        For Each open As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If open.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(open)))
                Captions.Add(open.Text)
                Dim buttons = open.Controls.OfType(Of Button)()
                Dim chosen = If(buttons.FirstOrDefault(Function(b) b.Text = Answer), If(buttons.FirstOrDefault(Function(b) b.Text = "OK"), buttons.First()))
                chosen.PerformClick()
            ElseIf open.GetType().Name = "DialogForm" AndAlso ChooseFile IsNot Nothing Then
                Dim dialog As Object = Member(open, "owner")
                If TypeOf dialog Is FolderBrowserDialog Then
                    CType(dialog, FolderBrowserDialog).SelectedPath = ChooseFile
                    ChooseFile = Nothing
                    CType(Member(dialog, "okButton"), Button).PerformClick()
                Else
                    CType(Member(dialog, "fileNameComboBox"), ComboBox).Text = ChooseFile
                    ChooseFile = Nothing
                    CType(Member(dialog, "openSaveButton"), Button).PerformClick()
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Stop()
        For Each open As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            open.Dispose()
        Next
        Directory.SetCurrentDirectory(Root)
        Try
            Directory.Delete(Folder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
