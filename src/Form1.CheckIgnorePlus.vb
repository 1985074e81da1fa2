' Decides whether a registry entry, given as a full key path, a value name and value data, matches
' an ignore rule, returning True when it does. The single function runs as a chain of early exits:
' a matching rule sets the result to True and leaves, and a few rules leave early with False. Two
' checks apply to every category: keys ending in a backslash, and keys that CheckKeyExist reports
' missing under a recognised root. The remaining rules are chosen by Category and compare
' lowercased text by substring. Some rules read further values through GetRegValue or test paths
' with InitFileEX2, and several depend on state kept elsewhere in the form: IgnLogFPATH, AllPaths,
' q9 and x7.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checks run in a fixed order and the first rule that matches decides the result. Key is
    ''' expected to begin with a root name such as HKEY_LOCAL_MACHINE for the existence check to
    ''' apply. The default Category of 0 gets only the two checks that apply to every category.
    ''' </summary>
    Public Function CheckIgnorePlus(Key As String, valname As String, Valdata As String, Optional Category As Integer = 0) As Boolean
        ' A runtime error in any helper or string call is not thrown. Execution carries on at the
        ' following statement, so the result then depends on where the failure happened.
        On Error Resume Next

        Dim ToSearch As String
        ' Currentpos starts at 0 and is passed to every GetRegValue call. Most reads below use the
        ' returned text only when Currentpos is still 0 after the call.
        Dim Currentpos As Long = 0

        CheckIgnorePlus = False


        ' A key whose last character is a backslash is ignored outright, before the existence
        ' check and the category rules. This branch has no Exit Function and carries True to the
        ' final Return.
        If Mid$(Key, Len(Key), 1) = "\" Then
            CheckIgnorePlus = True
        Else

            ' Each recognised root name maps to its ERegistryPossibleRoots value, and the entry is
            ' ignored when CheckKeyExist reports False for the path below that root. Root names
            ' not listed here skip this check and go straight to the category rules.
            Select Case GetRootPath(Key)
                Case "HKEY_CLASSES_ROOT"
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, GetKeyPath(Key)) = False Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If
                Case "HKEY_CURRENT_USER"
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, GetKeyPath(Key)) = False Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If
                Case "HKEY_LOCAL_MACHINE"
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, GetKeyPath(Key)) = False Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If
                Case "HKEY_USERS"
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_USERS, GetKeyPath(Key)) = False Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If
                Case "HKEY_CURRENT_CONFIG"
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_CONFIG, GetKeyPath(Key)) = False Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If
            End Select
            ' In VB a String compared with = Nothing is also true when it is empty, so both null
            ' and empty become an empty string. This keeps the ToLower calls below from failing on
            ' a null reference.
            If Valdata = Nothing Then Valdata = ""
            If valname = Nothing Then valname = ""

            ' Lowercasing all three inputs lets the lowercase literals below match whatever case
            ' the registry stores. The original case of Key is not kept for the rest of the
            ' method.
            Key = Key.ToLower
            Valdata = Valdata.ToLower
            valname = valname.ToLower

            ' Categories other than 21, 9, 10, 11 and 12 run no further rules, so they return
            ' False unless the backslash check above set True.
            Select Case Category
                Case 21
                    ' Every substring test in this method uses IndexOf > 0, so a match at position
                    ' 0 is not counted. Patterns start with "key_" rather than "hkey_" so that
                    ' they fall at index 1 of a lowercased full path.
                    If Key.IndexOf("key_current_user\environment") > 0 Then
                        ' Data whose second and third characters are ":\" looks like a drive path
                        ' and is kept for further checks. Anything else, such as
                        ' "%userprofile%\temp" or an empty string, is ignored. For "c:\tools\bin",
                        ' Mid$ gives ":\" and this rule does not fire.
                        If Mid$(Valdata, 2, 2) = ":\" Then

                        Else

                            CheckIgnorePlus = True

                            Exit Function
                        End If
                    End If

                    ' The per-user keys for the two listed vendor trees, native and redirected,
                    ' are ignored as a whole, as is the volatile environment key below, whatever
                    ' their values.
                    If Key.IndexOf("key_current_user\software\securom") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("key_current_user\software\wow6432node\securom") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("key_current_user\volatile environment") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' These exact comparisons match only the machine-wide environment key under
                    ' control sets 001 to 005 and currentcontrolset. Subkeys of that key fail
                    ' them.
                    If Key.IndexOf("\control\session manager\environment") > 0 Then

                        If Key = "hkey_local_machine\system\controlset001\control\session manager\environment" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key = "hkey_local_machine\system\controlset003\control\session manager\environment" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key = "hkey_local_machine\system\controlset002\control\session manager\environment" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key = "hkey_local_machine\system\controlset004\control\session manager\environment" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key = "hkey_local_machine\system\controlset005\control\session manager\environment" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key = "hkey_local_machine\system\currentcontrolset\control\session manager\environment" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' The search for "environment" starts at index 7, past the "hkey_" prefix.
                    ' Only the default user's key is accepted: in
                    ' "hkey_users\.default\environment" the word sits at index 20.
                    If Key.IndexOf("environment", 7) > 0 Then

                        If Key = "hkey_users\.default\environment" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' Any key containing "\environment" is ignored, whichever subkey of HKEY_USERS
                    ' it sits under. VB's And evaluates both IndexOf calls every time.
                    If Key.IndexOf("key_users\") > 0 And Key.IndexOf("\environment") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("key_users\") > 0 And Key.IndexOf("\volatile environment") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' The shell folders key is ignored under any HKEY_USERS subkey, in both its
                    ' native and redirected forms.
                    If Key.IndexOf("key_users\") > 0 And Key.IndexOf("software\microsoft\windows\currentversion\explorer\shell folders") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("key_users\") > 0 And Key.IndexOf("software\wow6432node\microsoft\windows\currentversion\explorer\shell folders") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Keys containing the sfc, sysmonlog or print environments paths are ignored,
                    ' whatever their value name or data.
                    If Key.IndexOf("\control\session manager\sfc") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\services\sysmonlog") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\control\print\environments") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Unlike the exact matches above, this accepts any key containing the session
                    ' manager environment path. That includes its subkeys and control sets other
                    ' than 001 to 005.
                    If Key.IndexOf("\control\session manager\environment") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If


                    ' These rules for wow6432node keys run only when isWin64() returns True. The
                    ' matching non-redirected rules further down run on every system.
                    If isWin64() Then

                        ' Only these two exact class keys are ignored, not their subkeys.
                        If Key = "hkey_classes_root\clsid\hkcr" Or Key = "hkey_classes_root\wow6432node\clsid\hkcr" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key.IndexOf("software\wow6432node\windows 3.1 migration status") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        ' Both the key and the data must match here. The entry is ignored only
                        ' when its data points at wmdm.log under system32, not for other values in
                        ' the same key.
                        If Key.IndexOf("software\wow6432node\microsoft\windows media device manager") > 0 Then

                            If Valdata.IndexOf("\system32\wmdm.log") > 0 Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If

                        End If

                        If Key.IndexOf("software\wow6432node\microsoft\internet explorer\main") > 0 Then

                            If Valdata.IndexOf("\system32\blank.htm") > 0 Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If

                        End If

                        If Key.IndexOf("key_current_user\software\wow6432node\autodesk\") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key.IndexOf("software\wow6432node\policies") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key.IndexOf("software\wow6432node\clients") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key.IndexOf("software\wow6432node\registeredapplications") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    If Key.IndexOf("software\microsoft\windows media device manager") > 0 Then

                        If Valdata.IndexOf("\system32\wmdm.log") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' These are the non-redirected counterparts of the two data-dependent rules
                    ' above, and they apply on every system.
                    If Key.IndexOf("software\microsoft\internet explorer\main") > 0 Then

                        If Valdata.IndexOf("\system32\blank.htm") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' The optimal layout key is ignored only for data naming the prefetch
                    ' layout.ini file. Other values in it continue through the remaining rules.
                    If Key.IndexOf("\windows\currentversion\optimallayout") > 0 Then

                        If Valdata.IndexOf("\prefetch\layout.ini") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' Any key containing the profile list path is ignored, covering its subkeys
                    ' and all their values.
                    If Key.IndexOf("\microsoft\windows nt\currentversion\profilelist") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Only the value named pifolderv2 is ignored. Other values under a plugin key
                    ' go on through the remaining rules.
                    If Key.IndexOf("\acd systems\plugin") > 0 Then

                        If valname = "pifolderv2" Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' The local machine prefix is tested first, so the nested rules run only for
                    ' keys under that root.
                    If Key.IndexOf("key_local_machine\") > 0 Then

                        If Key.IndexOf("key_local_machine\software\microsoft\tracing") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If Key.IndexOf("key_local_machine\software\autodesk\") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        ' For a component servicing package key, the key's own CurrentState value
                        ' is read from the local machine hive. A returned text of "96" marks the
                        ' entry as ignorable.
                        If Key.IndexOf("\software\microsoft\windows\currentversion\component based servicing\packages") > 0 Then

                            ToSearch = GetRegValue(RegistryHive.LocalMachine, GetKeyPath(Key), "CurrentState", Currentpos)
                            If ToSearch = "96" Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If
                        End If

                    End If

                    If Key.IndexOf("key_current_user\software\autodesk\") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\control\crashcontrol") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' The next rules match their text anywhere in the key after the first
                    ' character. For example, any key with "odbc" in a subkey name, such as
                    ' "...\software\odbc\odbc.ini", is ignored.
                    If Key.IndexOf("windows live") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("activex combatibility") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("software\policies") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("schlumberger") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("odbc") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\microsoft\tpg\inputpersonalization\analysistokens") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\microsoft\imejp\10.0\directories") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\microsoft\windows\currentversion\ime\china\imesc\directories") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' These non-redirected registration keys mirror the wow6432node rules that run
                    ' only on 64-bit systems.
                    If Key.IndexOf("software\registeredapplications") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("software\clients") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("software\windows 3.1 migration status") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Key paths that contain the redirection node twice in a row are ignored.
                    If Key.IndexOf("software\wow6432node\wow6432node") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Name and data are tested separately, and a match in either one is enough.
                    If valname.IndexOf("svchost") > 0 Or Valdata.IndexOf("svchost") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' jitsetuppage is compared with the whole value name, not searched for as a
                    ' substring.
                    If valname = "jitsetuppage" Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' GetLastKeyInPath is applied to the name and to the data. The entry is
                    ' ignored when ".etl" appears past the first character of either result.
                    If GetLastKeyInPath(valname).IndexOf(".etl") > 0 Or GetLastKeyInPath(Valdata).IndexOf(".etl") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Log file entries are ignored only while IgnLogFPATH equals 1. Any other
                    ' value lets ".log" entries go on to the later rules.
                    If IgnLogFPATH = 1 Then
                        If GetLastKeyInPath(valname).IndexOf(".log") > 0 Or GetLastKeyInPath(Valdata).IndexOf(".log") > 0 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' This If pairs with the Else further down. Keys containing "system\" get the
                    ' file checks, and every other key is ignored whenever q9 is shorter than five
                    ' characters.
                    If Key.IndexOf("system\") > 0 Then

                        ' The name and the data are rewritten from "\sys32" to "\system32" before
                        ' the file test, the name first and then the data. For example,
                        ' "c:\windows\sys32\drivers\a.sys" becomes
                        ' "c:\windows\system32\drivers\a.sys".
                        If valname.IndexOf("\sys32") > 0 Or Valdata.IndexOf("\sys32") > 0 Then

                            If InitFileEX2(CorectStr(Replace(valname, "\sys32", "\system32"))) Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If

                            If InitFileEX2(CorectStr(Replace(Valdata, "\sys32", "\system32"))) Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If

                        End If

                        ' For a service key, this applies when the value being checked is not
                        ' itself imagepath, librarypath or path. Those three values of the same
                        ' key path are then read from the local machine hive, whatever root Key
                        ' names, in that order. The first one that passes InitFileEX2 marks the
                        ' entry as ignorable.
                        If Key.IndexOf("\services\") > 0 Then

                            If valname <> "imagepath" Then

                                If valname <> "librarypath" Then

                                    If valname <> "path" Then

                                        ToSearch = GetRegValue(RegistryHive.LocalMachine, GetKeyPath(Key), "imagepath", Currentpos)
                                        ' A read counts only when Currentpos is 0 afterwards and
                                        ' the text is not the "vErrorV64/32_NoName" marker. The
                                        ' text is then passed through CorectStr before
                                        ' InitFileEX2.
                                        If Currentpos = 0 Then
                                            If ToSearch <> "vErrorV64/32_NoName" Then
                                                If InitFileEX2(CorectStr(ToSearch)) Then

                                                    CheckIgnorePlus = True

                                                    Exit Function

                                                End If
                                            End If
                                        End If

                                        ToSearch = GetRegValue(RegistryHive.LocalMachine, GetKeyPath(Key), "librarypath", Currentpos)
                                        If Currentpos = 0 Then
                                            If ToSearch <> "vErrorV64/32_NoName" Then
                                                If InitFileEX2(CorectStr(ToSearch)) Then

                                                    CheckIgnorePlus = True

                                                    Exit Function

                                                End If
                                            End If
                                        End If

                                        ToSearch = GetRegValue(RegistryHive.LocalMachine, GetKeyPath(Key), "path", Currentpos)
                                        If Currentpos = 0 Then
                                            If ToSearch <> "vErrorV64/32_NoName" Then
                                                If InitFileEX2(CorectStr(ToSearch)) Then

                                                    CheckIgnorePlus = True

                                                    Exit Function

                                                End If
                                            End If
                                        End If

                                    End If

                                End If

                            End If

                        End If

                    Else

                        ' This branch is reached for every key without "system\" after its first
                        ' character. The rule depends only on the length of q9, not on the entry
                        ' being checked.
                        If q9.Length < 5 Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' An entry mentioning msocache in its name or data is ignored when any install
                    ' root is accepted by InitFileEX2. The InstallRoot Path values for versions
                    ' 12.0 to 15.0 are tried first, then fixed executable paths on the AllPaths(0)
                    ' drive.
                    If valname.IndexOf("msocache") > 0 Or Valdata.IndexOf("msocache") > 0 Then

                        ToSearch = GetRegValue(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\12.0\Common\InstallRoot", "Path", Currentpos)
                        If Currentpos = 0 Then
                            If InitFileEX2(ToSearch) Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If
                        End If

                        ToSearch = GetRegValue(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\13.0\Common\InstallRoot", "Path", Currentpos)
                        If Currentpos = 0 Then
                            If InitFileEX2(ToSearch) Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If
                        End If

                        ToSearch = GetRegValue(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\14.0\Common\InstallRoot", "Path", Currentpos)
                        If Currentpos = 0 Then
                            If InitFileEX2(ToSearch) Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If
                        End If

                        ToSearch = GetRegValue(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\15.0\Common\InstallRoot", "Path", Currentpos)
                        If Currentpos = 0 Then
                            If InitFileEX2(ToSearch) Then

                                CheckIgnorePlus = True

                                Exit Function

                            End If
                        End If

                        ' The drive letter is the first character of AllPaths(0). With AllPaths(0)
                        ' = "C:\Windows", the paths tested begin "C:\Program Files\", and either
                        ' of the two executables is enough.
                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\Office12\WINWORD.EXE") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\Office12\OSA.EXE") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\Office13\WINWORD.EXE") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\Office13\OSA.EXE") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\Office14\WINWORD.EXE") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\Office14\OSA.EXE") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\Office15\WINWORD.EXE") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\Office15\OSA.EXE") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        ' On 64-bit systems the redirected InstallRoot values for the same four
                        ' versions are read as well. Each is used only when Currentpos is 0 after
                        ' the read.
                        If isWin64() Then
                            ToSearch = GetRegValue(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\12.0\Common\InstallRoot", "Path", Currentpos)
                            If Currentpos = 0 Then
                                If InitFileEX2(ToSearch) Then

                                    CheckIgnorePlus = True

                                    Exit Function

                                End If
                            End If

                            ToSearch = GetRegValue(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\13.0\Common\InstallRoot", "Path", Currentpos)
                            If Currentpos = 0 Then
                                If InitFileEX2(ToSearch) Then

                                    CheckIgnorePlus = True

                                    Exit Function

                                End If
                            End If

                            ToSearch = GetRegValue(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\14.0\Common\InstallRoot", "Path", Currentpos)
                            If Currentpos = 0 Then
                                If InitFileEX2(ToSearch) Then

                                    CheckIgnorePlus = True

                                    Exit Function

                                End If
                            End If

                            ToSearch = GetRegValue(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\15.0\Common\InstallRoot", "Path", Currentpos)
                            If Currentpos = 0 Then
                                If InitFileEX2(ToSearch) Then

                                    CheckIgnorePlus = True

                                    Exit Function

                                End If
                            End If

                        End If

                        ' The Program Files (x86) paths are tested on every system, not only when
                        ' isWin64() is True.
                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\Office12\WINWORD.EXE") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\Office12\OSA.EXE") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\Office13\WINWORD.EXE") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\Office13\OSA.EXE") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\Office14\WINWORD.EXE") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\Office14\OSA.EXE") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\Office15\WINWORD.EXE") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\Office15\OSA.EXE") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If

                    ' Keys under the click-to-run registry tree are ignored when InitFileEX2
                    ' accepts either VFS folder on the AllPaths(0) drive, under Program Files or
                    ' Program Files (x86).
                    If Key.IndexOf("\microsoft\office\clicktorun\registry\") > 0 Then

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files\Microsoft Office\root\VFS") Or InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\Program Files (x86)\Microsoft Office\root\VFS") Then

                            CheckIgnorePlus = True

                            Exit Function

                        End If

                    End If


                ' Categories 9 and 10 share these rules. They ignore specific class and interface
                ' type library keys, names or data that reference clsid, interface or typelib
                ' entries, and the bare roots of those trees.
                Case 9, 10
                    If Key.IndexOf("clsid\{b95059d9-6aac-11d1-8632-00a0c903a97f}\typelib") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("interface\{b95059d8-6aac-11d1-8632-00a0c903a97f}\typelib") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\clsid\{14654ca6-5711-491d-b89a-58e571679951}") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\clsid\{86ca1aa0-34aa-4e8b-a509-50c905bae2a2}\inprocserver32") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' This test looks at the value text, not the key. Data such as
                    ' "hkey_classes_root\clsid\{...}" contains "clsid\{" past position 0 and is
                    ' therefore ignored.
                    If Valdata.IndexOf("clsid\{") > 0 Or Valdata.IndexOf("wow6432node\clsid\{") > 0 Or Valdata.IndexOf("interface\{") > 0 Or Valdata.IndexOf("wow6432node\interface\{") > 0 Or Valdata.IndexOf("typelib\{") > 0 Or Valdata.IndexOf("wow6432node\typelib\{") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If valname.IndexOf("clsid\{") > 0 Or valname.IndexOf("wow6432node\clsid\{") > 0 Or valname.IndexOf("interface\{") > 0 Or valname.IndexOf("wow6432node\interface\{") > 0 Or valname.IndexOf("typelib\{") > 0 Or valname.IndexOf("wow6432node\typelib\{") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' These are exact matches on the tree roots themselves, written with and
                    ' without a trailing backslash.
                    If Key = "hkey_classes_root\clsid\" Or Key = "hkey_classes_root\clsid" Or Key = "hkey_classes_root\interface\" Or Key = "hkey_classes_root\interface" Or Key = "hkey_classes_root\typelib\" Or Key = "hkey_classes_root\typelib" Or Key = "hkey_classes_root\wow6432node\clsid\" Or Key = "hkey_classes_root\wow6432node\clsid" Or Key = "hkey_classes_root\wow6432node\interface\" Or Key = "hkey_classes_root\wow6432node\interface" Or Key = "hkey_classes_root\wow6432node\typelib\" Or Key = "hkey_classes_root\wow6432node\typelib" Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Data that looks like a drive path, or that contains ".exe" or ".dll", ends
                    ' the check with False, so the %1 rule below never sees it.
                    If Valdata.IndexOf(":\") > 0 Or Valdata.IndexOf(".exe") > 0 Or Valdata.IndexOf(".dll") > 0 Then
                        Exit Function
                    End If

                    ' Data that still contains "%1" after DecodeEnvironmentPath is ignored. As
                    ' with every test here, a "%1" at the very start is not counted, so data that
                    ' is just "%1" falls through and returns False.
                    If Valdata.IndexOf("%1") > 0 Then

                        ToSearch = DecodeEnvironmentPath(Valdata)
                        If ToSearch.IndexOf("%1") > 0 Then
                            CheckIgnorePlus = True

                            Exit Function
                        End If
                    End If

                ' Each of the four names in the key is ignored when InitFileEX2 accepts the vendor
                ' folder under programdata on the AllPaths(0) drive. The same folder is tested for
                ' every name.
                Case 12 'Razer

                    If Key.IndexOf("rzhome.exe") > 0 Then

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\programdata\razer") Then

                            CheckIgnorePlus = True
                            Exit Function

                        End If

                    End If

                    If Key.IndexOf("rzappmanager.exe") > 0 Then

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\programdata\razer") Then

                            CheckIgnorePlus = True
                            Exit Function

                        End If

                    End If

                    If Key.IndexOf("rzsynapse.exe") > 0 Then

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\programdata\razer") Then

                            CheckIgnorePlus = True
                            Exit Function

                        End If

                    End If

                    If Key.IndexOf("rztrackpad") > 0 Then

                        If InitFileEX2(Mid$(AllPaths(0), 1, 1) & ":\programdata\razer") Then

                            CheckIgnorePlus = True
                            Exit Function

                        End If

                    End If

                ' Category 11 ignores keys for the .pip, .exe, .msc and .cpl extensions, one fixed
                ' class key and the bare class, interface and type library roots. It then applies
                ' the x7 check and the same path and %1 rules as categories 9 and 10.
                Case 11
                    If Key.IndexOf("\.pip") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Any key containing "\.exe" after its first character is ignored, including
                    ' the subkeys of the extension key.
                    If Key.IndexOf("\.exe") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\.msc") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key.IndexOf("\.cpl") > 0 Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' Only this exact class key is ignored, not its subkeys.
                    If Key = "hkey_classes_root\{80b8c23c-16e0-4cd8-bbc3-cecec9a78b79}" Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    If Key = "hkey_classes_root\clsid\" Or Key = "hkey_classes_root\clsid" Or Key = "hkey_classes_root\interface\" Or Key = "hkey_classes_root\interface" Or Key = "hkey_classes_root\typelib\" Or Key = "hkey_classes_root\typelib" Or Key = "hkey_classes_root\wow6432node\clsid\" Or Key = "hkey_classes_root\wow6432node\clsid" Or Key = "hkey_classes_root\wow6432node\interface\" Or Key = "hkey_classes_root\wow6432node\interface" Or Key = "hkey_classes_root\wow6432node\typelib\" Or Key = "hkey_classes_root\wow6432node\typelib" Then

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' The empty Then branch means the entry is ignored whenever Val(x7) is zero or
                    ' negative. Val returns 0 for text that does not start with a number, so a
                    ' non-numeric x7 also gives True.
                    If Val(x7) > 0 Then

                    Else

                        CheckIgnorePlus = True

                        Exit Function

                    End If

                    ' As in categories 9 and 10, a drive path, an .exe or a .dll in the data
                    ' returns False before the %1 test runs.
                    If Valdata.IndexOf(":\") > 0 Or Valdata.IndexOf(".exe") > 0 Or Valdata.IndexOf(".dll") > 0 Then
                        Exit Function
                    End If

                    If Valdata.IndexOf("%1") > 0 Then

                        ToSearch = DecodeEnvironmentPath(Valdata)
                        If ToSearch.IndexOf("%1") > 0 Then
                            CheckIgnorePlus = True

                            Exit Function
                        End If
                    End If
            End Select
        End If

        ' This line is reached with True only from the trailing-backslash case at the top, which
        ' has no Exit Function. Otherwise no rule matched and False is returned.
        Return CheckIgnorePlus

    End Function


End Class
