Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>Loads SettingAPP and the program-wide options from Data\Config.set.</summary>
    Public Sub GetSettings()
        Throw New NotImplementedException()
    End Sub
End Class
