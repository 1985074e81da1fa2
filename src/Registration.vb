''' <summary>The product key and hardware checks of the registration window.</summary>
Module Registration
    Public Function Lenstr(ByVal s As String, ByVal sKeyStart As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function Cval(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function CheckHardware(ByVal sHardwareKey As String, ByVal sProductKey As String) As Object
        Throw New NotImplementedException()
    End Function
End Module
