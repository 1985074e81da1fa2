Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---Disk cleaner scan
    Private Sub StartDiskCScans()
        Throw New NotImplementedException()
    End Sub

    Private Sub StopFingFileAndFolder()
        Throw New NotImplementedException()
    End Sub

    Private Sub UpdateDCInfo(ByVal iMode As Integer)
        Throw New NotImplementedException()
    End Sub

    Private Sub DRO(ByVal sPath As String)
        Throw New NotImplementedException()
    End Sub

    Private Function IsSysPath(ByVal sPath As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Private Function IsEmptyFolder(ByVal sPath As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Private Function NotDelF(ByVal sPath As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Private Sub delurlcache(ByVal sUrl As String)
        Throw New NotImplementedException()
    End Sub
End Class
