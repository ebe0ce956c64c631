''' <summary>
''' The preview window of test mode: shows the generated home page in its browser control.
''' </summary>
Public Class Browser
    Inherits System.Windows.Forms.Form

    Friend WithEvents AxWebBrowser1 As New AxSHDocVw.AxWebBrowser

    Public Sub New()
        AxWebBrowser1.Dock = DockStyle.Fill
        Controls.Add(AxWebBrowser1)
        Text = "CyreNix - Preview"
    End Sub

    Sub showMaxed()
        WindowState = FormWindowState.Maximized
        Show()
    End Sub

    Sub loadWebsite(ByVal path As String)
        AxWebBrowser1.Navigate(path)
    End Sub

    ''' <summary>
    ''' A closed window cannot be shown again, so the next preview makes a new one.
    ''' </summary>
    Private Sub Browser_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Form1.browseAlive = False
    End Sub
End Class
