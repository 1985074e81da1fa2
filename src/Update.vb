''' <summary>The update check: the latest version and files from the update source.</summary>
Module Update
    ''' <summary>The MD5 of a file as 32 lower-case hex digits.</summary>
    Public Function GetMD5Checksum(ByVal sPath As String) As String
        Using md As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create, f As IO.FileStream = IO.File.OpenRead(sPath)
            Return BitConverter.ToString(md.ComputeHash(f)).Replace("-", "").ToLower
        End Using
    End Function
End Module
