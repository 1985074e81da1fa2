Public Class Form2
    Inherits System.Windows.Forms.Form
    Friend WithEvents ProgressBar1 As New ProgressBar
End Class
