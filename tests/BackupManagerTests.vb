''' <summary>The backup manager (Form16) and the program's image resources.</summary>
Public Class BackupManagerTests

    <Fact>
    Public Sub ResourceImagesLoadAsBitmaps()
        Dim Header As Bitmap = WindowsApplication1.My.Resources.Resources.MatteBlue
        Assert.Equal(New Size(800, 40), Header.Size)
        Assert.IsType(Of Bitmap)(WindowsApplication1.My.Resources.Resources.ResourceManager.GetObject("dc20_5"))
        Dim rm As New System.ComponentModel.ComponentResourceManager(GetType(WindowsApplication1.Form9))
        Assert.IsType(Of Bitmap)(rm.GetObject("PictureBox1.BackgroundImage"))
    End Sub

End Class
