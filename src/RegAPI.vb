''' <summary>Registry facts Microsoft.Win32.Registry does not give directly.</summary>
Module RegAPI
    ''' <summary>The last write time of a key, as "yyyy.M.d".</summary>
    Public Function GetLastTimeRegKey(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal sKey As String) As String
        Throw New NotImplementedException()
    End Function
End Module
