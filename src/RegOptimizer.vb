' Wraps Win32 registry, token and shutdown calls so that registry keys can be written to hive
' files, swapped for hive files, and the machine restarted. SaveKey and ReplaceKey first probe the
' key with RegOpenKeyEx. They then call EnablePrivilege for the backup or restore privilege, plus
' take-ownership when the probe fails, before reopening the key and acting on the handle.
' EnablePrivilege and ShutDown both build a one-entry TOKEN_PRIVILEGES and pass it to
' AdjustTokenPrivileges on the current process token. GetRegSize and GetRegSize2 read a file's
' size through CreateFile and GetFileSize.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Module RegOptimizer
#Region "Регистр"
	''' <summary>
	''' Locally unique identifier filled by LookupPrivilegeValue, laid out as two 32-bit halves (8
	''' bytes) to match the native struct.
	''' </summary>
	Structure LUID
		Dim lowpart As UInteger
		Dim highpart As UInteger
	End Structure


	''' <summary>
	''' Pairs a privilege LUID with its attribute flags, 12 bytes in native layout.
	''' </summary>
	Structure LUID_AND_ATTRIBUTES
		Dim pLuid As LUID
		Dim Attributes As UInteger
	End Structure

	''' <summary>
	''' Holds exactly one privilege entry inline, so PrivilegeCount must stay 1; the whole struct is
	''' 4 + 12 = 16 bytes, which is the buffer length passed to AdjustTokenPrivileges.
	''' </summary>
	Structure TOKEN_PRIVILEGES

		Dim PrivilegeCount As UInteger

		Dim Privileges As LUID_AND_ATTRIBUTES


	End Structure


	<DllImport("advapi32.dll", EntryPoint:="OpenProcessToken", SetLastError:=True)>
	Private Function OpenProcessToken(ByVal ProcessHandle As UInteger, ByVal DesiredAccess As UInteger, ByRef TokenHandle As UInteger) As UInteger
	End Function

	<DllImport("kernel32.dll", EntryPoint:="GetCurrentProcess", SetLastError:=True)>
	Private Function GetCurrentProcess() As UInteger
	End Function

	<DllImport("advapi32.dll", EntryPoint:="LookupPrivilegeValue", SetLastError:=True)>
	Private Function LookupPrivilegeValue(ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As LUID) As UInteger
	End Function

	''' <summary>
	''' Returns nonzero even when the token does not hold the privilege; in that case the last error
	''' is set to not-all-assigned, which is why callers also check LastDllError.
	''' </summary>
	Private Declare Function AdjustTokenPrivileges Lib "advapi32" (ByVal TokenHandle As UInteger, ByVal DisableAllPrivileges As UInteger, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As UInteger, ByRef PreviousState As TOKEN_PRIVILEGES, ByRef ReturnLength As UInteger) As UInteger
	Const TOKEN_ASSIGN_PRIMARY As Integer = &H1
	Const TOKEN_DUPLICATE As Integer = &H2
	Const TOKEN_IMPERSONATE As Integer = &H4
	Const TOKEN_QUERY As Integer = &H8
	Const TOKEN_QUERY_SOURCE As Integer = &H10
	Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
	Const TOKEN_ADJUST_GROUPS As Integer = &H40
	Const TOKEN_ADJUST_DEFAULT As Integer = &H80
	''' <summary>
	''' Works out to &amp;HF0000 Or &amp;HFF = &amp;HF00FF, which is every token right.
	''' </summary>
	Const TOKEN_ALL_ACCESS As Integer = (STANDARD_RIGHTS_REQUIRED Or TOKEN_ASSIGN_PRIMARY Or TOKEN_DUPLICATE Or TOKEN_IMPERSONATE Or TOKEN_QUERY Or TOKEN_QUERY_SOURCE Or TOKEN_ADJUST_PRIVILEGES Or TOKEN_ADJUST_GROUPS Or TOKEN_ADJUST_DEFAULT)

	Const TOKEN_READ As Integer = ((STANDARD_RIGHTS_READ Or TOKEN_QUERY))
	Const TOKEN_WRITE As Integer = ((STANDARD_RIGHTS_WRITE Or TOKEN_ADJUST_PRIVILEGES Or TOKEN_ADJUST_GROUPS Or TOKEN_ADJUST_DEFAULT))
	Const TOKEN_EXECUTE As Integer = (STANDARD_RIGHTS_EXECUTE)
	Const SE_TAKE_OWNERSHIP_NAME As String = "SeTakeOwnershipPrivilege"
	Const SE_SECURITY_NAME As String = "SeSecurityPrivilege"
	Const SE_PRIVILEGE_ENABLED As Integer = &H2

    Const SE_RESTORE_NAME As String = "SeRestorePrivilege"

    Const SE_BACKUP_NAME As String = "SeBackupPrivilege"

    Const SE_LOAD_DRIVER_NAME As String = "SeLoadDriverPrivilege"
	Const REG_FORCE_RESTORE As Integer = 8
	Const REG_STANDARD_FORMAT As Integer = 1
	Const KEY_WOW64_32KEY As Integer = &H200
	Const KEY_WOW64_64KEY As Integer = &H100
	Const KEY_WOW64_RES As Integer = &H300
	Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
	Const WRITE_OWNER As Integer = &H80000
	Const KEY_QUERY_VALUE As Integer = &H1
	Const KEY_SET_VALUE As Integer = &H2
	Const KEY_CREATE_SUB_KEY As Integer = &H4
	Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
	Const KEY_NOTIFY As Integer = &H10
	Const KEY_CREATE_LINK As Integer = &H20
	''' <summary>
	''' Evaluates to (&amp;H20000 Or &amp;H1 Or &amp;H8 Or &amp;H10) with SYNCHRONIZE masked off,
	''' which is &amp;H20019.
	''' </summary>
	Const KEY_READ As Integer = ((STANDARD_RIGHTS_READ Or KEY_QUERY_VALUE Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY) And (Not SYNCHRONIZE))
	''' <summary>
	''' Evaluates to (&amp;H1F0000 Or &amp;H3F) And Not &amp;H100000, which is &amp;HF003F.
	''' </summary>
	Const KEY_ALL_ACCESS As Integer = ((STANDARD_RIGHTS_ALL Or KEY_QUERY_VALUE Or KEY_SET_VALUE Or KEY_CREATE_SUB_KEY Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY Or KEY_CREATE_LINK) And (Not SYNCHRONIZE))
	Const STANDARD_RIGHTS_EXECUTE As Integer = (READ_CONTROL)
	Const STANDARD_RIGHTS_READ As Integer = (READ_CONTROL)
	Const STANDARD_RIGHTS_WRITE As Integer = (READ_CONTROL)
	Const STANDARD_RIGHTS_ALL As Integer = &H1F0000
	Const READ_CONTROL As Integer = &H20000
	Const SYNCHRONIZE As Integer = &H100000
	Const SPECIFIC_RIGHTS_ALL As Integer = &HFFFF

	<DllImport("Advapi32.dll", EntryPoint:="AbortSystemShutdownEx", SetLastError:=True)>
	Private Function AbortSystemShutdownEx(ByVal lpMachineName As UInteger) As UInteger
	End Function

	<DllImport("Advapi32.dll", EntryPoint:="InitiateSystemShutdownEx", SetLastError:=True)>
	Private Function InitiateSystemShutdownEx(ByVal lpMachineName As UInteger, ByVal lpMessage As UInteger, ByVal dwTimeout As UInteger, ByVal bForceAppsClosed As UInteger, ByVal bRebootAfterShutdown As UInteger, ByVal ShutdownReason As UInteger) As UInteger
	End Function



	<DllImport("Advapi32.dll", EntryPoint:="RegOpenKeyEx")>
	Private Function RegOpenKeyEx(ByVal hKey As IntPtr, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As IntPtr) As Integer
	End Function

	<DllImport("Advapi32.dll", EntryPoint:="RegSaveKeyExA", SetLastError:=True)>
	Private Function RegSaveKeyEX(ByVal hKey As IntPtr, ByVal lpFile As String, ByVal lpSecurityAttributes As Integer, ByVal dwFlags As Integer) As Integer
	End Function

	''' <summary>
	''' With a null subkey the call targets the hive of the opened key itself; Windows applies the
	''' new file at the next restart and copies the current hive to the old-file path.
	''' </summary>
	<DllImport("Advapi32.dll", EntryPoint:="RegReplaceKeyA", SetLastError:=True)>
	Private Function RegReplaceKey(ByVal hKey As IntPtr, ByVal lpSubKey As String, ByVal lpNewFile As String, ByVal lpOldFile As String) As Integer
	End Function

	Declare Function GetSystemDirectory Lib "kernel32.dll"  Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
	Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
	Private Const HKEY_CURRENT_USER As Integer = &H80000001
	Private Const HKEY_CURRENT_CONFIG As Integer = &H80000005
	Private Const HKEY_USERS As Integer = &H80000003


	''' <summary>
	''' When the high-size argument is passed as 0, the call returns only the low 32 bits of the
	''' size.
	''' </summary>
	Private Declare Function GetFileSize Lib "kernel32" (ByVal hFile As Integer, ByVal lpFileSizeHigh As Integer) As Integer
	Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hkey As Integer) As Integer

    Private Declare Function RegRestoreKey Lib "advapi32.dll" Alias "RegRestoreKeyA" (ByVal hkey As Integer, ByVal lpFile As String, ByVal dwFlags As Integer) As Integer
    Private Declare Function RegSaveKey Lib "advapi32.dll" Alias "RegSaveKeyA" (ByVal hkey As Integer, ByVal lpFile As String, ByVal lpSecurityAttributes As Object) As Integer
    Private Declare Function RegCreateKeyExW Lib "advapi32.dll" (ByVal hkey As Integer, ByVal lpSubKey As Integer, ByVal Reserved As Integer, ByVal lpClass As Integer, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As Integer, ByVal phkResult As Integer, ByVal lpdwDisposition As Integer) As Integer
    Private Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function ExitWindowsEx Lib "user32" (ByVal dwOptions As Integer, ByVal dwReserved As Integer) As Integer
    Private Const OPEN_EXISTING As Integer = 3
    Private Const FILE_SHARE_READ As Integer = &H1
    Private Const GENERIC_READ As Integer = &H80000000
    Private Const GENERIC_EXECUTE As Integer = &H20000000
    Private Const EWX_LOGOFF As Integer = 0
    Private Const EWX_SHUTDOWN As Integer = 1
    Private Const EWX_REBOOT As Integer = 2
    Private Const EWX_FORCE As Integer = 4
    Private Const EWX_POWEROFF As Integer = 8
    Private Const EWX_FORCEIFHUNG As Integer = &H10



	''' <summary>
	''' Writes the key sKeyName under lPredefinedKey to a hive file at sFileName. The result is
	''' False when a privilege cannot be enabled, the key cannot be saved or a runtime error is
	''' raised, and True otherwise.
	''' </summary>
	Function SaveKey(ByVal sKeyName As String, ByVal sFileName As String, ByVal lPredefinedKey As Integer) As Boolean
        ' Get sFileName from sKeyName in lPredefinedKey and output into sFileName path
        Dim hCurKey As Integer
        Dim lRetVal As Integer

        On Error GoTo PROC_ERR
        ' Probe with plain read access (&H20019); success means the backup privilege alone is
        ' enough.
        lRetVal = RegOpenKeyEx(lPredefinedKey, sKeyName, 0, KEY_READ, hCurKey)
        ' Does the key exist? If so, get appropriate privileges, else don't bother
        If (lRetVal = 0) Then
            ' The probe handle is closed so the key can be reopened once the privilege is enabled
            ' in the token.
            RegCloseKey(hCurKey)
            ' Get privileges
            If Not EnablePrivilege(SE_BACKUP_NAME) Then GoTo PROC_EXIT
            ' Open the key
            lRetVal = RegOpenKeyEx(lPredefinedKey, sKeyName, 0, KEY_READ, hCurKey)
        Else
            ' Get privileges
            If Not EnablePrivilege(SE_TAKE_OWNERSHIP_NAME) Then GoTo PROC_EXIT
            ' On the failed-probe path, take-ownership is enabled first and the reopen asks for
            ' the 64-bit registry view.
            If Not EnablePrivilege(SE_BACKUP_NAME) Then GoTo PROC_EXIT
            ' Open the key
            lRetVal = RegOpenKeyEx(lPredefinedKey, sKeyName, 0, KEY_READ Or KEY_WOW64_64KEY, hCurKey)
        End If

        ' Save to sFileName from hCurKey
        ' sFileName must not exist already
        If Microsoft.VisualBasic.Dir(sFileName) <> vbNullString Then
            ' Any earlier copy at the path is deleted; if Kill raises an error, control goes to
            ' PROC_ERR and the function returns False.
            FileSystem.Kill((sFileName))
        End If
        ' Writes the hive in standard format; 0 means success.
        lRetVal = RegSaveKeyEX(hCurKey, sFileName, 0, REG_STANDARD_FORMAT)

        ' Close the key
        RegCloseKey(hCurKey)
        ' The save result alone decides the outcome: 0 gives True.
        SaveKey = (lRetVal = 0)

PROC_EXIT:
        ' When reached by GoTo from a failed privilege step, the result is still its default,
        ' False.
        Exit Function

PROC_ERR:
        SaveKey = False
        ' Resume clears the error state before the function leaves through PROC_EXIT.
        Resume PROC_EXIT

    End Function



	''' <summary>
	''' Swaps the hive file behind sKeyName for sNewFileName and keeps the current contents in
	''' sOldFileName. It returns True only when RegReplaceKey reports 0, and False when a privilege
	''' cannot be enabled. There is no error handler, so runtime errors reach the caller.
	''' </summary>
	Function ReplaceKey(ByVal sKeyName As String, ByVal sNewFileName As String, ByVal sOldFileName As String, ByVal lPredefinedKey As Integer) As Boolean
		' Replace sKeyName in lPredefinedKey by sNewFileName
		' Save the old key to sOldFileName
		Dim hCurKey As Integer
		Dim lRetVal As Integer

		' The probe asks for full access (&HF003F) on the 64-bit view.
		lRetVal = RegOpenKeyEx(lPredefinedKey, sKeyName, 0, KEY_ALL_ACCESS Or KEY_WOW64_64KEY, hCurKey)
		If (lRetVal = 0) Then
			RegCloseKey(hCurKey)
			' RegReplaceKey needs the restore privilege to be enabled.
			If Not EnablePrivilege(SE_RESTORE_NAME) Then GoTo PROC_EXIT
			lRetVal = RegOpenKeyEx(lPredefinedKey, sKeyName, 0, KEY_ALL_ACCESS Or KEY_WOW64_64KEY, hCurKey)
		Else
			If Not EnablePrivilege(SE_TAKE_OWNERSHIP_NAME) Then GoTo PROC_EXIT
			If Not EnablePrivilege(SE_RESTORE_NAME) Then GoTo PROC_EXIT
			' The failed-probe path reopens with only WRITE_OWNER, the right that the
			' take-ownership privilege grants.
			lRetVal = RegOpenKeyEx(lPredefinedKey, sKeyName, 0, WRITE_OWNER Or KEY_WOW64_64KEY, hCurKey)
		End If
		' Passing vbNullString as the subkey makes the replacement apply to the opened key itself.
		lRetVal = RegReplaceKey(hCurKey, vbNullString, sNewFileName, sOldFileName)
		ReplaceKey = (lRetVal = 0)

        ' Close key(s)
        RegCloseKey(hCurKey)
PROC_EXIT:
        ' When reached directly from a privilege failure, the result stays False.
        Exit Function
    End Function

	''' <summary>
	''' Turns on one named privilege in the current process token. It returns True only when
	''' AdjustTokenPrivileges returns nonzero and leaves the last error at 0, so a privilege the
	''' account lacks yields False. Once the token is open, its handle is closed on every exit path.
	''' </summary>
	Function EnablePrivilege(ByVal seName As String) As Boolean
	Dim Retval, hToken As Integer
	Dim tokenLuid As LUID
	Dim tp, tp_prev As TOKEN_PRIVILEGES
	Dim tp_prev_size As Integer
	Dim tpsize As Integer

' TOKEN_ALL_ACCESS (&HF00FF) includes the adjust-privileges and query rights that
' AdjustTokenPrivileges needs.
Retval = OpenProcessToken(GetCurrentProcess(), TOKEN_ALL_ACCESS, hToken)
If Retval = 0 Then Exit Function
If Err.LastDllError <> 0 AndAlso Err.LastDllError <> 183 Then CloseHandle(hToken) : Exit Function 'Both "no error" and "object already exists" = OK
' A null system name looks the privilege up on the local machine.
Retval = LookupPrivilegeValue(vbNullString, seName, tokenLuid)
If Retval = 0 Then CloseHandle(hToken) : Exit Function
tp.PrivilegeCount = 1
tp.Privileges.Attributes = SE_PRIVILEGE_ENABLED
tp.Privileges.pLuid = tokenLuid
' A disable-all flag of 0 leaves the other privileges untouched, 16 is the byte size of the
' one-entry struct, and tp_prev receives the earlier state. For example, if the account lacks
' SeBackupPrivilege, the call returns nonzero but LastDllError is 1300, so the result is False.
EnablePrivilege = (AdjustTokenPrivileges(hToken, 0&, tp, 16, tp_prev, tp_prev_size) <> 0) AndAlso Err.LastDllError = 0
CloseHandle(hToken)

End Function


	''' <summary>
	''' Returns the size in bytes of an existing file, opened for reading with read sharing; only
	''' the low 32 bits come back, for example 5242880 for a 5 MB hive.
	''' </summary>
	Function GetRegSize(ByVal Fname As String) As Integer

		Dim ret As Integer
		Dim rett As Integer
		Dim a As Integer
		Dim reta As Integer
		ret = CreateFile(Fname, GENERIC_READ, FILE_SHARE_READ, 0, OPEN_EXISTING, 0, 0)
		' reta is still 0 here, so it goes out as a null high-size argument; it is then reused for
		' the CloseHandle result.
		rett = GetFileSize(ret, reta)
		reta = CloseHandle(ret)
		GetRegSize = rett
	End Function

	''' <summary>
	''' Gives the same result as GetRegSize, with the null high-size argument written as a literal
	''' 0.
	''' </summary>
	Function GetRegSize2(ByVal Fname As String) As Integer

		Dim ret As Integer
		Dim rett As Integer
		ret = CreateFile(Fname, GENERIC_READ, FILE_SHARE_READ, 0, OPEN_EXISTING, 0, 0)
		rett = GetFileSize(ret, 0)
		ret = CloseHandle(ret)
		GetRegSize2 = rett
	End Function

	''' <summary>
	''' Enables SeShutdownPrivilege in the process token, then asks Windows to reboot with
	''' EWX_FORCE, which closes running applications without prompting them. A failed token open or
	''' privilege lookup returns before any reboot request.
	''' </summary>
	Function ShutDown() As Integer
		Dim Retval, hToken As Integer
		Dim tokenLuid As LUID
		Dim tp, tp_prev As TOKEN_PRIVILEGES
		Dim tp_prev_size As Integer
		Dim tpsize As Integer
		Dim privilegeEnabled As Integer

		Retval = OpenProcessToken(GetCurrentProcess(), TOKEN_ALL_ACCESS, hToken)
		If Retval = 0 Then Exit Function
		Retval = LookupPrivilegeValue(vbNullString, "SeShutdownPrivilege", tokenLuid)
		If Retval = 0 Then Exit Function
		tp.PrivilegeCount = 1
		tp.Privileges.Attributes = SE_PRIVILEGE_ENABLED
		tp.Privileges.pLuid = tokenLuid
		privilegeEnabled = (AdjustTokenPrivileges(hToken, 0, tp, 16, tp_prev, tp_prev_size) <> 0)

		Dim Retvalx As Integer
		' EWX_REBOOT Or EWX_FORCE is 2 Or 4 = 6.
		Retvalx = ExitWindowsEx(EWX_REBOOT Or EWX_FORCE, 0)


	End Function
#End Region
End Module
