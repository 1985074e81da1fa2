Imports Microsoft.Win32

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
    Public Function SetWindowTheme(ByVal hWnd As System.IntPtr, ByVal textSubAppName As String, ByVal textSubIdList As String) As Integer
    End Function

    ''' <summary>The folder of the program, ending in "\".</summary>
    Public Function AppPath(ByVal bAll As Boolean) As String
        Throw New NotImplementedException()
    End Function

    Public Sub SetWinStyle(ByVal index As Integer, ByVal bSet As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Function InitKey(ByVal Root As ERegistryPossibleRoots, ByVal sKey As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function CheckKeyExist(ByVal Root As ERegistryPossibleRoots, ByVal sKey As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function InitFileEX(ByVal sPath As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function InitFileEX2(ByVal sPath As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetRegValue(ByVal Hive As RegistryHive, ByVal sKey As String, ByVal sName As String, Optional ByRef iErr As Integer = 0) As Object
        Throw New NotImplementedException()
    End Function

    Public Function GetRegValueType(ByVal Hive As RegistryHive, ByVal sKey As String, ByVal sName As String, Optional ByRef iErr As Integer = 0) As Object
        Throw New NotImplementedException()
    End Function

    Public Function SetRegValue(ByVal Hive As RegistryHive, ByVal sKey As String, ByVal sName As String, ByVal oValue As Object, ByVal Kind As RegistryValueKind) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetRegData(ByVal Hive As RegistryHive, ByVal sKey As String, ByRef sData() As String, ByVal CountType As GetCountType) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetRegCount(ByVal Hive As RegistryHive, ByVal sKey As String, ByVal CountType As GetCountType) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetSize(ByVal dSize As Double) As String
        Throw New NotImplementedException()
    End Function

    Public Function DelRegValue(ByVal sFullKey As String, ByVal sName As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DelRegKeys(ByVal sFullKey As String, ByVal bRecursive As Boolean) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function SaveRegBackUP(ByVal sFile As String, ByVal sFullKey As String, ByVal bValue As Boolean, ByVal sName As String, ByVal sData As String, ByVal bFile As Boolean, ByVal iDisabled As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function decodeMSI(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function CorectIstallerMSI(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function ReturnGuidFromSTR(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetShotAXkey(ByVal sKey As String, ByVal iMode As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetLastKeyInPath(ByVal sPath As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetKeyPath(ByVal sFullKey As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetRootPath(ByVal sFullKey As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetParentKeyPath(ByVal sPath As String, ByVal iLevels As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function RootAnadKeys(ByVal sFullKey As String, ByRef sRoot As String, ByRef sKey As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function ShortRkey(ByVal sRoot As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function ShortKeyOneBackSlash(ByVal sKey As String, ByVal iMode As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function CountCHARstr(ByVal s As String, ByVal sChar As String) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function CorectStr(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetSecondFilePath(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function DecodeEnvironmentPath(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function DecodeUserAsist(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public AllEx() As String = New String() {".exe", ".dll", ".ocx", ".sys", ".cpl", ".scr", ".com", ".bat", ".cmd", ".lnk", ".ico", ".msi"}

    Public Function CheckWithExtension(ByVal sPath As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetFileNameOnly(ByVal sPath As String, ByVal bWithExtension As Boolean) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetOnlyPathFolder(ByVal sPath As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function DelChr34(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function getMD5Hash(ByVal s As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function isWin64() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetOSv() As String
        Throw New NotImplementedException()
    End Function

    Public Function MakeLong(ByVal iLow As Integer, ByVal iHigh As Integer) As Integer
        Return (iHigh << 16) Or (iLow And &HFFFF)
    End Function

    Public Sub SaveTextToFile(ByVal sText As String, ByVal sFile As String, ByVal bAppend As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Function EnumerateAllControlsOnAForm(ByVal Parent As Control) As List(Of Control)
        Throw New NotImplementedException()
    End Function

    Public Sub OpenEmail(ByVal sTo As String, ByVal sSubject As String, ByVal sBody As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub WaitT(ByVal iMilliseconds As Integer)
        Throw New NotImplementedException()
    End Sub
End Module
