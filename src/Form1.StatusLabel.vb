' Adds a label field to the form's partial class.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' WithEvents lets methods with a Handles Label1 clause receive this label's events.
    ''' </summary>
    Private WithEvents Label1 As System.Windows.Forms.Label


End Class
