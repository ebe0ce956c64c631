' Stand-in for Internet Explorer's browser control (a renderer, not rebuilt here). It renders
' nothing: it shows the address it was asked to show and keeps it in LocationURL.
Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits System.Windows.Forms.Label
        Implements System.ComponentModel.ISupportInitialize

        Public Property ContainingControl As System.Windows.Forms.ContainerControl
        Public Property OcxState As System.Windows.Forms.AxHost.State
        Public ReadOnly Property LocationURL As String

        Public Sub Navigate(ByVal url As String)
            _LocationURL = url
            Text = url
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
