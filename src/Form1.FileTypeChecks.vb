' Scans registry entries under HKEY_CLASSES_ROOT for file types and extensions whose DefaultIcon,
' CLSID, CurVer, PersistentHandler, shellex, OpenWithList or ProgID references look broken, and
' adds each suspect entry as a row to ListView1. Deeper checks of shellex, OpenWithList, ShellNew
' and OpenWithProgids subkeys are passed to shared VReg search objects held in form fields, which
' are set up and started here but report their results elsewhere. CheckFileType only does work
' when CurrentSubScan1 is 1, and every row it adds is preceded by pointing ListViewName at
' ListView1. When the form closes, all those search objects are stopped and released, the window
' size may be written to the INI file, and the process is ended.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the shared VMRegShellEX_COM search to list the immediate subkey names (KEY_NAME,
    ''' empty search string, no recursion) of skey under HKEY_CLASSES_ROOT, then starts it. Nothing
    ''' comes back to the caller; errors are skipped and the result is 0 in every case.
    ''' </summary>
    Function ShellEX_COM(ByVal skey As String) As Integer
        On Error Resume Next
        VMRegShellEX_COM.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
        VMRegShellEX_COM.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegShellEX_COM.SubKey = skey
        VMRegShellEX_COM.SearchString = ""
        VMRegShellEX_COM.RecurseSearch = False
        VMRegShellEX_COM.SearchWithoutKeys = False
        VMRegShellEX_COM.SearchWithoutValue = True
        VMRegShellEX_COM.DoSearch()
        Return 0
    End Function

    ''' <summary>
    ''' Follows the same steps as ShellEX_COM but uses VMRegShellEX_FTYPE. CheckFileType calls it
    ''' with a type's shellex key. Each call reuses the one field object and overwrites its SubKey.
    ''' </summary>
    Function ShellEX_FTYPE(ByVal skey As String) As Integer
        On Error Resume Next
        VMRegShellEX_FTYPE.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
        VMRegShellEX_FTYPE.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegShellEX_FTYPE.SubKey = skey
        VMRegShellEX_FTYPE.SearchString = ""
        VMRegShellEX_FTYPE.RecurseSearch = False
        VMRegShellEX_FTYPE.SearchWithoutKeys = False
        VMRegShellEX_FTYPE.SearchWithoutValue = True
        VMRegShellEX_FTYPE.DoSearch()
        Return 0
    End Function

    ''' <summary>
    ''' Follows the same key-name listing steps on VMRegOpenWithList_FTYPEd. CheckFileType starts it
    ''' for an extension's OpenWithList key once that key has passed the InitOthersRegObect check.
    ''' </summary>
    Function OpenWithList_FTYPE(ByVal skey As String) As Integer
        On Error Resume Next
        VMRegOpenWithList_FTYPEd.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
        VMRegOpenWithList_FTYPEd.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegOpenWithList_FTYPEd.SubKey = skey
        VMRegOpenWithList_FTYPEd.SearchString = ""
        VMRegOpenWithList_FTYPEd.RecurseSearch = False
        VMRegOpenWithList_FTYPEd.SearchWithoutKeys = False
        VMRegOpenWithList_FTYPEd.SearchWithoutValue = True
        VMRegOpenWithList_FTYPEd.DoSearch()
        Return 0
    End Function

    ''' <summary>
    ''' Follows the same key-name listing steps on VMRegShellNew_FTYPEd. CheckFileType starts it for
    ''' an extension key whose InitOthersRegObect check returns True.
    ''' </summary>
    Function ShellNew_FTYPE(ByVal skey As String) As Integer
        On Error Resume Next
        VMRegShellNew_FTYPEd.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
        VMRegShellNew_FTYPEd.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegShellNew_FTYPEd.SubKey = skey
        VMRegShellNew_FTYPEd.SearchString = ""
        VMRegShellNew_FTYPEd.RecurseSearch = False
        VMRegShellNew_FTYPEd.SearchWithoutKeys = False
        VMRegShellNew_FTYPEd.SearchWithoutValue = True
        VMRegShellNew_FTYPEd.DoSearch()
        Return 0
    End Function

    ''' <summary>
    ''' Runs a series of independent subkey checks on one HKCR key. Each check adds a row only when
    ''' a reference fails to resolve and the matching InitOthersRegObect or file test does not
    ''' excuse it. No value is ever assigned to the function, so it returns Nothing.
    ''' </summary>
    Function CheckFileType(ByVal RootKey As String, ByVal SKey As String) As Object
        On Error Resume Next
        ' Result is filled by each GetRegValue call, and every branch below only goes on when the
        ' read leaves it at 0.
        Dim Result As Long = 0
        Dim FileType As String
        Dim ImagePath As String
        ' rTurn is set to 7 whenever a recognised subkey is found, or when an extension key passes
        ' InitOthersRegObect. If it is still 0 at the end, the whole key is tested by the fallback
        ' check.
        Dim rTurn As Integer = 0
        If iAm = False Then
            RootKey = ("HKEY_CLASSES_ROOT")
            ' When iAm is False, SKey is a key under HKCU\Software\Classes. Its first 17 characters,
            ' the length of "Software\Classes\", are cut off and RootKey is reset, so listed paths
            ' always use HKEY_CLASSES_ROOT. If SKey is shorter, Substring throws, the statement is
            ' skipped under On Error Resume Next, and SKey stays as passed.
            SKey = SKey.Substring(17)
        End If
        ' Only case 1 holds code. A CurrentSubScan1 value of 2, 3 or anything else does nothing.
        Select Case CurrentSubScan1
            Case 1 ' file association
                ' A DefaultIcon subkey with an empty default value is listed with LanguageBD(15).
                ' A non-empty value is expanded first, and the result decides between the
                ' absolute-path test and the search-path test below.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\DefaultIcon") Then
                    FileType = ""
                    rTurn = 7


                    ImagePath = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, SKey & "\DefaultIcon", "", Result)
                    If Result = 0 Then
                        If Trim(ImagePath) = "" Then
                            If (InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\DefaultIcon", False, 1) = False) Then
                                ListViewName = Me.ListView1
                                ' ListViewName is set to ListView1 right before every AddItem call
                                ' in this method.
                                AddItem(GetShotAXkey(SKey, 1), FileType, RootKey & "\" & SKey & "\DefaultIcon", LanguageBD(15), 11)
                            End If
                        Else
                            ' DecodeEnvironmentPath expands the icon path, and that expanded text
                            ' is what appears in the row.
                            FileType = DecodeEnvironmentPath(ImagePath)
                            ' Characters 2 and 3 of ":\" mark a drive-letter path. For example,
                            ' "C:\Tools\app.exe,0" gives ":\" after CorectStr, so it takes the
                            ' InitFileEX2 path. A bare "app.exe" goes to the search-path branch
                            ' instead.
                            If Mid(CorectStr(FileType), 2, 2) = ":\" Then
                                If InitFileEX2(CorectStr(FileType)) = False Then
                                    If (InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\DefaultIcon", False, 1) = False) Then
                                        If CheckWithExtension(FileType) = False Then
                                            ListViewName = Me.ListView1
                                            ' Reached only when the file test, InitOthersRegObect
                                            ' and CheckWithExtension all return False.
                                            AddItem(GetShotAXkey(SKey, 1), FileType, RootKey & "\" & SKey & "\DefaultIcon", LanguageBD(14), 11)
                                        End If
                                    End If
                                End If
                            Else
                                ' A relative icon path that CheckInSysPath cannot find is still
                                ' not reported if the type shows other signs of being in use,
                                ' which the flag v collects.
                                If CheckInSysPath(FileType) = False Then ' not in system
                                    If (InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\DefaultIcon", False, 1) = False) Then
                                        ' v becomes 1 when FriendlyTypeName resolves to an
                                        ' existing file, or when a shell or shellex subkey exists.
                                        ' The entry is listed only while v stays 0.
                                        Dim v As Integer = 0
                                        ' check FriendlyType
                                        ImagePath = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, SKey, "FriendlyTypeName", Result)
                                        If Result = 0 Then
                                            If Trim(ImagePath) <> "" Then
                                                If InitFileEX2(CorectStr(DecodeEnvironmentPath(ImagePath))) = True Then
                                                    v = 1
                                                End If
                                            End If
                                        End If
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\shell") = True Then
                                            v = 1
                                        End If
                                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\shellex") = True Then
                                            v = 1
                                        End If
                                        If v = 0 Then
                                            ListViewName = Me.ListView1
                                            AddItem(GetShotAXkey(SKey, 1), FileType, RootKey & "\" & SKey & "\DefaultIcon", LanguageBD(14), 11)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' The CLSID default value should name a key under HKCR\CLSID. For a value "{X}",
                ' InitKey checks "CLSID\{X}". An empty value gives LanguageBD(12) and a missing
                ' key gives LanguageBD(9), and InitOthersRegObect with mode 0 can suppress either
                ' one.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\CLSID") Then
                    FileType = ""
                    rTurn = 7
                    ImagePath = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, SKey & "\CLSID", "", Result)
                    If Result = 0 Then
                        If Trim(ImagePath) = "" Then
                            If (InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\CLSID", False, 0) = False) Then
                                ListViewName = Me.ListView1
                                ' ImagePath is empty on this branch, so the row's value column is
                                ' blank.
                                AddItem(GetShotAXkey(SKey, 1), ImagePath, RootKey & "\" & SKey & "\CLSID", LanguageBD(12), 11)
                            End If
                        Else
                            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & ImagePath) = False Then
                                If (InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\CLSID", False, 0) = False) Then
                                    ListViewName = Me.ListView1
                                    AddItem(GetShotAXkey(SKey, 1), ImagePath, RootKey & "\" & SKey & "\CLSID", LanguageBD(9), 11)
                                End If
                            End If
                        End If
                    End If
                End If
                ' CurVer names another ProgID at the root of HKCR. A value "Foo.2" is checked as
                ' key "Foo.2". This check has no InitOthersRegObect exception: an empty value
                ' gives LanguageBD(12) and a missing target gives LanguageBD(51).
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\CurVer") Then
                    FileType = ""
                    rTurn = 7
                    ImagePath = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, SKey & "\CurVer", "", Result)
                    If Result = 0 Then
                        If Trim(ImagePath) = "" Then
                            ListViewName = Me.ListView1
                            AddItem(GetShotAXkey(SKey, 1), ImagePath, RootKey & "\" & SKey & "\CurVer", LanguageBD(12), 11)

                        Else
                            If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, ImagePath) = False Then
                                ListViewName = Me.ListView1
                                AddItem(GetShotAXkey(SKey, 1), ImagePath, RootKey & "\" & SKey & "\CurVer", LanguageBD(51), 11)

                            End If
                        End If
                    End If
                End If

                ' If InitOthersRegObect with mode 2 rejects the shellex key, the whole key is
                ' listed with LanguageBD(50). Otherwise its subkeys are handed to the background
                ' ShellEX_FTYPE search.
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\shellex") Then
                    FileType = ""
                    rTurn = 7
                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\shellex", False, 2) = False Then
                        ListViewName = Me.ListView1
                        AddItem(GetShotAXkey(SKey, 1), FileType, RootKey & "\" & SKey & "\shellex", LanguageBD(50), 11)
                    Else
                        ShellEX_FTYPE(SKey & "\shellex")
                    End If
                End If
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\shell") Then
                    rTurn = 7
                    ' Shells_FTYPE checks the shell verbs. If testDatas is 7 afterwards,
                    ' ToolStripButton1 is hidden by setting ElementsName before calling
                    ' VisibleElement, the same way ListViewName is set before AddItem.
                    Shells_FTYPE(SKey & "\shell")
                    If testDatas = 7 Then
                        ElementsName = ToolStripButton1
                        VisibleElement(False)
                    End If
                End If
                ' extension
                If Mid(SKey, 1, 1) = "." Or Mid(SKey, 1, 1) = "*" Or _
                    LCase(Mid(SKey, 1, 13)) = LCase("Wow6432Node\.") Or LCase(Mid(SKey, 1, 13)) = LCase("Wow6432Node\*") Then
                    ' The extension branch is entered for keys starting with "." or "*", directly
                    ' or after "Wow6432Node\", which is 13 characters and compared
                    ' case-insensitively, for example ".txt" or "Wow6432Node\.txt". When
                    ' InitOthersRegObect with mode 0 accepts the key, ShellNew is enumerated, and
                    ' the ProgID is only checked if a SystemFileAssociations entry exists.
                    If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey, False, 0) = True Then
                        rTurn = 7
                        ShellNew_FTYPE(SKey)
                        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "SystemFileAssociations\" & SKey) = True Then
                            FileType = ""
                            ImagePath = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, SKey, "", Result)
                            If Result = 0 Then
                                If Trim(ImagePath) = "" Then
                                Else
                                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, ImagePath) = False Then
                                        ' A missing ProgID is reported only when this FullDetails
                                        ' read fails (Result non-zero), and the key is never
                                        ' reported for ".shtml". When the read succeeds, the
                                        ' missing ProgID is not listed.
                                        ImagePath = GetRegValueType(Microsoft.Win32.RegistryHive.ClassesRoot, SKey, "FullDetails", Result)
                                        If Result <> 0 Then
                                            If LCase(SKey) <> LCase(".shtml") Then
                                                ListViewName = Me.ListView1
                                                AddItem(GetShotAXkey(SKey, 1), ImagePath, RootKey & "\" & SKey, LanguageBD(8), 11)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' When the key is not accepted by InitOthersRegObect, a default ProgID
                        ' that names no HKCR key is listed with LanguageBD(8). An empty or
                        ' unreadable default value is never listed, and rTurn is left unchanged.
                        FileType = ""
                        ImagePath = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, SKey, "", Result)
                        If Result = 0 Then
                            If Trim(ImagePath) = "" Then
                            Else
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, ImagePath) = False Then
                                    ListViewName = Me.ListView1
                                    AddItem(GetShotAXkey(SKey, 1), ImagePath, RootKey & "\" & SKey, LanguageBD(8), 11)
                                End If
                            End If
                        End If
                    End If
                    ' OpenWithList is handled like shellex: it is either listed whole with
                    ' LanguageBD(50), or its subkey names are passed to OpenWithList_FTYPE.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\OpenWithList") Then
                        rTurn = 7
                        FileType = ""
                        If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey & "\OpenWithList", False, 2) = False Then
                            ListViewName = Me.ListView1
                            AddItem(GetShotAXkey(SKey, 1), FileType, RootKey & "\" & SKey & "\OpenWithList", LanguageBD(50), 11)
                        Else
                            OpenWithList_FTYPE(SKey & "\OpenWithList")
                        End If
                    End If
                    ' PersistentHandler is checked like CLSID, by looking for "CLSID\" plus its
                    ' value, but with no InitOthersRegObect exception.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\PersistentHandler") Then
                        FileType = ""
                        rTurn = 7
                        ImagePath = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, SKey & "\PersistentHandler", "", Result)
                        If Result = 0 Then
                            If Trim(ImagePath) = "" Then
                                ListViewName = Me.ListView1
                                AddItem(GetShotAXkey(SKey, 1), ImagePath, RootKey & "\" & SKey & "\PersistentHandler", LanguageBD(12), 11)
                            Else
                                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & ImagePath) = False Then
                                    ListViewName = Me.ListView1
                                    AddItem(GetShotAXkey(SKey, 1), ImagePath, RootKey & "\" & SKey & "\PersistentHandler", LanguageBD(9), 11)
                                End If
                            End If
                        End If
                    End If
                    ' OpenWithProgids keeps its ProgIDs as value names, so this search uses
                    ' VALUE_NAME and flips the two SearchWithout flags used by the key-name
                    ' helpers. The search starts in the background and nothing is read back here.
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey & "\OpenWithProgids") Then
                        rTurn = 7
                        FileType = ""
                        VMRegWithProgIDFTYPE.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                        VMRegWithProgIDFTYPE.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
                        VMRegWithProgIDFTYPE.SubKey = SKey & "\OpenWithProgids"
                        VMRegWithProgIDFTYPE.SearchString = ""
                        VMRegWithProgIDFTYPE.RecurseSearch = False
                        VMRegWithProgIDFTYPE.SearchWithoutKeys = True
                        VMRegWithProgIDFTYPE.SearchWithoutValue = False
                        VMRegWithProgIDFTYPE.DoSearch()
                    End If
                End If
                ' This fallback covers keys where no recognised subkey was found and no accepted
                ' extension: if the key exists and InitOthersRegObect with mode 3 rejects it, the
                ' bare key is listed with LanguageBD(50).
                If rTurn = 0 Then
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, SKey) = True Then
                        If InitOthersRegObect("HKEY_CLASSES_ROOT", SKey, False, 3) = False Then
                            ListViewName = Me.ListView1
                            AddItem(GetShotAXkey(SKey, 1), "", RootKey & "\" & SKey, LanguageBD(50), 11)
                        End If
                    End If

                End If
            Case 2
            Case 3
        End Select

    End Function

    ''' <summary>
    ''' Starts as True and becomes False only when keysJ exists and its PerceivedType read succeeds,
    ''' and either the value is blank or no SystemFileAssociations entry exists for keysJ. A missing
    ''' key or a failed read leaves True.
    ''' </summary>
    Function CheckInSystemExKey(ByVal keysJ As String) As Boolean
        On Error Resume Next
        Dim Result As Long = 0
        Dim FileType As String
        Dim ImagePath As String
        CheckInSystemExKey = True
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, keysJ) = True Then
            FileType = ""
            ImagePath = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, keysJ, "PerceivedType", Result)
            If Result = 0 Then
                If Trim(ImagePath) = "" Then
                    CheckInSystemExKey = False
                Else
                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "SystemFileAssociations\" & keysJ) = False Then
                        CheckInSystemExKey = False
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Turns off Timer3 and resets RegErrorScannStatus. Then every VReg search field that is set is
    ''' stopped and released, and the status label and scan flags are reset. With no Return
    ''' statement the result is 0.
    ''' </summary>
    Function StopAllOnExit() As Integer
        On Error Resume Next
        Timer3.Enabled = False
        RegErrorScannStatus = 0
        ' Each block follows the same steps: test for Nothing, call StopSearch, clear the field. A
        ' second call therefore skips objects that were already released, and On Error Resume Next
        ' lets the method go on past a failing StopSearch.
        If Not (VMRegExt Is Nothing) Then
            VMRegExt.StopSearch()
            VMRegExt = Nothing
        End If
        If Not (VMRegShellEX_COM Is Nothing) Then
            VMRegShellEX_COM.StopSearch()
            VMRegShellEX_COM = Nothing
        End If
        If Not (VMRegShellEX_COM2 Is Nothing) Then
            VMRegShellEX_COM2.StopSearch()
            VMRegShellEX_COM2 = Nothing
        End If
        If Not (VMRegShell_COM Is Nothing) Then
            VMRegShell_COM.StopSearch()
            VMRegShell_COM = Nothing
        End If
        If Not (VMRegShellEX_FTYPE Is Nothing) Then
            VMRegShellEX_FTYPE.StopSearch()
            VMRegShellEX_FTYPE = Nothing
        End If
        If Not (VMRegOpenWithList_FTYPEd Is Nothing) Then
            VMRegOpenWithList_FTYPEd.StopSearch()
            VMRegOpenWithList_FTYPEd = Nothing
        End If
        If Not (VMRegShellNew_FTYPEd Is Nothing) Then
            VMRegShellNew_FTYPEd.StopSearch()
            VMRegShellNew_FTYPEd = Nothing
        End If
        If Not (VMRegShellEX_FTYPE2 Is Nothing) Then
            VMRegShellEX_FTYPE2.StopSearch()
            VMRegShellEX_FTYPE2 = Nothing
        End If
        If Not (VMRegShell_FTYPE Is Nothing) Then
            VMRegShell_FTYPE.StopSearch()
            VMRegShell_FTYPE = Nothing
        End If
        If Not (VMRegTypeLib_COM2 Is Nothing) Then
            VMRegTypeLib_COM2.StopSearch()
            VMRegTypeLib_COM2 = Nothing
        End If
        If Not (VMRegAppPath Is Nothing) Then
            VMRegAppPath.StopSearch()
            VMRegAppPath = Nothing
        End If
        If Not (VMRegStartUP Is Nothing) Then
            VMRegStartUP.StopSearch()
            VMRegStartUP = Nothing
        End If
        If Not (VMRegSharedDll Is Nothing) Then
            VMRegSharedDll.StopSearch()
            VMRegSharedDll = Nothing
        End If
        If Not (VMRegUninstall Is Nothing) Then
            VMRegUninstall.StopSearch()
            VMRegUninstall = Nothing
        End If
        If Not (VMRegUninstall2 Is Nothing) Then
            VMRegUninstall2.StopSearch()
            VMRegUninstall2 = Nothing
        End If
        If Not (VMRegMSI Is Nothing) Then
            VMRegMSI.StopSearch()
            VMRegMSI = Nothing
        End If
        If Not (VMRegHistory Is Nothing) Then
            VMRegHistory.StopSearch()
            VMRegHistory = Nothing
        End If
        If Not (VMRegHistoryWithList Is Nothing) Then
            VMRegHistoryWithList.StopSearch()
            VMRegHistoryWithList = Nothing
        End If
        If Not (VMRegHistoryWithProgID Is Nothing) Then
            VMRegHistoryWithProgID.StopSearch()
            VMRegHistoryWithProgID = Nothing
        End If
        If Not (VMRegHistoryUserChoice Is Nothing) Then
            VMRegHistoryUserChoice.StopSearch()
            VMRegHistoryUserChoice = Nothing
        End If
        If Not (VMRegHistoryRunMRU Is Nothing) Then
            VMRegHistoryRunMRU.StopSearch()
            VMRegHistoryRunMRU = Nothing
        End If
        If Not (VMRegStartMenu Is Nothing) Then
            VMRegStartMenu.StopSearch()
            VMRegStartMenu = Nothing
        End If
        If Not (VMRegFont Is Nothing) Then
            VMRegFont.StopSearch()
            VMRegFont = Nothing
        End If
        If Not (VMRegHelp Is Nothing) Then
            VMRegHelp.StopSearch()
            VMRegHelp = Nothing
        End If
        If Not (VMRegMedia Is Nothing) Then
            VMRegMedia.StopSearch()
            VMRegMedia = Nothing
        End If
        If Not (VMRegMedia1 Is Nothing) Then
            VMRegMedia1.StopSearch()
            VMRegMedia1 = Nothing
        End If
        If Not (VMRegMedia2 Is Nothing) Then
            VMRegMedia2.StopSearch()
            VMRegMedia2 = Nothing
        End If
        If Not (VMRegDeepScan Is Nothing) Then
            VMRegDeepScan.StopSearch()
            VMRegDeepScan = Nothing
        End If
        If Not (VMRegDeepScan1 Is Nothing) Then
            VMRegDeepScan1.StopSearch()
            VMRegDeepScan1 = Nothing
        End If
        If Not (VMRegDeepScan2 Is Nothing) Then
            VMRegDeepScan2.StopSearch()
            VMRegDeepScan2 = Nothing
        End If
        If Not (VMRegDeepScan3 Is Nothing) Then
            VMRegDeepScan3.StopSearch()
            VMRegDeepScan3 = Nothing
        End If
        If Not (VMRegSoftwareKeySet Is Nothing) Then
            VMRegSoftwareKeySet.StopSearch()
            VMRegSoftwareKeySet = Nothing
        End If
        If Not (VMRegSoftwareKeySet2 Is Nothing) Then
            VMRegSoftwareKeySet2.StopSearch()
            VMRegSoftwareKeySet2 = Nothing
        End If
        If Not (VMRegStartUPRunKey Is Nothing) Then
            VMRegStartUPRunKey.StopSearch()
            VMRegStartUPRunKey = Nothing
        End If
        If Not (VMRegUnistallManagers Is Nothing) Then
            VMRegUnistallManagers.StopSearch()
            VMRegUnistallManagers = Nothing
        End If
        If Not (VMRegHistoryFind Is Nothing) Then
            VMRegHistoryFind.StopSearch()
            VMRegHistoryFind = Nothing
        End If
        ' VMReg and VMReg1 are stopped last, after all the specialised searches.
        If Not (VMReg Is Nothing) Then
            VMReg.StopSearch()
            VMReg = Nothing
        End If
        If Not (VMReg1 Is Nothing) Then
            VMReg1.StopSearch()
            VMReg1 = Nothing
        End If
        ' Clears the status text, sets JButtState1 to 1 and marks that no automatic scan is
        ' running.
        Label1.Text = ""
        JButtState1 = 1
        NowAutoScanRun = False
    End Function

    ''' <summary>
    ''' The order is: stop all searches, call Kill on rbdWork and release it, save the window size
    ''' if setting 46 is "1", then end the process. On Error Resume Next keeps a failure in any step
    ''' from stopping the later ones.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        On Error Resume Next
        StopAllOnExit()
        If Not (rbdWork Is Nothing) Then
            rbdWork.Kill()
            rbdWork = Nothing
        End If
        If SettingAPP(46) = "1" Then
            If Me.WindowState = FormWindowState.Maximized Then
                ' A maximized window is stored as -1 for both width and height rather than its
                ' real size, so the saved values tell the maximized state apart from a chosen
                ' size.
                Iniwork.writeINI(AppPath(False) & ConfPatch, "UI", "WinSW", "-1", False)
                Iniwork.writeINI(AppPath(False) & ConfPatch, "UI", "WinSH", "-1", False)
            Else
                Iniwork.writeINI(AppPath(False) & ConfPatch, "UI", "WinSW", Me.Width.ToString, False)
                Iniwork.writeINI(AppPath(False) & ConfPatch, "UI", "WinSH", Me.Height.ToString, False)
            End If
        End If
        ' Ending the current process stops it at once, so nothing after this handler runs,
        ' including the rest of the normal form closing.
        Process.GetCurrentProcess.Kill()
    End Sub

End Class
