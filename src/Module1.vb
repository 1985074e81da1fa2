''' <summary>
''' Paths, registry access and the string helpers that the scans, backups and deletes share.
''' </summary>
Module Module1
    Public OStype As Integer
    Public XPsize As Integer
    Public XPsizeH As Integer
    Public AppLoadComplete As Integer
    Public OPTcopleate As Integer
    Public RBcopleate As Integer
    Public ListLVDefStyle(20) As Integer

    Public Enum GetCountType
        Regkeys = 0
        RegValues = 1
    End Enum

    Public Enum ERegistryPossibleRoots
        HKEY_CLASSES_ROOT = RegistryHive.ClassesRoot
        HKEY_CURRENT_USER = RegistryHive.CurrentUser
        HKEY_LOCALE_MACHINE = RegistryHive.LocalMachine
        HKEY_USERS = RegistryHive.Users
        HKEY_CURRENT_CONFIG = RegistryHive.CurrentConfig
    End Enum

    Public Enum LoadAppsTask
        LoadSmRules = 7
    End Enum

    Public Const LVM_FIRST As Integer = &H1000
    Public Const LVM_SETEXTENDEDLISTVIEWSTYLE As Integer = LVM_FIRST + 54
    Public Const LVM_GETEXTENDEDLISTVIEWSTYLE As Integer = LVM_FIRST + 55
    Public Const LVS_EX_FULLROWSELECT As Integer = &H20
    Public Const LVS_EX_DOUBLEBUFFER As Integer = &H10000
    Public LV_Border_Color As Color = Color.FromArgb(130, 135, 144)

    <System.Runtime.InteropServices.DllImportAttribute("uxtheme", EntryPoint:="SetWindowTheme", CharSet:=System.Runtime.InteropServices.CharSet.Unicode)> _
    Private Function UxThemeSetWindowTheme(ByVal hWnd As System.IntPtr, ByVal textSubAppName As String, ByVal textSubIdList As String) As Integer
    End Function

    ''' <summary>Themes a control through uxtheme; where uxtheme is absent, returns E_FAIL.</summary>
    Public Function SetWindowTheme(ByVal hWnd As System.IntPtr, ByVal textSubAppName As String, ByVal textSubIdList As String) As Integer
        Try
            Return UxThemeSetWindowTheme(hWnd, textSubAppName, textSubIdList)
        Catch ex As DllNotFoundException
            Return &H80004005
        End Try
    End Function

    ''' <summary>The folder of the program, ending in "\".</summary>
    Public Function AppPath(ByVal bAll As Boolean) As String
        Dim s As String = System.AppDomain.CurrentDomain.BaseDirectory
        If s.EndsWith("/") Then s = s.Substring(0, s.Length - 1)
        If Not s.EndsWith("\") Then s = s & "\"
        Return s
    End Function

    ''' <summary>
    ''' Switches a main-window list (index = its ListLVDefStyle index, the ListView number less one)
    ''' between its default style and the Explorer look with double buffering. Windows calls; a
    ''' failing one is skipped.
    ''' </summary>
    Public Sub SetWinStyle(ByVal index As Integer, ByVal bSet As Boolean)
        On Error Resume Next
        Dim c() As Control = Form1.Controls.Find("ListView" & (index + 1).ToString, True)
        If c.Length = 0 Then Exit Sub
        Dim h As IntPtr = c(0).Handle
        If bSet Then
            SendMessage(h, LVM_SETEXTENDEDLISTVIEWSTYLE, 0, ListLVDefStyle(index) Or LVS_EX_FULLROWSELECT Or LVS_EX_DOUBLEBUFFER)
            SetWindowTheme(h, "explorer", Nothing)
        Else
            SendMessage(h, LVM_SETEXTENDEDLISTVIEWSTYLE, 0, ListLVDefStyle(index))
            SetWindowTheme(h, "", "")
        End If
    End Sub

    ''' <summary>The registry root a hive stands for.</summary>
    Public Function HiveKey(ByVal Hive As RegistryHive) As RegistryKey
        Select Case Hive
            Case RegistryHive.ClassesRoot : Return Registry.ClassesRoot
            Case RegistryHive.CurrentUser : Return Registry.CurrentUser
            Case RegistryHive.LocalMachine : Return Registry.LocalMachine
            Case RegistryHive.Users : Return Registry.Users
            Case RegistryHive.CurrentConfig : Return Registry.CurrentConfig
        End Select
        Return Registry.ClassesRoot
    End Function

    ''' <summary>Opens a key, or Nothing when it is missing or cannot be read.</summary>
    Private Function OpenKey(ByVal Hive As RegistryHive, ByVal sKey As String, Optional ByVal bWrite As Boolean = False) As RegistryKey
        Try
            Return HiveKey(Hive).OpenSubKey(sKey, bWrite)
        Catch
            Return Nothing
        End Try
    End Function

    Public Function InitKey(ByVal Root As ERegistryPossibleRoots, ByVal sKey As String) As Boolean
        Dim k As RegistryKey = OpenKey(CType(Root, RegistryHive), sKey)
        If k Is Nothing Then Return False
        k.Close()
        Return True
    End Function

    Public Function CheckKeyExist(ByVal Root As ERegistryPossibleRoots, ByVal sKey As String) As Boolean
        Return InitKey(Root, sKey)
    End Function

    ''' <summary>True when a file or a folder exists at the path.</summary>
    Public Function InitFileEX(ByVal sPath As String) As Boolean
        Try
            Return IO.File.Exists(sPath) Or IO.Directory.Exists(sPath)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>As InitFileEX, for paths read from the registry: a 32-bit process also looks in sysnative for system32.</summary>
    Public Function InitFileEX2(ByVal sPath As String) As Boolean
        If InitFileEX(sPath) Then Return True
        If Environment.Is64BitOperatingSystem And Not Environment.Is64BitProcess And LCase(sPath).Contains("\system32\") Then
            Return InitFileEX(Replace(sPath, "\system32\", "\sysnative\", 1, -1, CompareMethod.Text))
        End If
        Return False
    End Function

    ''' <summary>The text a value read from the registry gives its callers.</summary>
    Private Function ValueText(ByVal o As Object) As Object
        If TypeOf o Is String() Then Return String.Join(" ", CType(o, String()))
        If TypeOf o Is Byte() Then Return BitConverter.ToString(CType(o, Byte())).Replace("-", ",")
        Return o
    End Function

    ''' <summary>
    ''' Reads a value as stored (environment names not expanded). A missing key sets iErr to 1; a
    ''' missing value gives "vErrorV64/32_NoName" with iErr 0.
    ''' </summary>
    Public Function GetRegValue(ByVal Hive As RegistryHive, ByVal sKey As String, ByVal sName As String, Optional ByRef iErr As Integer = 0) As Object
        iErr = 0
        Dim k As RegistryKey = OpenKey(Hive, sKey)
        If k Is Nothing Then
            iErr = 1
            Return "vErrorV64/32_NoName"
        End If
        Try
            Dim o As Object = k.GetValue(sName, Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames)
            If o Is Nothing Then Return "vErrorV64/32_NoName"
            Return ValueText(o)
        Catch
            iErr = 2
            Return "vErrorV64/32_NoName"
        Finally
            k.Close()
        End Try
    End Function

    ''' <summary>The type of a value ("REG_SZ", ...); iErr is non-zero when the key or the value is missing.</summary>
    Public Function GetRegValueType(ByVal Hive As RegistryHive, ByVal sKey As String, ByVal sName As String, Optional ByRef iErr As Integer = 0) As Object
        iErr = 0
        Dim k As RegistryKey = OpenKey(Hive, sKey)
        If k Is Nothing Then iErr = 1 : Return ""
        Try
            If k.GetValue(sName) Is Nothing Then iErr = 2 : Return ""
            Return KindText(k.GetValueKind(sName))
        Catch
            iErr = 3
            Return ""
        Finally
            k.Close()
        End Try
    End Function

    Private Function KindText(ByVal Kind As RegistryValueKind) As String
        Select Case Kind
            Case RegistryValueKind.String : Return "REG_SZ"
            Case RegistryValueKind.ExpandString : Return "REG_EXPAND_SZ"
            Case RegistryValueKind.MultiString : Return "REG_MULTI_SZ"
            Case RegistryValueKind.DWord : Return "REG_DWORD"
            Case RegistryValueKind.QWord : Return "REG_QWORD"
            Case RegistryValueKind.Binary : Return "REG_BINARY"
        End Select
        Return "REG_NONE"
    End Function

    Public Function SetRegValue(ByVal Hive As RegistryHive, ByVal sKey As String, ByVal sName As String, ByVal oValue As Object, ByVal Kind As RegistryValueKind) As Boolean
        Try
            Dim k As RegistryKey = HiveKey(Hive).CreateSubKey(sKey)
            k.SetValue(sName, oValue, Kind)
            k.Close()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills sData with the names of a key's subkeys or values; False when the key is missing. The
    ''' key stays open: under Mono, closing it would drop the handles its callers hold on it.
    ''' </summary>
    Public Function GetRegData(ByVal Hive As RegistryHive, ByVal sKey As String, ByRef sData() As String, ByVal CountType As GetCountType) As Boolean
        Dim k As RegistryKey = OpenKey(Hive, sKey)
        If k Is Nothing Then sData = New String() {} : Return False
        Try
            If CountType = GetCountType.Regkeys Then sData = k.GetSubKeyNames Else sData = k.GetValueNames
            Return True
        Catch
            sData = New String() {}
            Return False
        End Try
    End Function

    Public Function GetRegCount(ByVal Hive As RegistryHive, ByVal sKey As String, ByVal CountType As GetCountType) As Integer
        Dim sData() As String = Nothing
        If GetRegData(Hive, sKey, sData, CountType) Then Return sData.Length
        Return 0
    End Function

    ''' <summary>A size in bytes as text in Byte/KB/MB/GB (LanguageBD 410–413).</summary>
    Public Function GetSize(ByVal dSize As Double) As String
        If dSize < 1024 Then Return Format(dSize, "0") & " " & LanguageBD(410)
        If dSize < 1048576 Then Return Format(dSize / 1024, "0.##") & " " & LanguageBD(411)
        If dSize < 1073741824 Then Return Format(dSize / 1048576, "0.##") & " " & LanguageBD(412)
        Return Format(dSize / 1073741824, "0.##") & " " & LanguageBD(413)
    End Function

    ''' <summary>The hive a root name stands for (long or short form); False for an unknown root.</summary>
    Public Function RootHive(ByVal sRoot As String, ByRef Hive As RegistryHive) As Boolean
        Select Case UCase(sRoot)
            Case "HKEY_CLASSES_ROOT", "HKCR" : Hive = RegistryHive.ClassesRoot
            Case "HKEY_CURRENT_USER", "HKCU" : Hive = RegistryHive.CurrentUser
            Case "HKEY_LOCAL_MACHINE", "HKLM" : Hive = RegistryHive.LocalMachine
            Case "HKEY_USERS", "HKU" : Hive = RegistryHive.Users
            Case "HKEY_CURRENT_CONFIG", "HKCC" : Hive = RegistryHive.CurrentConfig
            Case Else : Return False
        End Select
        Return True
    End Function

    ''' <summary>Splits a full path; a path without a known root is taken as under HKEY_CLASSES_ROOT (as the COM rows give it).</summary>
    Public Function SplitFull(ByVal sFullKey As String, ByRef Hive As RegistryHive, ByRef sKey As String) As Boolean
        Dim sRoot As String = "", sRest As String = ""
        If RootAnadKeys(sFullKey, sRoot, sRest) Then
            RootHive(sRoot, Hive)
            sKey = sRest
        Else
            Hive = RegistryHive.ClassesRoot
            sKey = sFullKey.Trim.Trim("\"c)
        End If
        Return sKey <> ""
    End Function

    ''' <summary>Deletes a value of a key given by its full path ("HKEY_CURRENT_USER\Software\X").</summary>
    Public Function DelRegValue(ByVal sFullKey As String, ByVal sName As String) As Boolean
        Dim Hive As RegistryHive, sKey As String = ""
        If Not SplitFull(sFullKey, Hive, sKey) Then Return False
        Dim k As RegistryKey = OpenKey(Hive, sKey, True)
        If k Is Nothing Then Return False
        Try
            If Array.IndexOf(k.GetValueNames, sName) < 0 Then Return False
            k.DeleteValue(sName, False)
            Return True
        Catch
            Return False
        Finally
            k.Close()
        End Try
    End Function

    ''' <summary>Deletes a key given by its full path, with its subkeys when bRecursive. A root is never deleted.</summary>
    Public Function DelRegKeys(ByVal sFullKey As String, ByVal bRecursive As Boolean) As Boolean
        Dim Hive As RegistryHive, sKey As String = ""
        If Not SplitFull(sFullKey, Hive, sKey) Then Return False
        Try
            If bRecursive Then HiveKey(Hive).DeleteSubKeyTree(sKey) Else HiveKey(Hive).DeleteSubKey(sKey)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one entry to a backup file (an ini file; its [Data] section is written by the callers).
    ''' Each entry is a section [Item N] (N = 1, 2, ... in order) with the keys:
    '''   Key      = the full key path (startup rows: "location or file|date|time|user|")
    '''   Value    = 1 for a value, 0 for a key (the key is made again even when empty)
    '''   Name     = the value name
    '''   Data     = the value's data (REG_MULTI_SZ parts joined by "\0", REG_BINARY as hex "01,ff")
    '''   Type     = REG_SZ, REG_EXPAND_SZ, REG_MULTI_SZ, REG_DWORD, REG_QWORD or REG_BINARY
    '''   File     = 1 when Key is a startup-folder file rather than a registry location
    '''   Disabled = the iDisabled flag of the startup manager
    ''' A key (bValue False) is saved as its own entry followed by entries for its values and for each
    ''' subkey and its values, so restoring every entry in order rebuilds the tree. A value row keeps
    ''' the registry's own data and type when it can still be read, else sData as REG_SZ.
    ''' </summary>
    Public Function SaveRegBackUP(ByVal sFile As String, ByVal sFullKey As String, ByVal bValue As Boolean, ByVal sName As String, ByVal sData As String, ByVal bFile As Boolean, ByVal iDisabled As Integer) As Boolean
        Try
            ' A startup-manager record (key "location|date|time|user|") is one line of five
            ' "‡¦‡"-separated fields, as StartUPRunKeys reads Backup\StartUP Manager.Backup back.
            If bValue AndAlso sFullKey.IndexOf("|") >= 0 Then
                IO.File.AppendAllText(sFile, sFullKey & "‡¦‡" & sName & "‡¦‡" & sData & "‡¦‡" & If(bFile, "1", "0") & "‡¦‡" & iDisabled & vbNewLine, System.Text.Encoding.UTF8)
                Return True
            End If
            Dim n As Integer = 0
            If IO.File.Exists(sFile) Then
                For Each l As String In IO.File.ReadAllLines(sFile)
                    If l.StartsWith("[Item ") Then n = n + 1
                Next
            End If
            Dim sb As New System.Text.StringBuilder
            Dim Hive As RegistryHive, sKey As String = ""
            Dim bReg As Boolean = (Not bFile) AndAlso sFullKey.IndexOf("|") < 0 AndAlso SplitFull(sFullKey, Hive, sKey)
            If bValue Then
                Dim sType As String = "REG_SZ"
                If bReg Then
                    Dim k As RegistryKey = OpenKey(Hive, sKey)
                    If k IsNot Nothing Then
                        Dim o As Object = k.GetValue(sName, Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames)
                        If o IsNot Nothing Then
                            sType = KindText(k.GetValueKind(sName))
                            sData = DataText(o)
                        End If
                        k.Close()
                    End If
                End If
                AddEntry(sb, n, sFullKey, True, sName, sData, sType, bFile, iDisabled)
            Else
                AddEntry(sb, n, sFullKey, False, "", "", "", bFile, iDisabled)
                If bReg Then AddKeyTree(sb, n, Hive, sKey, sFullKey.Trim.TrimEnd("\"c))
            End If
            Dim sFolder As String = IO.Path.GetDirectoryName(sFile)
            If sFolder <> "" AndAlso Not IO.Directory.Exists(sFolder) Then IO.Directory.CreateDirectory(sFolder)
            IO.File.AppendAllText(sFile, sb.ToString, System.Text.Encoding.UTF8)
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Sub AddKeyTree(ByVal sb As System.Text.StringBuilder, ByRef n As Integer, ByVal Hive As RegistryHive, ByVal sKey As String, ByVal sFull As String)
        Dim k As RegistryKey = OpenKey(Hive, sKey)
        If k Is Nothing Then Exit Sub
        For Each v As String In k.GetValueNames
            AddEntry(sb, n, sFull, True, v, DataText(k.GetValue(v, "", RegistryValueOptions.DoNotExpandEnvironmentNames)), KindText(k.GetValueKind(v)), False, 0)
        Next
        For Each s As String In k.GetSubKeyNames
            AddEntry(sb, n, sFull & "\" & s, False, "", "", "", False, 0)
            AddKeyTree(sb, n, Hive, sKey & "\" & s, sFull & "\" & s)
        Next
        k.Close()
    End Sub

    Private Sub AddEntry(ByVal sb As System.Text.StringBuilder, ByRef n As Integer, ByVal sKey As String, ByVal bValue As Boolean, ByVal sName As String, ByVal sData As String, ByVal sType As String, ByVal bFile As Boolean, ByVal iDisabled As Integer)
        n = n + 1
        sb.Append("[Item " & n & "]" & vbCrLf)
        sb.Append("Key=" & sKey & vbCrLf)
        sb.Append("Value=" & If(bValue, "1", "0") & vbCrLf)
        sb.Append("Name=" & sName & vbCrLf)
        sb.Append("Data=" & Replace(Replace(sData & "", vbCr, ""), vbLf, "") & vbCrLf)
        sb.Append("Type=" & sType & vbCrLf)
        sb.Append("File=" & If(bFile, "1", "0") & vbCrLf)
        sb.Append("Disabled=" & iDisabled & vbCrLf)
    End Sub

    Private Function DataText(ByVal o As Object) As String
        If TypeOf o Is String() Then Return String.Join("\0", CType(o, String()))
        If TypeOf o Is Byte() Then Return BitConverter.ToString(CType(o, Byte())).Replace("-", ",")
        Return CStr(o)
    End Function

    ''' <summary>
    ''' A product code "{12345678-ABCD-...}" in the packed form of the Installer keys, and a packed
    ''' code back: the first three groups reversed, the other bytes with their two digits swapped.
    ''' </summary>
    Public Function decodeMSI(ByVal s As String) As String
        Dim h As String = s.Replace("{", "").Replace("}", "").Replace("-", "").Trim
        If h.Length <> 32 Then Return s
        Dim r As String = StrReverse(h.Substring(0, 8)) & StrReverse(h.Substring(8, 4)) & StrReverse(h.Substring(12, 4))
        For i As Integer = 16 To 30 Step 2
            r = r & h.Substring(i + 1, 1) & h.Substring(i, 1)
        Next
        If s.Trim.StartsWith("{") Then Return r
        Return "{" & r.Substring(0, 8) & "-" & r.Substring(8, 4) & "-" & r.Substring(12, 4) & "-" & r.Substring(16, 4) & "-" & r.Substring(20) & "}"
    End Function

    ''' <summary>The product code of an "MsiExec.exe /X{...}" uninstall string, or "".</summary>
    Public Function CorectIstallerMSI(ByVal s As String) As String
        Return ReturnGuidFromSTR(s)
    End Function

    ''' <summary>The first "{xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx}" in a string, or "".</summary>
    Public Function ReturnGuidFromSTR(ByVal s As String) As String
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(s & "", "\{[0-9A-Fa-f]{8}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{12}\}")
        If m.Success Then Return m.Value
        Return ""
    End Function

    ''' <summary>
    ''' The first iMode levels of a key path, the name a scan row shows and DeleteErrors uses; a
    ''' leading "Wow6432Node" does not count ("Wow6432Node\CLSID\{x}\InprocServer32", 2 → "Wow6432Node\CLSID\{x}").
    ''' </summary>
    Public Function GetShotAXkey(ByVal sKey As String, ByVal iMode As Integer) As String
        Dim p() As String = sKey.Split("\"c)
        Dim n As Integer = iMode
        If LCase(p(0)) = "wow6432node" Then n = n + 1
        If n >= p.Length Then Return sKey
        Return String.Join("\", p, 0, n)
    End Function

    ''' <summary>The text after the last "\" (the last key of a key path, the file of a file path).</summary>
    Public Function GetLastKeyInPath(ByVal sPath As String) As String
        Dim s As String = sPath.TrimEnd("\"c)
        Return s.Substring(s.LastIndexOf("\") + 1)
    End Function

    ''' <summary>A full key path without its root.</summary>
    Public Function GetKeyPath(ByVal sFullKey As String) As String
        Dim sRoot As String = "", sKey As String = ""
        If RootAnadKeys(sFullKey, sRoot, sKey) Then Return sKey
        Return sFullKey
    End Function

    ''' <summary>The root of a full key path by its long name ("HKEY_CLASSES_ROOT"), or "".</summary>
    Public Function GetRootPath(ByVal sFullKey As String) As String
        Dim sRoot As String = "", sKey As String = ""
        If RootAnadKeys(sFullKey, sRoot, sKey) Then Return sRoot
        Return ""
    End Function

    ''' <summary>A key or file path with its last iLevels parts cut off.</summary>
    Public Function GetParentKeyPath(ByVal sPath As String, ByVal iLevels As Integer) As String
        Dim s As String = sPath.TrimEnd("\"c)
        For i As Integer = 1 To iLevels
            Dim p As Integer = s.LastIndexOf("\")
            If p < 0 Then Return ""
            s = s.Substring(0, p)
        Next
        Return s
    End Function

    ''' <summary>Splits a full key path into its root (long name) and the key under it; False when the root is unknown.</summary>
    Public Function RootAnadKeys(ByVal sFullKey As String, ByRef sRoot As String, ByRef sKey As String) As Boolean
        Dim s As String = sFullKey.Trim
        Dim p As Integer = s.IndexOf("\")
        Dim sFirst As String = If(p < 0, s, s.Substring(0, p))
        Dim Hive As RegistryHive
        If Not RootHive(sFirst, Hive) Then Return False
        sRoot = RootName(Hive)
        sKey = If(p < 0, "", s.Substring(p + 1).Trim("\"c))
        Return True
    End Function

    ''' <summary>The long name of a hive ("HKEY_CURRENT_USER").</summary>
    Public Function RootName(ByVal Hive As RegistryHive) As String
        Select Case Hive
            Case RegistryHive.ClassesRoot : Return "HKEY_CLASSES_ROOT"
            Case RegistryHive.CurrentUser : Return "HKEY_CURRENT_USER"
            Case RegistryHive.LocalMachine : Return "HKEY_LOCAL_MACHINE"
            Case RegistryHive.Users : Return "HKEY_USERS"
        End Select
        Return "HKEY_CURRENT_CONFIG"
    End Function

    ''' <summary>The short name of a root ("HKEY_CURRENT_USER" → "HKCU").</summary>
    Public Function ShortRkey(ByVal sRoot As String) As String
        Select Case UCase(sRoot)
            Case "HKEY_CLASSES_ROOT" : Return "HKCR"
            Case "HKEY_CURRENT_USER" : Return "HKCU"
            Case "HKEY_LOCAL_MACHINE" : Return "HKLM"
            Case "HKEY_USERS" : Return "HKU"
            Case "HKEY_CURRENT_CONFIG" : Return "HKCC"
        End Select
        Return sRoot
    End Function

    ''' <summary>The parent of a full key path: iMode 0 with its root, 1 without it.</summary>
    Public Function ShortKeyOneBackSlash(ByVal sKey As String, ByVal iMode As Integer) As String
        Dim s As String = GetParentKeyPath(sKey, 1)
        If iMode = 1 Then Return GetKeyPath(s)
        Return s
    End Function

    Public Function CountCHARstr(ByVal s As String, ByVal sChar As String) As Integer
        If sChar = "" Then Return 0
        Return (s.Length - s.Replace(sChar, "").Length) \ sChar.Length
    End Function

    ''' <summary>
    ''' The file path in a command line or an icon string: environment names expanded, a leading "@"
    ''' dropped, quotes, arguments and a ",index" cut off. When a second drive path follows the first
    ''' (rundll32.exe "C:\x.dll",Entry) it gives "vErrorV32_64TwoPathFound"; GetSecondFilePath gives the rest.
    ''' </summary>
    Public Function CorectStr(ByVal s As String) As String
        Dim sRest As String = ""
        Dim sPath As String = FirstPath(s, sRest)
        If sRest.IndexOf(":\") > 0 Then Return "vErrorV32_64TwoPathFound"
        Return sPath
    End Function

    ''' <summary>The first path of a command line; sRest gets what follows it.</summary>
    Private Function FirstPath(ByVal s As String, ByRef sRest As String) As String
        sRest = ""
        s = DecodeEnvironmentPath(s).Trim
        If s.StartsWith("@") Then s = s.Substring(1).Trim
        If s.StartsWith("""") Then
            Dim q As Integer = s.IndexOf("""", 1)
            If q < 0 Then Return s.Substring(1).Trim
            sRest = s.Substring(q + 1)
            Return s.Substring(1, q - 1).Trim
        End If
        ' Unquoted: the path ends after a known extension followed by a space, a comma, a quote or the end.
        Dim sLow As String = s.ToLower
        Dim iEnd As Integer = -1
        For Each ex As String In AllEx
            Dim p As Integer = sLow.IndexOf(ex)
            Do While p >= 0
                Dim e As Integer = p + ex.Length
                If e = s.Length OrElse s(e) = " "c OrElse s(e) = ","c OrElse s(e) = """"c Then
                    If iEnd < 0 Or e < iEnd Then iEnd = e
                    Exit Do
                End If
                p = sLow.IndexOf(ex, p + 1)
            Loop
        Next
        If iEnd < 0 Then
            ' No known extension: cut at a ",index" or at " /" or " -" arguments.
            iEnd = s.Length
            For Each sep As String In New String() {",", " /", " -"}
                Dim p As Integer = s.IndexOf(sep)
                If p > 0 And p < iEnd Then iEnd = p
            Next
        End If
        sRest = s.Substring(iEnd)
        Return s.Substring(0, iEnd).Trim
    End Function

    ''' <summary>A command line from its second drive path on (rundll32.exe "C:\a.dll",X → "C:\a.dll",X).</summary>
    Public Function GetSecondFilePath(ByVal s As String) As String
        Dim sRest As String = ""
        FirstPath(s, sRest)
        Dim p As Integer = sRest.IndexOf(":\")
        If p < 1 Then Return ""
        p = p - 1
        If p > 0 AndAlso sRest(p - 1) = """"c Then p = p - 1
        Return sRest.Substring(p).Trim
    End Function

    ''' <summary>Expands %NAME% environment names; unknown names stay as they are.</summary>
    Public Function DecodeEnvironmentPath(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return Environment.ExpandEnvironmentVariables(s)
    End Function

    ''' <summary>UserAssist value names are the program path in ROT13.</summary>
    Public Function DecodeUserAsist(ByVal s As String) As String
        Dim c() As Char = s.ToCharArray
        For i As Integer = 0 To c.Length - 1
            Select Case c(i)
                Case "a"c To "z"c : c(i) = ChrW((AscW(c(i)) - 97 + 13) Mod 26 + 97)
                Case "A"c To "Z"c : c(i) = ChrW((AscW(c(i)) - 65 + 13) Mod 26 + 65)
            End Select
        Next
        Return New String(c)
    End Function

    Public AllEx() As String = New String() {".exe", ".dll", ".ocx", ".sys", ".cpl", ".scr", ".com", ".bat", ".cmd", ".lnk", ".ico", ".msi"}

    ''' <summary>True when the path names a file that exists once one of AllEx is added.</summary>
    Public Function CheckWithExtension(ByVal sPath As String) As Boolean
        Dim s As String = CorectStr(sPath)
        For Each ex As String In AllEx
            If IO.File.Exists(s & ex) Then Return True
        Next
        Return False
    End Function

    Public Function GetFileNameOnly(ByVal sPath As String, ByVal bWithExtension As Boolean) As String
        Dim s As String = GetLastKeyInPath(sPath)
        If Not bWithExtension AndAlso s.LastIndexOf(".") > 0 Then s = s.Substring(0, s.LastIndexOf("."))
        Return s
    End Function

    ''' <summary>The folder of a file path, without a trailing "\".</summary>
    Public Function GetOnlyPathFolder(ByVal sPath As String) As String
        Return GetParentKeyPath(sPath, 1)
    End Function

    Public Function DelChr34(ByVal s As String) As String
        Return Replace(s, Chr(34), "")
    End Function

    ''' <summary>The MD5 of a text (UTF-8) as 32 lower-case hex digits.</summary>
    Public Function getMD5Hash(ByVal s As String) As String
        Using md As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create
            Return BitConverter.ToString(md.ComputeHash(System.Text.Encoding.UTF8.GetBytes(s))).Replace("-", "").ToLower
        End Using
    End Function

    Public Function isWin64() As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function

    ''' <summary>The OS version as "major.minor" ("6.1").</summary>
    Public Function GetOSv() As String
        Return Environment.OSVersion.Version.Major & "." & Environment.OSVersion.Version.Minor
    End Function

    Public Function MakeLong(ByVal iLow As Integer, ByVal iHigh As Integer) As Integer
        Return (iHigh << 16) Or (iLow And &HFFFF)
    End Function

    Public Sub SaveTextToFile(ByVal sText As String, ByVal sFile As String, ByVal bAppend As Boolean)
        If bAppend Then IO.File.AppendAllText(sFile, sText, System.Text.Encoding.UTF8) Else IO.File.WriteAllText(sFile, sText, System.Text.Encoding.UTF8)
    End Sub

    ''' <summary>Every control on a form or container, at any depth.</summary>
    Public Function EnumerateAllControlsOnAForm(ByVal Parent As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each c As Control In Parent.Controls
            l.Add(c)
            l.AddRange(EnumerateAllControlsOnAForm(c))
        Next
        Return l
    End Function

    Public Sub OpenEmail(ByVal sTo As String, ByVal sSubject As String, ByVal sBody As String)
        Process.Start("mailto:" & sTo & "?subject=" & Uri.EscapeDataString(sSubject) & "&body=" & Uri.EscapeDataString(sBody))
    End Sub

    ''' <summary>Waits while the window keeps handling its messages.</summary>
    Public Sub WaitT(ByVal iMilliseconds As Integer)
        Dim t As Date = Now.AddMilliseconds(iMilliseconds)
        Do While Now < t
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop
    End Sub
End Module
