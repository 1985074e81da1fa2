' Checks the COM registration under one HKEY_CLASSES_ROOT key and reports, as AddItem rows in
' ListView1, entries whose registered values point to files or keys that can't be found.
' CheckActiveX picks its checks from the shared CurrentSubScan. Mode 1 walks the server, icon,
' ProgID, TypeLib and related subkeys of a class key, mode 2 reads ProxyStubClsid and TypeLib
' subkeys, and mode 3 hands a whole key to a registry search. Most checks read a value with
' GetRegValue and test whether the file or key it names exists. They then filter the result
' through InitOthersRegObect, CheckInSysPath or CheckWithExtension before reporting. The shared
' ScanEXtentedErrs flag is cleared on entry and raised when a target resolves or a value can't be
' read; in mode 1 it decides whether a second group of checks runs.
Imports System.IO.File
Imports System.IO
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' No return value is ever assigned, so callers get Nothing back; results leave only through
    ''' AddItem rows and the ScanEXtentedErrs field. RootKey serves only as the text prefix of each
    ''' reported path. Every read and lookup below goes to HKEY_CLASSES_ROOT whatever RootKey holds,
    ''' with SKey taken as a path under that root.
    ''' </summary>
    Public Function CheckActiveX(ByVal RootKey As String, ByVal SKey As String)
        ' An exception anywhere in the body, such as from Substring or a registry call, does not
        ' end the method; execution carries on with the next statement, so later checks still run
        ' after one of them fails.
        On Error Resume Next
        ' Warning carries the decoded path shown in reports. Each block clears it first, so a
        ' block that reports on an empty value passes an empty string rather than the previous
        ' block's path.
        Dim Warning As String = ""
        ' s holds the raw value read for the current block. In the AppID, ProgID, TypeLib and
        ' CLSID-reference checks it is also the value shown in the report.
        Dim s As String
        ' Perr is read after every GetRegValue call, and any nonzero value makes that block skip
        ' its report.
        Dim Perr As Integer = 0

        ' Both assignments belong to the single-line If, so they only happen when iAm is False.
        ' Substring(17) drops the 17 characters of "Software\Classes\", the per-user classes the
        ' scan reads then. For example, "Software\Classes\CLSID\{x}" becomes "CLSID\{x}". If SKey
        ' is shorter than 17 characters, Substring throws and SKey keeps its passed value.
        If iAm = False Then RootKey = "HKEY_CLASSES_ROOT" : SKey = SKey.Substring(17)
        ' Cleared here so the flag reflects only this call's checks; in mode 1 it gates the
        ' PersistentHandler through ExtendedErrors checks further down.
        ScanEXtentedErrs = 0


        ' CurrentSubScan must be set before the call. Any value other than 1, 2 or 3 matches no
        ' case, and the method then does nothing beyond the two steps above.
        Select Case CurrentSubScan
            Case 1
                'AppID
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey) Then

                    Warning = ""
                    ' AppID is a named value on the class key itself, not the default value of a
                    ' subkey, so this reads value AppID of SKey.
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey, "AppID", Perr)
                    If Perr = 0 Then
                        ' GetRegValue can hand back this exact text instead of data; such an entry
                        ' is neither checked nor reported, and the flag is left alone.
                        If s <> "vErrorV64/32_NoName" Then

                            ' An AppID value that exists but holds nothing or only spaces is
                            ' reported at once, with no further lookup.
                            If Trim$(s) = "" Then


                                ListViewName = ListView1
                                ' Unlike every other report in this method, this one shows the
                                ' literal text AppID in the first column and passes 9 as the last
                                ' argument instead of 10.
                                AddItem("AppID", s, RootKey & "\" & SKey, LanguageBD(12), 9)


                            Else

                                ' A non-empty value must name a key under HKEY_CLASSES_ROOT\AppID;
                                ' for example, a value {abc} is looked up as AppID\{abc}, and only
                                ' a missing key is reported.
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "AppID\" & s) = False Then

                                    ListViewName = ListView1
                                    AddItem("AppID", s, RootKey & "\" & SKey, LanguageBD(38), 9)
                                Else
                                    ' A resolving AppID raises the flag, which keeps the mode 1
                                    ' extended checks below from running.
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    End If
                End If
                '================================UNSIDE
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "InprocServer32") Then
                    ' This block and the five after it follow the same pattern. Each reads the
                    ' subkey's default value. An empty value is reported unless InitOthersRegObect
                    ' accepts the key. A path is reported only if its file can't be found and none
                    ' of the later filters accept it.
                    Warning = ""
                    ' The empty value name reads the subkey's default value.
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "InprocServer32", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            ' InitOthersRegObect gets 1 as its last argument in these value checks
                            ' and 2 in the key-level checks further down. A True result suppresses
                            ' the report and raises the flag.
                            If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocServer32", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocServer32", LanguageBD(17), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If


                        Else


                            ' From here on the decoded path is what gets tested and shown; the raw
                            ' value s is not used again in this block.
                            Warning = DecodeEnvironmentPath(s)


                            ' Mid$ with start 2 and length 2 takes the second and third characters
                            ' of the CorectStr form, which separates a drive path from a bare
                            ' name. For example, "C:\App\x.dll" gives ":\" and is tested as a
                            ' file. "x.dll" gives ".d" and goes to the CheckInSysPath branch.
                            If Mid$(CorectStr(Warning), 2, 2) = ":\" Then


                                ' InitFileEX2 receives the CorectStr form of the path, while
                                ' CheckWithExtension and AddItem below get Warning unchanged.
                                If InitFileEX2(CorectStr(Warning)) = False Then


                                    ' A drive path whose file test fails is reported only when
                                    ' InitOthersRegObect and then CheckWithExtension both return
                                    ' False; each check runs only after the one before it has
                                    ' failed.
                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocServer32", False, 1) = False Then
                                        If CheckWithExtension(Warning) = False Then


                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocServer32", LanguageBD(16), 10)
                                        Else
                                            ' Any of the three checks succeeding counts as
                                            ' resolved: no report, and the flag is raised.
                                            ScanEXtentedErrs = 1

                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If
                                Else
                                    ScanEXtentedErrs = 1

                                End If

                            Else
                                ' A value without a drive prefix is looked up with CheckInSysPath
                                ' instead of as a file path. It is reported only when both that
                                ' lookup and InitOthersRegObect return False; CheckWithExtension
                                ' is not consulted on this branch.
                                If CheckInSysPath(Warning) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocServer32", False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocServer32", LanguageBD(16), 10)
                                    Else
                                        ScanEXtentedErrs = 1

                                    End If

                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    Else
                        ' A failed read of the default value also raises the flag, so an
                        ' unreadable entry counts like a resolved one when deciding on the
                        ' extended checks.
                        ScanEXtentedErrs = 1

                    End If
                End If

                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "InprocServer") Then
                    ' Same steps as InprocServer32, applied to the InprocServer subkey, with
                    ' LanguageBD message 19 for an empty value and 18 for a path that can't be
                    ' found.
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "InprocServer", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocServer", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocServer", LanguageBD(19), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If

                        Else


                            Warning = DecodeEnvironmentPath(s)


                            If Mid$(CorectStr(Warning), 2, 2) = ":\" Then


                                If InitFileEX2(CorectStr(Warning)) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocServer", False, 1) = False Then
                                        If CheckWithExtension(Warning) = False Then


                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocServer", LanguageBD(18), 10)
                                        Else
                                            ScanEXtentedErrs = 1

                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If

                                Else
                                    ScanEXtentedErrs = 1

                                End If

                            Else
                                If CheckInSysPath(Warning) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocServer", False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocServer", LanguageBD(18), 10)
                                    Else
                                        ScanEXtentedErrs = 1

                                    End If
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If
                '=================================LOCALSERVER32=============================================================
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "LocalServer32") Then
                    ' Same steps for LocalServer32, with message 43 for an empty value and 42 for
                    ' a path that can't be found.
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "LocalServer32", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "LocalServer32", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "LocalServer32", LanguageBD(43), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If

                        Else


                            Warning = DecodeEnvironmentPath(s)


                            If Mid$(CorectStr(Warning), 2, 2) = ":\" Then


                                If InitFileEX2(CorectStr(Warning)) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "LocalServer32", False, 1) = False Then
                                        If CheckWithExtension(Warning) = False Then


                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "LocalServer32", LanguageBD(42), 10)
                                        Else
                                            ScanEXtentedErrs = 1

                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If

                                Else
                                    ScanEXtentedErrs = 1

                                End If

                            Else
                                If CheckInSysPath(Warning) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "LocalServer32", False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "LocalServer32", LanguageBD(42), 10)
                                    Else
                                        ScanEXtentedErrs = 1

                                    End If
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If

                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "LocalServer") Then
                    ' Same steps for LocalServer, with message 57 for an empty value and 56 for a
                    ' path that can't be found.
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "LocalServer", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "LocalServer", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "LocalServer", LanguageBD(57), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If

                        Else


                            Warning = DecodeEnvironmentPath(s)


                            If Mid$(CorectStr(Warning), 2, 2) = ":\" Then


                                If InitFileEX2(CorectStr(Warning)) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "LocalServer", False, 1) = False Then
                                        If CheckWithExtension(Warning) = False Then


                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "LocalServer", LanguageBD(56), 10)
                                        Else
                                            ScanEXtentedErrs = 1

                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            Else
                                If CheckInSysPath(Warning) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "LocalServer", False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "LocalServer", LanguageBD(56), 10)
                                    Else
                                        ScanEXtentedErrs = 1

                                    End If
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If
                '==================================INPROCHANDLER32================================================
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "InprocHandler32") Then
                    ' Same steps for InprocHandler32, with message 59 for an empty value and 58
                    ' for a path that can't be found.
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "InprocHandler32", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocHandler32", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocHandler32", LanguageBD(59), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If

                        Else


                            Warning = DecodeEnvironmentPath(s)


                            If Mid$(CorectStr(Warning), 2, 2) = ":\" Then


                                If InitFileEX2(CorectStr(Warning)) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocHandler32", False, 1) = False Then
                                        If CheckWithExtension(Warning) = False Then


                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocHandler32", LanguageBD(58), 10)
                                        Else
                                            ScanEXtentedErrs = 1

                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If

                                Else
                                    ScanEXtentedErrs = 1

                                End If

                            Else
                                If CheckInSysPath(Warning) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocHandler32", False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocHandler32", LanguageBD(58), 10)
                                    Else
                                        ScanEXtentedErrs = 1

                                    End If
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If

                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "InprocHandler") Then
                    ' Same steps for InprocHandler, with message 61 for an empty value and 60 for
                    ' a path that can't be found.
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "InprocHandler", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocHandler", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocHandler", LanguageBD(61), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If

                        Else


                            Warning = DecodeEnvironmentPath(s)


                            If Mid$(CorectStr(Warning), 2, 2) = ":\" Then


                                If InitFileEX2(CorectStr(Warning)) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocHandler", False, 1) = False Then
                                        If CheckWithExtension(Warning) = False Then


                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocHandler", LanguageBD(60), 10)
                                        Else
                                            ScanEXtentedErrs = 1

                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            Else
                                If CheckInSysPath(Warning) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "InprocHandler", False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "InprocHandler", LanguageBD(60), 10)
                                    Else
                                        ScanEXtentedErrs = 1

                                    End If
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If
                '''===========================DEFAULTICON===============================================================
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "DefaultIcon") Then
                    ' DefaultIcon follows the same steps with messages 15 and 14. The exception is
                    ' a bare name that CheckInSysPath doesn't find: it gets one more test against
                    ' other data under SKey before it is reported.
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "DefaultIcon", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "DefaultIcon", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "DefaultIcon", LanguageBD(15), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If

                        Else


                            Warning = DecodeEnvironmentPath(s)


                            If Mid$(CorectStr(Warning), 2, 2) = ":\" Then


                                If InitFileEX2(CorectStr(Warning)) = False Then


                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "DefaultIcon", False, 1) = False Then
                                        If CheckWithExtension(Warning) = False Then


                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "DefaultIcon", LanguageBD(14), 10)
                                        Else
                                            ScanEXtentedErrs = 1

                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If

                                Else
                                    ScanEXtentedErrs = 1

                                End If

                            Else
                                If CheckInSysPath(Warning) = False Then


                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "DefaultIcon", False, 1) = False Then
                                        ' NOERR becomes 1 when any of the steps below finds other
                                        ' registration data for this class, and the entry is
                                        ' reported only if it stays 0. For example, a DefaultIcon
                                        ' value icons.dll that CheckInSysPath rejects is still
                                        ' left out of the list when SKey has a ProgID subkey.
                                        Dim NOERR As Integer = 0
                                        Dim Dir As String

                                        ' Reads the LocalizedString value of the class key itself
                                        ' into Dir. Perr is reused for this read, and a nonzero
                                        ' result only skips the LocalizedString step.
                                        Dir = GetRegValue(RegistryHive.ClassesRoot, SKey, "LocalizedString", Perr)
                                        If Perr = 0 Then
                                            If Trim$(Dir) <> "" Then
                                                ' A LocalizedString naming a file that InitFileEX2
                                                ' finds is enough to keep the entry out of the list.
                                                ' It passes through the same DecodeEnvironmentPath
                                                ' and CorectStr steps as the server paths first.
                                                If InitFileEX2(CorectStr(DecodeEnvironmentPath(Dir))) Then
                                                    NOERR = 1
                                                End If
                                            End If
                                        End If
                                        ' Any one of these five subkeys under SKey also keeps the
                                        ' entry out. Registry key names are case-insensitive, so
                                        ' InProcServer32 here matches the same key as the
                                        ' InprocServer32 checked earlier.
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\InProcServer32") Then NOERR = 1
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\clsid") Then NOERR = 1
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\InprocHandler32") Then NOERR = 1
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\LocalServer32") Then NOERR = 1
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\ProgID") Then NOERR = 1

                                        ' When NOERR is 1, the method neither reports nor raises
                                        ' ScanEXtentedErrs, unlike the other non-reporting paths
                                        ' in this block.
                                        If NOERR = 0 Then
                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "DefaultIcon", LanguageBD(14), 10)
                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If

                                Else


                                    'is System file
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If

                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "ToolboxBitmap32") Then
                    ' ToolboxBitmap32 uses messages 45 and 44 and differs from the server blocks
                    ' in three places. The empty-value case also calls CheckWithExtension. The
                    ' drive-path case does not call it. The bare-name case uses the five-subkey
                    ' test from DefaultIcon without the LocalizedString step.
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "ToolboxBitmap32", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "ToolboxBitmap32", False, 1) = False Then

                                ' Warning was cleared at the top of this block and is still empty
                                ' here, so CheckWithExtension receives an empty string.
                                If CheckWithExtension(Warning) = False Then


                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "ToolboxBitmap32", LanguageBD(45), 10)
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            Else
                                ScanEXtentedErrs = 1

                            End If

                        Else


                            Warning = DecodeEnvironmentPath(s)


                            If Mid$(CorectStr(Warning), 2, 2) = ":\" Then


                                If InitFileEX2(CorectStr(Warning)) = False Then


                                    ' A drive path whose file is missing is reported as soon as
                                    ' InitOthersRegObect returns False, with no CheckWithExtension
                                    ' step.
                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "ToolboxBitmap32", False, 1) = False Then

                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "ToolboxBitmap32", LanguageBD(44), 10)
                                    Else
                                        ScanEXtentedErrs = 1

                                    End If

                                Else
                                    ScanEXtentedErrs = 1

                                End If

                            Else
                                If CheckInSysPath(Warning) = False Then

                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "ToolboxBitmap32", False, 1) = False Then
                                        ' Same five subkeys as in the DefaultIcon block; any one
                                        ' of them present keeps the entry out of the list, again
                                        ' without raising the flag.
                                        Dim NOERR As Integer = 0

                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\InProcServer32") Then NOERR = 1
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\clsid") Then NOERR = 1
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\InprocHandler32") Then NOERR = 1
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\LocalServer32") Then NOERR = 1
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\ProgID") Then NOERR = 1

                                        If NOERR = 0 Then
                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(SKey, 2), Warning, RootKey & "\" & SKey & "\" & "ToolboxBitmap32", LanguageBD(44), 10)

                                        End If

                                    Else
                                        ScanEXtentedErrs = 1

                                    End If

                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If

                ' A ProgID value names a key directly under HKEY_CLASSES_ROOT, so the lookup uses
                ' the value itself, after DelChr34, as the key path.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "ProgID") Then
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "ProgID", "", Perr)
                    If Perr = 0 Then

                        ' An empty ProgID is reported with message 20 at once. It gets no
                        ' InitOthersRegObect filter and leaves the flag unchanged.
                        If Trim(s) = "" Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "ProgID", LanguageBD(20), 10)

                        Else
                            ' For example, a value My.Control.1 is looked up as
                            ' HKEY_CLASSES_ROOT\My.Control.1. The report shows the raw s, not the
                            ' DelChr34 form.
                            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, DelChr34(s)) = False Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "ProgID", LanguageBD(40), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If

                ' Same lookup for VersionIndependentProgID, with message 12 for an empty value and
                ' 41 for a missing key.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "VersionIndependentProgID") Then
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "VersionIndependentProgID", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "VersionIndependentProgID", LanguageBD(12), 10)

                        Else
                            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, DelChr34(s)) = False Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "VersionIndependentProgID", LanguageBD(41), 10)
                            Else
                                ScanEXtentedErrs = 1

                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If

                ' TypeLib values are looked up under HKEY_CLASSES_ROOT\TypeLib. Both empty and
                ' missing cases are reported only while the shared Strs field is Nothing, but a
                ' resolving TypeLib raises the flag either way.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "TypeLib") Then
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "TypeLib", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            If Strs Is Nothing Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "TypeLib", LanguageBD(12), 10)
                            End If
                        Else
                            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "TypeLib\" & s) = False Then
                                If Strs Is Nothing Then

                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "TypeLib", LanguageBD(39), 10)
                                End If
                            Else
                                ScanEXtentedErrs = 1

                            End If
                        End If
                    Else
                        ScanEXtentedErrs = 1

                    End If
                End If

                ' The checks from here to the shellex block run only when none of the AppID
                ' through TypeLib checks above raised the flag. The flag is tested once, so
                ' raising it inside this block does not stop the later checks in it.
                If ScanEXtentedErrs = 0 Then
                    ' PersistentHandler, TreatAs, AutoTreatAs and AutoConvertTo each hold a class
                    ' ID, checked as a key under HKEY_CLASSES_ROOT\CLSID. Empty values use message
                    ' 12 and missing classes use message 9. Unlike the earlier blocks, a failed
                    ' read here raises nothing.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "PersistentHandler") Then
                        Warning = ""
                        s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "PersistentHandler", "", Perr)
                        If Perr = 0 Then

                            If Trim$(s) = "" Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "PersistentHandler", LanguageBD(12), 10)
                            Else
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & s) = False Then


                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "PersistentHandler", LanguageBD(9), 10)
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    End If
                    ' TreatAs repeats the PersistentHandler steps with no differences.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "TreatAs") Then
                        Warning = ""
                        s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "TreatAs", "", Perr)
                        If Perr = 0 Then

                            If Trim$(s) = "" Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "TreatAs", LanguageBD(12), 10)
                            Else
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & s) = False Then


                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "TreatAs", LanguageBD(9), 10)
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    End If
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "AutoTreatAs") Then
                        Warning = ""
                        s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "AutoTreatAs", "", Perr)
                        If Perr = 0 Then

                            If Trim$(s) = "" Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "AutoTreatAs", LanguageBD(12), 10)
                            Else
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & s) = False Then


                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "AutoTreatAs", LanguageBD(9), 10)
                                Else
                                    ScanEXtentedErrs = 1

                                End If
                            End If
                        End If
                    End If
                    ' After AutoConvertTo, nothing further in this method reads ScanEXtentedErrs,
                    ' so raising it in these four blocks only affects what the field holds when
                    ' the call ends.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "AutoConvertTo") Then
                        Warning = ""
                        s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "AutoConvertTo", "", Perr)
                        If Perr = 0 Then

                            If Trim$(s) = "" Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "AutoConvertTo", LanguageBD(12), 10)
                            Else
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & s) = False Then


                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "AutoConvertTo", LanguageBD(9), 10)
                                Else
                                    ScanEXtentedErrs = 1

                                End If

                            End If
                        End If
                    End If

                    ' The category and ExtendedErrors subkeys are judged as keys, not values. When
                    ' InitOthersRegObect, called with 2, returns False, the key is reported with
                    ' message 50 and an empty value. Otherwise it is handed to the VMRegExt
                    ' search.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "Implemented Categories") Then
                        Warning = ""
                        If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "Implemented Categories", False, 2) = False Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(SKey, 2), "", RootKey & "\" & SKey & "\" & "Implemented Categories", LanguageBD(50), 10)
                        Else
                            ' VMRegExt is shared by the three blocks here, so all seven search
                            ' settings are assigned again before each DoSearch. The search is by
                            ' key name, limited to this subkey without recursion, with an empty
                            ' search string.
                            With VMRegExt
                                .RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                                .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                                .SubKey = SKey & "\" & "Implemented Categories"
                                .SearchString = ""
                                .RecurseSearch = False
                                .SearchWithoutKeys = False
                                .SearchWithoutValue = True
                                .DoSearch()
                            End With
                        End If

                    End If

                    ' Same key-level check and search as Implemented Categories, applied to
                    ' Required Categories.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "Required Categories") Then
                        Warning = ""
                        If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "Required Categories", False, 2) = False Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(SKey, 2), "", RootKey & "\" & SKey & "\" & "Required Categories", LanguageBD(50), 10)
                        Else
                            With VMRegExt
                                .RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                                .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                                .SubKey = SKey & "\" & "Required Categories"
                                .SearchString = ""
                                .RecurseSearch = False
                                .SearchWithoutKeys = False
                                .SearchWithoutValue = True
                                .DoSearch()
                            End With
                        End If

                    End If

                    ' Same key-level check and search again, applied to the ExtendedErrors subkey.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "ExtendedErrors") Then
                        Warning = ""
                        If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "ExtendedErrors", False, 2) = False Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(SKey, 2), "", RootKey & "\" & SKey & "\" & "ExtendedErrors", LanguageBD(50), 10)
                        Else
                            With VMRegExt
                                .RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                                .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                                .SubKey = SKey & "\" & "ExtendedErrors"
                                .SearchString = ""
                                .RecurseSearch = False
                                .SearchWithoutKeys = False
                                .SearchWithoutValue = True
                                .DoSearch()
                            End With
                        End If

                    End If
                End If


                ' The shellex and shell checks sit outside the flag test, so they run on every
                ' mode 1 call whatever the earlier checks found.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "shellex") Then
                    ' An existing shellex key is either reported whole with message 50 or passed
                    ' to ShellEX_COM, which receives the full subkey path.
                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\" & "shellex", False, 2) = False Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(SKey, 2), "", RootKey & "\" & SKey & "\" & "shellex", LanguageBD(50), 10)
                    Else
                        ShellEX_COM(SKey & "\" & "shellex")
                    End If
                End If

                ' The shell subkey gets no filter here; Shells_COM receives its path as soon as
                ' the key exists.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "shell") Then
                    Shells_COM(SKey & "\" & "shell")
                End If

            ' Mode 2 reads the ProxyStubClsid32, ProxyStubClsid and TypeLib subkeys of SKey.
            ' Unlike mode 1, it never touches ScanEXtentedErrs or calls InitOthersRegObect. A
            ' failed read is silent, an empty value is reported with message 12, and a missing
            ' target with message 9 or 33.
            Case 2
                'TYPE LIB INSIDE
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "ProxyStubClsid32") Then
                    ' Both proxy-stub values must name a key under HKEY_CLASSES_ROOT\CLSID; for
                    ' example, a value {abc} is looked up as CLSID\{abc}, and finding it ends the
                    ' block with no other effect.
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "ProxyStubClsid32", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            ListViewName = ListView1
                            AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "ProxyStubClsid32", LanguageBD(12), 10)
                        Else
                            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & s) = False Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "ProxyStubClsid32", LanguageBD(9), 10)
                            End If
                        End If
                    End If
                End If

                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "ProxyStubClsid") Then
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "ProxyStubClsid", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            ListViewName = ListView1
                            AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "ProxyStubClsid", LanguageBD(12), 10)
                        Else
                            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & s) = False Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "ProxyStubClsid", LanguageBD(9), 10)
                            End If
                        End If
                    End If
                End If

                ' TypeLib reports here are not held back by Strs as in mode 1, and a missing
                ' TypeLib key uses message 33 rather than 39.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\" & "TypeLib") Then
                    Warning = ""
                    s = GetRegValue(RegistryHive.ClassesRoot, SKey & "\" & "TypeLib", "", Perr)
                    If Perr = 0 Then

                        If Trim$(s) = "" Then

                            ListViewName = ListView1
                            AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "TypeLib", LanguageBD(12), 10)
                        Else
                            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "TypeLib\" & s) = False Then

                                ListViewName = ListView1
                                AddItem(GetShotAXkey(SKey, 2), s, RootKey & "\" & SKey & "\" & "TypeLib", LanguageBD(33), 10)
                            End If
                        End If
                    End If
                End If
            ' Mode 3 inspects SKey itself as a key, rather than reading values from subkeys
            ' beneath it.
            Case 3
                '******************************
                '       Type Lib main
                '******************************

                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey) Then
                    Warning = ""
                    ' InitOthersRegObect, called with 2, chooses between two outcomes. If it
                    ' returns False, the whole key is reported with message 50. Otherwise the key
                    ' gets a non-recursive key-name search through VMRegTypeLib_COM, set up with
                    ' the same seven settings as the VMRegExt searches in mode 1.
                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey, False, 2) = False Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(SKey, 2), "", RootKey & "\" & SKey, LanguageBD(50), 10)
                    Else
                        With VMRegTypeLib_COM
                            .RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                            .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                            .SubKey = SKey
                            .SearchString = ""
                            .RecurseSearch = False
                            .SearchWithoutKeys = False
                            .SearchWithoutValue = True
                            .DoSearch()
                        End With


                    End If

                End If
        End Select

    End Function

End Class
