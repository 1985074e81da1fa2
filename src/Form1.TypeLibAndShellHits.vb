' Scans registry keys under HKEY_CLASSES_ROOT and lists in ListView1 the entries whose referenced
' file, class key or subkey fails the checks, using chained VReg searches. A hit on
' VMRegTypeLib_COM starts a one-level key-name search with VMRegTypeLib_COM2 on the same key, and
' VMRegShellEX_FTYPE starts one with VMRegShellEX_FTYPE2 for five handler-list key names; each
' nested search reports its subkeys to the matching handler. VMRegShell_FTYPE is handled alone.
' Every report sets the shared ListViewName field to ListView1 right before calling AddItem, and
' every handler runs under On Error Resume Next, so a failing call never ends the scan.
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles each key found by VMRegTypeLib_COM. It reports the key with LanguageBD(50) and empty
    ''' data when InitOthersRegObect returns False (called with 2 as the last argument, where the
    ''' other handlers pass 1). Otherwise it starts a key-name search one level below the same key,
    ''' whose hits go to VMRegTypeLib_COM2_SearchFound.
    ''' </summary>
    Private Sub VMRegTypeLib_COM_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegTypeLib_COM.SearchFound
        ' Errors never stop the handler. Execution resumes at the next statement, so later checks
        ' use whatever values earlier steps left behind.
        On Error Resume Next

        Dim sDatat As String = ""
        Dim MyCheck As Integer = 0

        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
            sDatat = ""

            If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey, False, 2) = False Then
                ListViewName = ListView1
                AddItem(GetShotAXkey(sKey, 2), "", sRootKey & "\" & sKey, LanguageBD(50), 10)
            Else
                ' All search settings are assigned again before each DoSearch, so nothing from an
                ' earlier call carries over. KEY_NAME with RecurseSearch False and an empty
                ' SearchString looks only at the direct subkeys of sKey.
                VMRegTypeLib_COM2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                VMRegTypeLib_COM2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                VMRegTypeLib_COM2.SubKey = sKey
                VMRegTypeLib_COM2.SearchString = ""
                VMRegTypeLib_COM2.RecurseSearch = False
                VMRegTypeLib_COM2.SearchWithoutKeys = False
                VMRegTypeLib_COM2.SearchWithoutValue = True
                VMRegTypeLib_COM2.DoSearch()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks each direct subkey of a key passed on by the handler above. A subkey named HELPDIR is
    ''' tested on its own default value. Any other subkey is tested through its win32 and win64
    ''' children. An empty value is reported with LanguageBD(12), and a path that fails the file
    ''' checks is reported with LanguageBD(24) for HELPDIR or LanguageBD(2) for win32 and win64.
    ''' </summary>
    Private Sub VMRegTypeLib_COM2_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegTypeLib_COM2.SearchFound
        On Error Resume Next

        Dim sDatat As String = ""
        Dim sDatatTemp As String
        Dim MyCheck As Integer = 0
        Dim PPP As Integer = sKey.LastIndexOf("\")
        Dim ppKey As String

        ' Takes the last path segment. For sKey "A\B\HELPDIR", PPP is 3 and Len is 11, so Right
        ' takes 11-3-1 = 7 characters, giving "HELPDIR". If there is no backslash, PPP is -1 and
        ' the whole key is kept.
        ppKey = Microsoft.VisualBasic.Right(sKey, Microsoft.VisualBasic.Len(sKey) - PPP - 1)

        ' Both sides are lowercased, so "helpdir" or "HelpDir" also matches this case.
        Select Case LCase(ppKey)

            Case LCase("HELPDIR")
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                    sDatat = ""
                    ' MyCheck comes back from GetRegValue. Only a result of 0 lets the value be
                    ' examined, so a key whose default value can't be read produces no report.
                    sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey, "", MyCheck)
                    If MyCheck = 0 Then
                        ' A blank default value is reported straight away, unless
                        ' InitOthersRegObect returns True for the key.
                        If Trim(sDatatTemp) = "" Then
                            If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey, False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey, LanguageBD(12), 10)
                            End If
                        Else
                            ' The decoded path is tested for a drive letter: its 2nd and 3rd
                            ' characters must be ":\". For "C:\x\y.hlp", Mid gives ":\", so the
                            ' absolute-path branch runs. For "y.hlp" it doesn't, and the path goes
                            ' to CheckInSysPath instead.
                            sDatat = DecodeEnvironmentPath(sDatatTemp)
                            If Mid(CorectStr(sDatat), 2, 2) = ":\" Then
                                ' For an absolute path, all three of InitFileEX2,
                                ' InitOthersRegObect and CheckWithExtension must return False
                                ' before anything is reported. InitFileEX2 gets the CorectStr
                                ' form, while CheckWithExtension gets the decoded string as it is.
                                If Not InitFileEX2(CorectStr(sDatat)) Then
                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey, False, 1) = False Then
                                        If Not CheckWithExtension(sDatat) Then
                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey, LanguageBD(24), 10)
                                        End If
                                    End If
                                End If
                            Else
                                ' For a path with no drive letter, a report needs both
                                ' CheckInSysPath and InitOthersRegObect to return False.
                                If CheckInSysPath(sDatat) = False Then
                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey, False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey, LanguageBD(24), 10)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            ' Any subkey other than HELPDIR is checked through its win32 child and then its win64
            ' child. The report location adds the child name, but the display name from
            ' GetShotAXkey still uses sKey alone.
            Case Else

                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\win32") Then
                    sDatat = ""
                    sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey & "\win32", "", MyCheck)
                    If MyCheck = 0 Then
                        If Trim(sDatatTemp) = "" Then
                            If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\win32", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey & "\win32", LanguageBD(12), 10)
                            End If
                        Else
                            sDatat = DecodeEnvironmentPath(sDatatTemp)
                            If Mid(CorectStr(sDatat), 2, 2) = ":\" Then
                                If Not InitFileEX2(CorectStr(sDatat)) Then
                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\win32", False, 1) = False Then
                                        If Not CheckWithExtension(sDatat) Then
                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey & "\win32", LanguageBD(2), 10)
                                        End If
                                    End If
                                End If
                            Else
                                If CheckInSysPath(sDatat) = False Then
                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\win32", False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey & "\win32", LanguageBD(2), 10)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' This check runs whether or not win32 exists or was reported, so a single subkey
                ' can add two entries. sDatat is reset so the win64 report never carries the win32
                ' value.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\win64") Then
                    sDatat = ""
                    sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey & "\win64", "", MyCheck)
                    If MyCheck = 0 Then
                        If Trim(sDatatTemp) = "" Then
                            If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\win64", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey & "\win64", LanguageBD(12), 10)
                            End If
                        Else
                            sDatat = DecodeEnvironmentPath(sDatatTemp)
                            If Mid(CorectStr(sDatat), 2, 2) = ":\" Then
                                If Not InitFileEX2(CorectStr(sDatat)) Then
                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\win64", False, 1) = False Then
                                        If Not CheckWithExtension(sDatat) Then
                                            ListViewName = ListView1
                                            AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey & "\win64", LanguageBD(2), 10)
                                        End If
                                    End If
                                End If
                            Else
                                If CheckInSysPath(sDatat) = False Then
                                    If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\win64", False, 1) = False Then
                                        ListViewName = ListView1
                                        AddItem(GetShotAXkey(sKey, 2), sDatat, sRootKey & "\" & sKey & "\win64", LanguageBD(2), 10)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Handles keys found by VMRegShellEX_FTYPE. A last segment starting with "{" is tested as a
    ''' class reference. IconHandler and DropHandler are tested through their default value. The
    ''' five handler-list names start a one-level search whose hits go to
    ''' VMRegShellEX_FTYPE2_SearchFound. Every other name is ignored.
    ''' </summary>
    Private Sub VMRegShellEX_FTYPE_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegShellEX_FTYPE.SearchFound
        On Error Resume Next

        Dim sDatat As String = ""
        Dim sDatatTemp As String
        Dim MyCheck As Integer = 0
        Dim PPP As Integer = sKey.LastIndexOf("\")
        Dim ppKey As String

        ppKey = Microsoft.VisualBasic.Right(sKey, Microsoft.VisualBasic.Len(sKey) - PPP - 1)

        ' Only the first character is compared. "{abc}" takes this branch, while "IconHandler"
        ' falls through to the named cases below.
        If Mid(ppKey, 1, 1) = "{" Then
            If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                sDatat = ""
                sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey, "", MyCheck)
                If MyCheck = 0 Then
                    If Trim(sDatatTemp) = "" Then
                        ' With an empty default value, only CLSID\<segment> is tried, and the
                        ' entry is reported with LanguageBD(10) when that fails.
                        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & ppKey) Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey, LanguageBD(10), 11)
                        End If
                    Else
                        ' With a non-empty value, the CLSID key named after the segment is tried
                        ' first, then the one named by the value. A report (LanguageBD(23)) needs
                        ' both lookups to fail.
                        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & ppKey) Then
                            If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & sDatatTemp) Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey, LanguageBD(23), 11)
                            End If
                        End If
                    End If
                End If
            End If
        Else
            Select Case LCase(ppKey)
                Case LCase("IconHandler")
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                        sDatat = ""
                        sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey, "", MyCheck)
                        If MyCheck = 0 Then
                            ' For these two handler kinds, an empty default value is reported at
                            ' once with LanguageBD(12), with no class lookup. A non-empty value is
                            ' reported with LanguageBD(9) only when CLSID\<value> fails InitKey.
                            If Trim(sDatatTemp) = "" Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey, LanguageBD(12), 11)
                            Else
                                If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & sDatatTemp) Then
                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey, LanguageBD(9), 11)
                                End If
                            End If
                        End If
                    End If

                Case LCase("DropHandler")
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                        sDatat = ""
                        sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey, "", MyCheck)
                        If MyCheck = 0 Then
                            If Trim(sDatatTemp) = "" Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey, LanguageBD(12), 11)
                            Else
                                If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & sDatatTemp) Then
                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey, LanguageBD(9), 11)
                                End If
                            End If
                        End If
                    End If

                ' The five list-key cases below are identical. Each one points VMRegShellEX_FTYPE2
                ' at this key so that every registered handler subkey under it is checked
                ' separately.
                Case LCase("CopyHookHandlers")
                    VMRegShellEX_FTYPE2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_FTYPE2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_FTYPE2.SubKey = sKey
                    VMRegShellEX_FTYPE2.SearchString = ""
                    VMRegShellEX_FTYPE2.RecurseSearch = False
                    VMRegShellEX_FTYPE2.SearchWithoutKeys = False
                    VMRegShellEX_FTYPE2.SearchWithoutValue = True
                    VMRegShellEX_FTYPE2.DoSearch()

                Case LCase("DragDropHandlers")
                    VMRegShellEX_FTYPE2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_FTYPE2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_FTYPE2.SubKey = sKey
                    VMRegShellEX_FTYPE2.SearchString = ""
                    VMRegShellEX_FTYPE2.RecurseSearch = False
                    VMRegShellEX_FTYPE2.SearchWithoutKeys = False
                    VMRegShellEX_FTYPE2.SearchWithoutValue = True
                    VMRegShellEX_FTYPE2.DoSearch()

                Case LCase("PropertySheetHandlers")
                    VMRegShellEX_FTYPE2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_FTYPE2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_FTYPE2.SubKey = sKey
                    VMRegShellEX_FTYPE2.SearchString = ""
                    VMRegShellEX_FTYPE2.RecurseSearch = False
                    VMRegShellEX_FTYPE2.SearchWithoutKeys = False
                    VMRegShellEX_FTYPE2.SearchWithoutValue = True
                    VMRegShellEX_FTYPE2.DoSearch()

                Case LCase("ContextMenuHandlers")
                    VMRegShellEX_FTYPE2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_FTYPE2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_FTYPE2.SubKey = sKey
                    VMRegShellEX_FTYPE2.SearchString = ""
                    VMRegShellEX_FTYPE2.RecurseSearch = False
                    VMRegShellEX_FTYPE2.SearchWithoutKeys = False
                    VMRegShellEX_FTYPE2.SearchWithoutValue = True
                    VMRegShellEX_FTYPE2.DoSearch()

                Case LCase("ExtShellFolderViews")
                    VMRegShellEX_FTYPE2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_FTYPE2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_FTYPE2.SubKey = sKey
                    VMRegShellEX_FTYPE2.SearchString = ""
                    VMRegShellEX_FTYPE2.RecurseSearch = False
                    VMRegShellEX_FTYPE2.SearchWithoutKeys = False
                    VMRegShellEX_FTYPE2.SearchWithoutValue = True
                    VMRegShellEX_FTYPE2.DoSearch()

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Checks each subkey of a handler list such as ContextMenuHandlers, where the class can be
    ''' named by the subkey itself or by its default value. Nothing is reported unless the key
    ''' exists and its default value reads with MyCheck 0.
    ''' </summary>
    Private Sub VMRegShellEX_FTYPE2_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegShellEX_FTYPE2.SearchFound
        On Error Resume Next

        Dim sDatat As String = ""
        Dim sDatatTemp As String
        Dim MyCheck As Integer = 0
        Dim PPP As Integer = sKey.LastIndexOf("\")
        Dim ppKey As String

        ppKey = Microsoft.VisualBasic.Right(sKey, Microsoft.VisualBasic.Len(sKey) - PPP - 1)

        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
            sDatat = ""
            sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey, "", MyCheck)
            If MyCheck = 0 Then
                If Trim(sDatatTemp) = "" Then
                    ' An empty default value leaves only the subkey name to try as CLSID\<name>.
                    ' If that fails, the entry is reported with LanguageBD(10).
                    If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & ppKey) Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey, LanguageBD(10), 11)
                    End If
                Else
                    ' Three fallbacks are tried in order: CLSID\<name>, CLSID\<value>, then
                    ' <value> as a key path by itself. Only when all three fail is the entry
                    ' reported with LanguageBD(23). For a name like "MyHandler" whose value is a
                    ' class ID, the second lookup is the one that can succeed.
                    If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & ppKey) Then
                        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & sDatatTemp) Then
                            If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sDatatTemp) Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey, LanguageBD(23), 11)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks each key found by VMRegShell_FTYPE in two stages. It first tests whether any of four
    ''' expected child keys passes InitKey. It then separately checks the command value under
    ''' Command and the class value under DropTarget.
    ''' </summary>
    Private Sub VMRegShell_FTYPE_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegShell_FTYPE.SearchFound
        On Error Resume Next

        Dim sDatat As String = ""
        Dim sDatatTemp As String
        Dim MyCheck As Integer = 0

        ' All four children are tried in turn. Only when Command, DropTarget, Shell and ShellEx
        ' all fail InitKey, and the key itself exists, is it reported with LanguageBD(27). The
        ' Return then skips the Command and DropTarget checks, so that key gets one report, not
        ' several.
        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\Command") = False Then
            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\DropTarget") = False Then
                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\Shell") = False Then
                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\ShellEx") = False Then
                        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(sKey, 1), "", sRootKey & "\" & sKey, LanguageBD(27), 11)
                            Return
                        End If
                    End If
                End If
            End If
        End If

        ' The Command default value goes through the same decode, drive-letter test and three-way
        ' or two-way file checks as the type-library paths. An empty value gets LanguageBD(11)
        ' here instead of LanguageBD(12).
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\Command") Then
            sDatat = ""
            sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey & "\Command", "", MyCheck)
            If MyCheck = 0 Then
                If Trim(sDatatTemp) = "" Then
                    If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\Command", False, 1) = False Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 1), sDatat, sRootKey & "\" & sKey & "\Command", LanguageBD(11), 11)
                    End If
                Else
                    sDatat = DecodeEnvironmentPath(sDatatTemp)
                    If Mid(CorectStr(sDatat), 2, 2) = ":\" Then
                        If Not InitFileEX2(CorectStr(sDatat)) Then
                            If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\Command", False, 1) = False Then
                                If Not CheckWithExtension(sDatat) Then
                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(sKey, 1), sDatat, sRootKey & "\" & sKey & "\Command", LanguageBD(2), 11)
                                End If
                            End If
                        End If
                    Else
                        If CheckInSysPath(sDatat) = False Then
                            If InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\Command", False, 1) = False Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 1), sDatat, sRootKey & "\" & sKey & "\Command", LanguageBD(2), 11)
                            End If
                        End If
                    End If
                End If
            End If
        End If


        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\DropTarget") Then
            sDatat = ""
            ' Unlike the other reads, this one asks for the named value "CLSID" rather than the
            ' default value.
            sDatatTemp = GetRegValue(RegistryHive.ClassesRoot, sKey & "\DropTarget", "CLSID", MyCheck)
            If MyCheck = 0 Then
                ' A result equal to this literal marker is skipped entirely, with no report. Any
                ' other empty value is reported with LanguageBD(12), and a non-empty one with
                ' LanguageBD(9) only when CLSID\<value> fails InitKey.
                If sDatatTemp <> "vErrorV64/32_NoName" Then
                    If Trim(sDatatTemp) = "" Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey & "\DropTarget", LanguageBD(12), 11)
                    Else
                        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & sDatatTemp) Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(sKey, 1), sDatatTemp, sRootKey & "\" & sKey & "\DropTarget", LanguageBD(9), 11)
                        End If
                    End If
                End If
            End If
        End If

    End Sub


End Class
