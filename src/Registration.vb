''' <summary>The product key and hardware checks of the registration window.</summary>
Module Registration
    ''' <summary>
    ''' The check string Form10 compares with Cval of the key's first five groups: the HMAC-MD5
    ''' digest of s (the name and the key's last two groups reversed) under the key's first five
    ''' groups, shaped like them (their dashes kept, every other character a hex digit of the
    ''' digest). Only a key issued by the vendor passes.
    ''' </summary>
    Public Function Lenstr(ByVal s As String, ByVal sKeyStart As String) As String
        Dim sHash As String
        Using h As New System.Security.Cryptography.HMACMD5(System.Text.Encoding.UTF8.GetBytes(sKeyStart))
            sHash = BitConverter.ToString(h.ComputeHash(System.Text.Encoding.UTF8.GetBytes(s))).Replace("-", "").ToLower
        End Using
        Dim r As New System.Text.StringBuilder
        Dim j As Integer = 0
        For Each c As Char In sKeyStart
            If c = "-"c Then
                r.Append(c)
            Else
                r.Append(sHash(j Mod sHash.Length))
                j += 1
            End If
        Next
        Return r.ToString
    End Function

    ''' <summary>The check value of the key's first five groups: the groups as typed.</summary>
    Public Function Cval(ByVal s As String) As String
        Return Trim(s)
    End Function

    ''' <summary>This machine's hardware key for a product key: MD5 of the system disk's serial number and the key.</summary>
    Public Function MachineKey(ByVal sProductKey As String) As String
        Dim sSerial As String = New HddSNq().GetSerialNumber()
        Using md As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create
            Return BitConverter.ToString(md.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sSerial & "|" & Trim(sProductKey)))).Replace("-", "")
        End Using
    End Function

    ''' <summary>
    ''' Nothing when the stored hardware key is this machine's for the product key (the copy is
    ''' activated here); otherwise why not: no key stored, another machine's key, or the error
    ''' reading this machine's disk (HddSNq, Windows only).
    ''' </summary>
    Public Function CheckHardware(ByVal sHardwareKey As String, ByVal sProductKey As String) As Object
        If Trim(sHardwareKey) = "" Or Trim(sProductKey) = "" Then Return "No hardware key"
        Try
            If UCase(Trim(sHardwareKey)) = MachineKey(sProductKey) Then Return Nothing
            Return "Hardware key of another computer"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Module
