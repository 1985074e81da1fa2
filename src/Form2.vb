''' <summary>
''' Never shown: holds ProgressBar1, the registry delete bar that DeleteErrors and
''' CreateBackupAutomatic advance and Form6.Timer4 mirrors.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form
    Friend WithEvents ProgressBar1 As ProgressBar

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ProgressBar1 = New ProgressBar
        Me.SuspendLayout()
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 12)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(260, 20)
        Me.ClientSize = New System.Drawing.Size(284, 44)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Name = "Form2"
        Me.ShowInTaskbar = False
        Me.Text = "Form2"
        Me.ResumeLayout(False)
    End Sub
End Class
