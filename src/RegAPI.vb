''' <summary>Registry facts Microsoft.Win32.Registry does not give directly.</summary>
Module RegAPI
    ''' <summary>
    ''' Query access is enough for RegQueryInfoKey to read the write time.
    ''' </summary>
    Private Const KEY_QUERY_VALUE As Integer = &H1

    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode, EntryPoint:="RegOpenKeyExW")> _
    Private Function RegOpenKeyEx(ByVal hKey As IntPtr, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Every output except the write time is passed as a null pointer. The FILETIME arrives packed
    ''' in one Long.
    ''' </summary>
    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode, EntryPoint:="RegQueryInfoKeyW")> _
    Private Function RegQueryInfoKey(ByVal hKey As IntPtr, ByVal lpClass As IntPtr, ByVal lpcClass As IntPtr, ByVal lpReserved As IntPtr, _
        ByVal lpcSubKeys As IntPtr, ByVal lpcMaxSubKeyLen As IntPtr, ByVal lpcMaxClassLen As IntPtr, ByVal lpcValues As IntPtr, _
        ByVal lpcMaxValueNameLen As IntPtr, ByVal lpcMaxValueLen As IntPtr, ByVal lpcbSecurityDescriptor As IntPtr, ByRef lpftLastWriteTime As Long) As Integer
    End Function

    <DllImport("advapi32.dll")> _
    Private Function RegCloseKey(ByVal hKey As IntPtr) As Integer
    End Function

    ''' <summary>The last write time of a key, as "yyyy.M.d".</summary>
    Public Function GetLastTimeRegKey(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal sKey As String) As String
        Dim h As IntPtr
        ' RegistryHive values equal the predefined HKEY handle values. The negative Integer is
        ' sign-extended, as Windows defines those handles. Any nonzero status, such as a missing
        ' key or denied access, gives "".
        If RegOpenKeyEx(New IntPtr(CInt(Hive)), sKey, 0, KEY_QUERY_VALUE, h) <> 0 Then Return ""
        Dim ft As Long
        Dim r As Integer = RegQueryInfoKey(h, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, ft)
        ' The handle is closed before r is tested, so it is released on failure too.
        RegCloseKey(h)
        If r <> 0 Then Return ""
        ' FromFileTime turns the UTC FILETIME into local time. With "yyyy.M.d", a single-digit
        ' month or day has no leading zero.
        Return Format(DateTime.FromFileTime(ft), "yyyy.M.d")
    End Function
End Module
