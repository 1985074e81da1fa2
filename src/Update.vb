''' <summary>The update check: the latest version and files from the update source.</summary>
Module Update
    Public Function GetMD5Checksum(ByVal sPath As String) As String
        Throw New NotImplementedException()
    End Function
End Module
