' Checks Windows uninstall entries and App Paths registry keys for references to programs or files
' that are no longer present, and adds each broken entry to ListView1 through AddItem with a
' LanguageBD message. CheckUninstall handles one value of an uninstall key, choosing HKLM or HKCU
' from CurrentSubScan. Values holding a drive-letter path are tested directly on disk. Other
' uninstall strings are first matched against Windows Installer product keys, and only then
' against the system path, before being reported. CheckAppPath reads the default value of an App
' Paths key from HKLM or HKCU depending on iAm. Neither function returns a useful value, so
' results reach the caller only as list entries.
Imports System.io
Imports System.Security
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks one value (SvalueNames = SVALUE) of the uninstall key SKey; RootKey is used only to
    ''' build the path shown in the list. The result is always 0, whether the function ends at
    ''' Return Nothing or at an Exit Function, so callers learn of problems only through AddItem.
    ''' </summary>
    Function CheckUninstall(ByVal RootKey As String, ByVal SKey As String, ByVal SvalueNames As String, ByVal SVALUE As String) As Integer
        ' A failing registry or file call does not abort the scan; execution moves on to the next
        ' statement.
        On Error Resume Next
        Dim i As Integer
        Dim s As String = ""
        Dim u As String
        Dim EXT As Integer = 0
        ' 1 checks the key under HKLM and 2 under HKCU; the two branches are otherwise identical.
        ' Any other CurrentSubScan value does nothing and returns 0.
        Select Case CurrentSubScan
            Case 1
                If GetRegValue(RegistryHive.LocalMachine, SKey, "SystemComponent", EXT) = "1" Then
                    'system komponent 
                End If
                ' Values are only judged while their key still exists, so a key deleted since
                ' enumeration is ignored.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, SKey) = True Then
                    s = ""
                    u = SVALUE
                    ' An empty UninstallString is reported with LanguageBD(12). Empty values with
                    ' any other name are left alone.
                    If Trim(u) = "" Then
                        If LCase(SvalueNames) = "uninstallstring" Then
                            ListViewName = ListView1
                            AddItem(SvalueNames, s, RootKey & "\" & SKey, LanguageBD(12), 15)
                        Else
                            'iema string values kura nav uninstall stringi kas patiesi eksiste reestra 
                        End If
                    Else
                        s = DecodeEnvironmentPath(u)
                        If Mid(CorectStr(s), 2, 2) = ":\" Then
                            If Not InitFileEX2(CorectStr(s)) Then
                                ' CheckWithExtension gives the path a second chance after the
                                ' plain existence test fails. Only when both fail is the value
                                ' reported: with 15 for UninstallString and 151 for any other
                                ' value name.
                                If Not CheckWithExtension(s) Then
                                    'no neviens string kur ir ceļš uz uninstaleri vai Instalera neekiste 
                                    If LCase(SvalueNames) = "uninstallstring" Then
                                        ListViewName = ListView1
                                        AddItem(SvalueNames, s, RootKey & "\" & SKey, LanguageBD(26), 15)
                                    Else
                                        ListViewName = ListView1
                                        AddItem(SvalueNames, s, RootKey & "\" & SKey, LanguageBD(1), 151)
                                    End If
                                End If
                            End If
                        Else
                            ' Non-path values are only examined for UninstallString. Other value
                            ' names without a drive path are never reported.
                            If LCase(SvalueNames) = "uninstallstring" Then
                                ' The match is case-insensitive because SVALUE is lowercased. When
                                ' it matches, the GUID inside the command line is run through
                                ' decodeMSI and looked up under HKCR Installer\Products.
                                If LCase(SVALUE).IndexOf("msiexec") <> -1 Then
                                    'tāpat kā igo windows instalijām 
                                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE))))) = True Then
                                        ' i has not been used yet in this call, so INSTALERD(0)
                                        ' forms the read path. An existing Transforms file counts
                                        ' as proof the product is installed and ends the check
                                        ' without a report.
                                        If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE)))), "Transforms"))) Then Exit Function
                                    End If
                                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE)))) & "\SourceList") = True Then
                                        ' The source package path is built as LastUsedSource & "\"
                                        ' & PackageName. If that file exists, the entry is
                                        ' accepted.
                                        If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE)))) & "\SourceList", "LastUsedSource") & "\" & GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE)))) & "\SourceList", "PackageName"))) Then Exit Function
                                    End If
                                End If
                                ' The product code is taken from the key name instead. For
                                ' example,
                                ' "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{ABC}"
                                ' becomes "{abc}" before decodeMSI. If SKey lacks that prefix, the
                                ' whole lowercased key is passed on.
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), ""))) = True Then
                                    If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")), "Transforms"))) Then Exit Function
                                End If

                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\SourceList") = True Then
                                    If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\SourceList", "LastUsedSource") & "\" & GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\SourceList", "PackageName"))) Then Exit Function
                                End If
                                ' Tries every INSTALERD root, stopping at the first one whose
                                ' InstallProperties LocalPackage file exists.
                                For i = 0 To UBound(INSTALERD)
                                    If InitKey(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\InstallProperties") = True Or InitKey(ERegistryPossibleRoots.HKEY_CURRENT_USER, INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\InstallProperties") = True Then
                                        ' Or does not short-circuit, so LocalPackage is read from
                                        ' both HKLM and HKCU on every pass. Either file existing
                                        ' is enough to exit.
                                        If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.LocalMachine), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\InstallProperties", "LocalPackage"))) Or InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.CurrentUser), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\InstallProperties", "LocalPackage"))) Then Exit Function
                                    End If
                                Next i
                                ' Reached only when no installer file was found. The string is
                                ' then reported with LanguageBD(26) unless CheckInSysPath finds
                                ' it.
                                If CheckInSysPath(s) = False Then
                                    ListViewName = ListView1
                                    AddItem(SvalueNames, s, RootKey & "\" & SKey, LanguageBD(26), 15)
                                End If
                            End If
                        End If
                    End If
                End If
            ' Same sequence as case 1, but the key and the SystemComponent value are read from
            ' HKCU.
            Case 2
                If GetRegValue(RegistryHive.CurrentUser, SKey, "SystemComponent", EXT) = "1" Then
                    'system komponent 
                End If
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, SKey) = True Then
                    s = ""
                    u = SVALUE
                    If Trim(u) = "" Then
                        If LCase(SvalueNames) = "uninstallstring" Then
                            ListViewName = ListView1
                            AddItem(SvalueNames, s, RootKey & "\" & SKey, LanguageBD(12), 15)
                        Else
                            'iema string values kura nav uninstall stringi kas patiesi eksiste reestra 
                        End If
                    Else
                        s = DecodeEnvironmentPath(u)
                        If Mid(CorectStr(s), 2, 2) = ":\" Then
                            If Not InitFileEX2(CorectStr(s)) Then
                                If Not CheckWithExtension(s) Then
                                    'no neviens string kur ir ceļš uz uninstaleri vai Instalera neekiste 
                                    If LCase(SvalueNames) = "uninstallstring" Then
                                        ListViewName = ListView1
                                        AddItem(SvalueNames, s, RootKey & "\" & SKey, LanguageBD(26), 15)
                                    Else
                                        ListViewName = ListView1
                                        AddItem(SvalueNames, s, RootKey & "\" & SKey, LanguageBD(1), 151)
                                    End If
                                End If
                            End If
                        Else
                            If LCase(SvalueNames) = "uninstallstring" Then
                                If LCase(SVALUE).IndexOf("msiexec") <> -1 Then
                                    'tāpat kā igo windows instalijām 
                                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE))))) = True Then
                                        If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE)))), "Transforms"))) Then Exit Function
                                    End If
                                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE)))) & "\SourceList") = True Then
                                        If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE)))) & "\SourceList", "LastUsedSource") & "\" & GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(CStr(ReturnGuidFromSTR((SVALUE)))) & "\SourceList", "PackageName"))) Then Exit Function
                                    End If
                                End If
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), ""))) = True Then
                                    If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")), "Transforms"))) Then Exit Function
                                End If

                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\SourceList") = True Then
                                    If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\SourceList", "LastUsedSource") & "\" & GetRegValue(CInt(RegistryHive.ClassesRoot), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\SourceList", "PackageName"))) Then Exit Function
                                End If
                                For i = 0 To UBound(INSTALERD)
                                    If InitKey(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\InstallProperties") = True Or InitKey(ERegistryPossibleRoots.HKEY_CURRENT_USER, INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\InstallProperties") = True Then
                                        If InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.LocalMachine), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\InstallProperties", "LocalPackage"))) Or InitFileEX2(CorectStr(GetRegValue(CInt(RegistryHive.CurrentUser), INSTALERD(i) & "\Products\" & decodeMSI(Replace(LCase(SKey), LCase("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"), "")) & "\InstallProperties", "LocalPackage"))) Then Exit Function
                                    End If
                                Next i
                                If CheckInSysPath(s) = False Then
                                    ListViewName = ListView1
                                    AddItem(SvalueNames, s, RootKey & "\" & SKey, LanguageBD(26), 15)
                                End If
                            End If
                        End If
                    End If
                End If
        End Select
        ' In an Integer function this returns 0.
        Return Nothing
    End Function

    ''' <summary>
    ''' Validates one App Paths key SKey by its default value. Reports the key's last name with code
    ''' 12 when neither the file, the system path nor InitOthersRegObect accounts for it.
    ''' </summary>
    Function CheckAppPath(ByVal RootKey As String, ByVal SKey As String)
        On Error Resume Next
        Dim s As String = ""
        Dim u As String
        Dim EXT As Integer = 0
        Dim RealKey As ERegistryPossibleRoots
        Dim WinRegistryRoot As RegistryHive
        ' iAm decides whether both the existence check and the value read use HKLM or HKCU.
        ' RootKey only labels the reported entry.
        If iAm = True Then
            RealKey = ERegistryPossibleRoots.HKEY_LOCALE_MACHINE
            WinRegistryRoot = RegistryHive.LocalMachine
        Else
            RealKey = ERegistryPossibleRoots.HKEY_CURRENT_USER
            WinRegistryRoot = RegistryHive.CurrentUser
        End If
        If CheckKeyExist(RealKey, SKey) = True Then
            s = ""
            ' The empty value name reads the key's default value, which holds the program's path.
            u = GetRegValue(WinRegistryRoot, SKey, "", EXT)
            ' The check goes on only when EXT is still 0 after the read; otherwise the key is left
            ' unreported.
            If EXT = 0 Then
                If Trim(u) = "" Then
                    ' A blank default value is reported with LanguageBD(12), unless
                    ' InitOthersRegObect finds a related registry object for this key.
                    If InitOthersRegObect(RootKey, SKey, False, 0) = False Then
                        'nav reģistrā nos'tāda programma uz kuru atsauktos app path keys 
                        ListViewName = ListView1
                        AddItem(GetLastKeyInPath(RootKey & "\" & SKey), s, RootKey & "\" & SKey, LanguageBD(12), 12)
                    End If
                Else
                    ' When the key's own name, such as a bare exe name, is found by
                    ' CheckInSysPath, the value is not examined at all.
                    If CheckInSysPath(GetLastKeyInPath(SKey)) <> True Then
                        s = DecodeEnvironmentPath(u)
                        If Mid(CorectStr(s), 2, 2) = ":\" Then
                            If Not InitFileEX2(CorectStr(s)) Then
                                ' On a missing drive path, the registry lookup runs before the
                                ' extension retry. All three must fail before the entry is listed
                                ' with LanguageBD(1).
                                If InitOthersRegObect(RootKey, SKey, False, 0) = False Then
                                    If Not CheckWithExtension(s) Then
                                        ListViewName = ListView1
                                        AddItem(GetLastKeyInPath(RootKey & "\" & SKey), s, RootKey & "\" & SKey, LanguageBD(1), 12)
                                    End If
                                End If
                            End If
                        Else
                            ' Values without a drive letter are judged only by the system-path
                            ' search and the registry lookup.
                            If CheckInSysPath(s) <> True Then
                                If InitOthersRegObect(RootKey, SKey, False, 0) = False Then
                                    ListViewName = ListView1
                                    AddItem(GetLastKeyInPath(RootKey & "\" & SKey), s, RootKey & "\" & SKey, LanguageBD(1), 12)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The function has no declared return type, so it returns Nothing as an Object.
        Return Nothing
    End Function

End Class
