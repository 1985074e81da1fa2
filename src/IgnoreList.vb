''' <summary>The ignore lists: registry keys (type 0), files and folders (type 1), file types (type 2).</summary>
Module IgnoreList
    Public Enum IgnoredLoad
        InListView = 0
        InMemory = 1
    End Enum

    Public Sub GetIgnore(ByVal sFile As String, ByVal LoadMode As IgnoredLoad, ByVal iType As Integer, ByVal bFlag As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub AddInIgnore(ByVal sFile As String, ByVal sText As String, ByVal sCode As String, ByVal bNewFile As Boolean, ByVal bUserAdd As Boolean, ByVal iType As Integer)
        Throw New NotImplementedException()
    End Sub
End Module
