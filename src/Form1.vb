''' <summary>
''' The main form, kept hidden. Drawing goes to the DX Library's window, not to it.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form
End Class
