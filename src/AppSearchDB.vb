''' <summary>The database of applications whose cache and temporary data the disk cleaner knows.</summary>
Module AppSearchDB
    Public Class AppDB
        Public App_id As String
        Public AppID As String
        Public App_name As String
        Public iShowChildData As String
        Public iLngA As String
        Public iLng As String
        Public iDefA As String
        Public iDef As String
        Public iDataName As String
        Public iDataID As String
        Public SelForFind As Boolean
        Public IgnFile As String = ""
    End Class

    Public theAPP As New List(Of AppDB)

    Public Sub GetDB()
        Throw New NotImplementedException()
    End Sub

    Public Function GetPicDB(ByVal sBase64 As String) As Image
        Throw New NotImplementedException()
    End Function
End Module
