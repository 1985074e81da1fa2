''' <summary>Windows calls: messages to controls, shell folders, file properties, the recycle bin.</summary>
Module Module2API
    ''' <summary>
    ''' The values are the shell's CSIDL folder numbers, passed unchanged to SHGetSpecialFolderPath.
    ''' GetSpecialFolderPath also tests for CSIDL_COMMON_STARTUP to choose its fallback.
    ''' </summary>
    Public Enum Folder
        CSIDL_STARTUP = &H7
        CSIDL_COMMON_STARTUP = &H18
    End Enum

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' This overload is for messages whose wParam and lParam are plain numbers; the IntPtr overload
    ''' above is for handles and pointers.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' lpszPath must have room for at least 260 characters, which the StringBuilder capacity in
    ''' GetSpecialFolderPath gives.
    ''' </summary>
    <DllImport("shell32.dll", CharSet:=CharSet.Unicode)> _
    Private Function SHGetSpecialFolderPath(ByVal hwndOwner As IntPtr, <Out()> ByVal lpszPath As System.Text.StringBuilder, ByVal nFolder As Integer, ByVal fCreate As Boolean) As Boolean
    End Function

    <DllImport("shell32.dll", CharSet:=CharSet.Unicode)> _
    Private Function SHEmptyRecycleBin(ByVal hWnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer
    End Function

    ''' <summary>
    ''' The fields must stay in the native order, and strings are marshalled as Unicode, because
    ''' ShellExecuteEx reads the structure by position.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Private Structure SHELLEXECUTEINFO
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Public lpVerb As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpFile As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpParameters As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Public lpClass As String
        Public hkeyClass As IntPtr
        Public dwHotKey As Integer
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure

    <DllImport("shell32.dll", CharSet:=CharSet.Unicode)> _
    Private Function ShellExecuteEx(ByRef lpExecInfo As SHELLEXECUTEINFO) As Boolean
    End Function

    ''' <summary>
    ''' This mask makes ShellExecuteEx run the verb through the item's shortcut-menu handlers, which
    ''' is how "properties" is reached.
    ''' </summary>
    Private Const SEE_MASK_INVOKEIDLIST As Integer = &HC
    Private Const SW_SHOW As Integer = 5
    Private Const SHERB_NOCONFIRMATION As Integer = &H1
    Private Const SHERB_NOPROGRESSUI As Integer = &H2
    Private Const SHERB_NOSOUND As Integer = &H4

    ''' <summary>
    ''' A shell folder's path. Where shell32 is missing (Mono) the framework's folder is used, and the
    ''' Windows place under the profile when the framework has none.
    ''' </summary>
    Public Function GetSpecialFolderPath(ByVal CSIDL As Folder) As String
        ' Only a missing DLL or entry point is caught; any other exception reaches the caller. A
        ' False return also falls through to the framework lookup below.
        Try
            Dim sb As New System.Text.StringBuilder(260)
            ' With fCreate False the folder is not created, so a folder that does not exist yet
            ' returns False here.
            If SHGetSpecialFolderPath(IntPtr.Zero, sb, CInt(CSIDL), False) Then Return sb.ToString
        Catch ex As Exception When TypeOf ex Is DllNotFoundException Or TypeOf ex Is EntryPointNotFoundException
        End Try
        Dim s As String
        If CSIDL = Folder.CSIDL_COMMON_STARTUP Then
            s = Environment.GetFolderPath(Environment.SpecialFolder.CommonStartup)
            ' The framework gives an empty string when it knows no such folder, so the path is
            ' built under the common application data folder.
            If s = "" Then s = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Microsoft", "Windows", "Start Menu", "Programs", "StartUp")
        Else
            ' Every value except CSIDL_COMMON_STARTUP takes this per-user branch, including values
            ' not in the enum.
            s = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
            If s = "" Then s = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Windows", "Start Menu", "Programs", "Startup")
        End If
        Return s
    End Function

    ''' <summary>Opens the shell's Properties window of a file.</summary>
    Public Sub ShowProperties(ByVal sPath As String)
        Dim info As New SHELLEXECUTEINFO
        ' cbSize must equal the marshalled size so the shell accepts the structure.
        info.cbSize = Marshal.SizeOf(info)
        info.lpVerb = "properties"
        info.lpFile = sPath
        info.nShow = SW_SHOW
        info.fMask = SEE_MASK_INVOKEIDLIST
        ' The result is not checked, so a failure shows no window and raises no error.
        ShellExecuteEx(info)
    End Sub

    ''' <summary>Empties the recycle bins of every drive, without asking, progress or sound.</summary>
    Public Sub ClearRecycleBin()
        ' A Nothing root path empties the bins of all drives. The returned HRESULT is dropped.
        SHEmptyRecycleBin(IntPtr.Zero, Nothing, SHERB_NOCONFIRMATION Or SHERB_NOPROGRESSUI Or SHERB_NOSOUND)
    End Sub
End Module
