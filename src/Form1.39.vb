Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---Startup manager: scheduled tasks and startup-folder shortcuts
    Private TempArrJ() As ListViewItem
    Private IccvJ As Integer

    Private Function CanTask() As Boolean
        Throw New NotImplementedException()
    End Function

    Private Function GetTaskFcount(ByVal sFolder As String, ByVal bSub As Boolean, ByVal bMicrosoft As Boolean) As Integer
        Throw New NotImplementedException()
    End Function

    Private Sub GetTaskJ(ByVal sFolder As String, ByVal bSub As Boolean, ByVal bMicrosoft As Boolean)
        Throw New NotImplementedException()
    End Sub

    Private Sub GetStartUpLNK(ByVal sFolder As String, ByVal sLocation As String)
        Throw New NotImplementedException()
    End Sub

    Private Sub CreateLink(ByVal sFolder As String, ByVal sName As String, ByVal sTarget As String, ByVal sArguments As String, ByVal iShow As Integer)
        Throw New NotImplementedException()
    End Sub

    Private Sub ReCreateStartUpBackUp()
        Throw New NotImplementedException()
    End Sub
End Class
