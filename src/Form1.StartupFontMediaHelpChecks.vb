' Scans registry entries that name files (startup values, fonts, help files) and reports any whose
' file cannot be found, adding a row through AddItem after pointing the shared ListViewName at
' ListView1. Each checker first confirms the key exists with CheckKeyExist. It then expands
' environment variables with DecodeEnvironmentPath. A path whose second and third characters are
' ":\" is treated as absolute and tested with InitFileEX2 and then CheckWithExtension; any other
' path goes to CheckInSysPath. CheckMedia only configures and starts a VMRegMedia1 key-name
' search.
Imports System.IO
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The value text arrives as SVALUE rather than being read here; CurrentSubScan chooses which
    ''' hive's key is checked.
    ''' </summary>
    Function CheckStartUP(ByVal RootKey As String, ByVal SKey As String, ByVal SvalueName As String, ByVal SVALUE As String)
        ' With On Error Resume Next, a failing helper call skips to the next statement instead of
        ' stopping the scan of the remaining entries.
        On Error Resume Next
        Dim sFile As String = ""
        Dim sTempFile As String
        Dim iError As Integer = 0

        ' Only 1 (local machine) and 2 (current user) are handled; any other CurrentSubScan value
        ' falls through and nothing is reported. Both branches use the same logic.
        Select Case CurrentSubScan
            Case 1
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, SKey) Then
                    sFile = ""
                    sTempFile = SVALUE
                    ' An entry whose name and value are both blank is ignored and returns 0;
                    ' otherwise the function's result is left unset.
                    If Trim(SvalueName) = "" Then
                        If Trim(SVALUE) = "" Then
                            CheckStartUP = 0
                            Exit Function
                        End If
                    End If
                    ' A named value with empty data is reported with a blank file column and
                    ' message LanguageBD(12).
                    If Trim(sTempFile) = "" Then
                        ListViewName = ListView1
                        AddItem(SvalueName, sFile, RootKey & "\" & SKey, LanguageBD(12), 13)
                    Else
                        sFile = DecodeEnvironmentPath(sTempFile)
                        ' Worked example: "C:\Windows\a.exe" gives ":\" at positions 2–3 and is
                        ' checked as an absolute path, while "a.exe" gives "ex" and is searched in
                        ' the system paths instead.
                        If Mid(CorectStr(sFile), 2, 2) = ":\" Then
                            If Not InitFileEX2(CorectStr(sFile)) Then
                                ' The entry is reported only when both the direct file test and
                                ' the extension-based retry fail.
                                If Not CheckWithExtension(sFile) Then
                                    ListViewName = ListView1
                                    AddItem(SvalueName, sFile, RootKey & "\" & SKey, LanguageBD(1), 13)
                                End If
                            End If
                        Else
                            ' aceste fisiere sint in mod obisnuit in c:\windows\system\<file> sau in c:\windows\<file>
                            If Not CheckInSysPath(sFile) Then
                                ListViewName = ListView1
                                AddItem(SvalueName, sFile, RootKey & "\" & SKey, LanguageBD(1), 13)
                            End If
                        End If
                    End If
                End If
            Case 2
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, SKey) Then
                    sFile = ""
                    sTempFile = SVALUE
                    If Trim(SvalueName) = "" Then
                        If Trim(SVALUE) = "" Then
                            CheckStartUP = 0
                            Exit Function
                        End If
                    End If
                    If Trim(sTempFile) = "" Then
                        ListViewName = ListView1
                        AddItem(SvalueName, sFile, RootKey & "\" & SKey, LanguageBD(12), 13)
                    Else
                        sFile = DecodeEnvironmentPath(sTempFile)
                        If Mid(CorectStr(sFile), 2, 2) = ":\" Then
                            If Not InitFileEX2(CorectStr(sFile)) Then
                                If Not CheckWithExtension(sFile) Then
                                    ListViewName = ListView1
                                    AddItem(SvalueName, sFile, RootKey & "\" & SKey, LanguageBD(1), 13)
                                End If
                            End If
                        Else
                            ' aceste fisiere sint in mod obisnuit in c:\windows\system\<file> sau in c:\windows\<file>
                            If Not CheckInSysPath(sFile) Then
                                ListViewName = ListView1
                                AddItem(SvalueName, sFile, RootKey & "\" & SKey, LanguageBD(1), 13)
                            End If
                        End If
                    End If
                End If
        End Select
    End Function


    Function CheckFont(ByVal RootKey As String, ByVal SKey As String, ByVal SValueName As String)
        On Error Resume Next

        Dim sFile As String = ""
        Dim sTempFile As String
        Dim iError As Integer = 0

        Dim Nkey As ERegistryPossibleRoots
        Dim nNewKey As RegistryHive
        ' iAm selects whether both the existence check and the value read use the local machine
        ' hive or the current user hive, keeping the enum and RegistryHive forms in step.
        If iAm Then
            Nkey = ERegistryPossibleRoots.HKEY_LOCALE_MACHINE
            nNewKey = RegistryHive.LocalMachine
        Else
            Nkey = ERegistryPossibleRoots.HKEY_CURRENT_USER
            nNewKey = RegistryHive.CurrentUser
        End If

        If CheckKeyExist(Nkey, SKey) Then
            sFile = ""
            ' The value is read here rather than passed in, and the rest only runs when the read
            ' leaves iError at 0.
            sTempFile = GetRegValue(nNewKey, SKey, SValueName, iError)
            If iError = 0 Then
                If Trim(sTempFile) = "" Then
                    ListViewName = ListView1
                    AddItem(SValueName, sFile, RootKey & "\" & SKey, LanguageBD(12), 18)
                    Exit Function
                End If
                sFile = DecodeEnvironmentPath(sTempFile)
                If Mid(CorectStr(sFile), 2, 2) = ":\" Then
                    If Not (InitFileEX2(CorectStr(sFile))) Then
                        If Not CheckWithExtension(sFile) Then
                            ListViewName = ListView1
                            ' Font reports show the raw registry text sTempFile, not the expanded
                            ' path, unlike CheckStartUP.
                            AddItem(SValueName, sTempFile, RootKey & "\" & SKey, LanguageBD(6), 18)
                        End If
                    End If
                    Exit Function
                Else
                    If Not CheckInSysPath(sFile) Then
                        ListViewName = ListView1
                        AddItem(SValueName, sTempFile, RootKey & "\" & SKey, LanguageBD(6), 18)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The search always runs on the current user root with a non-recursive key-name search over
    ''' SKey; the RootKey argument is not consulted. Nothing is returned or reported here.
    ''' </summary>
    Function CheckMedia(ByVal RootKey As String, ByVal SKey As String)
        On Error Resume Next
        VMRegMedia1.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegMedia1.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegMedia1.SubKey = SKey
        VMRegMedia1.SearchString = ""
        VMRegMedia1.RecurseSearch = False
        VMRegMedia1.SearchWithoutKeys = False
        VMRegMedia1.SearchWithoutValue = True
        VMRegMedia1.DoSearch()
    End Function


    Function CheckHelp(ByVal RootKey As String, ByVal SKey As String, ByVal SValueName As String)
        On Error Resume Next
        Dim sFile As String = ""
        Dim sTempFile As String
        Dim iError As Integer = 0
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, SKey) Then
            sFile = ""
            ' Help entries are always read from the local machine hive, regardless of
            ' CurrentSubScan or iAm.
            sTempFile = GetRegValue(RegistryHive.LocalMachine, SKey, SValueName, iError)
            If iError = 0 Then
                If Trim(sTempFile) = "" Then
                    ListViewName = ListView1
                    AddItem(SValueName, sFile, RootKey & "\" & SKey, LanguageBD(12), 19)
                    Exit Function
                End If
                sFile = DecodeEnvironmentPath(sTempFile)
                If Mid(CorectStr(sFile), 2, 2) = ":\" Then
                    ' The value may be a folder holding the file named by the value name: for name
                    ' "app.hlp" and data "C:\Help", both "C:\Help" and "C:\Help\app.hlp" are
                    ' tried.
                    If Not (InitFileEX2(CorectStr(sFile))) And Not InitFileEX2(CorectStr(sFile & "\" & SValueName)) Then
                        ' The extension retry covers the path, the folder-plus-name path and the
                        ' bare name; all three must fail before a report.
                        If Not CheckWithExtension(sFile) And Not CheckWithExtension(sFile & "\" & SValueName) And Not CheckWithExtension(SValueName) Then
                            ListViewName = ListView1
                            AddItem(SValueName, sTempFile, RootKey & "\" & SKey, LanguageBD(7), 19)
                        End If
                    End If
                Else
                    ' aceste fisiere sint in mod obisnuit in c:\windows\system\<file> sau in c:\windows\<file>
                    If Not CheckInSysPath(SValueName) Then
                        ListViewName = ListView1
                        AddItem(SValueName, sTempFile, RootKey & "\" & SKey, LanguageBD(7), 19)
                    End If
                End If

            End If
        End If
    End Function

End Class
