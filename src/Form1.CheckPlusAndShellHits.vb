' Checks registry entries under HKEY_CLASSES_ROOT and elsewhere for references whose target cannot
' be found, and lists each one in ListView1. CheckPLUS and CheckWowW32Folder build alternate forms
' of a path and pass each to InitFileEX2, returning True on the first one it accepts. Shells_COM
' and Shells_FTYPE either flag a key at once or start a non-recursive key-name search, whose hits
' arrive in the SearchFound handlers below. VMRegShellEX_COM's handler starts a second search on
' VMRegShellEX_COM2 for handler-list keys. Every report first sets the shared ListViewName to
' ListView1, then calls AddItem with a short key, a value, the full key path and a LanguageBD
' message.
Imports Microsoft.Win32
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Runtime.Serialization.Formatters.Binary


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tries progressively looser readings of a path string and returns True as soon as InitFileEX2
    ''' accepts one of them. The candidates are tried in a fixed order, and the first success wins.
    ''' On Error Resume Next means a failing statement is skipped rather than raised, so a bad input
    ''' falls through to the later attempts.
    ''' </summary>
    Public Function CheckPLUS(ByVal str As String) As Boolean
        On Error Resume Next
        Dim outp As Boolean = False, k As Integer, s As Integer, m As Integer, newstr As String
        ' The test is "> 0", not ">= 0", so a pattern at the very start of the string is ignored.
        ' Mid$ is 1-based and takes k characters, which is everything before the pattern. For
        ' example, "C:\Tools\.\app.exe" has the pattern at index 8, so the candidate is
        ' "C:\Tools".
        If str.IndexOf("\.\") > 0 Then
            k = str.IndexOf("\.\")
            If k > 0 Then
                newstr = Mid$(str, 1, k)
                If InitFileEX2(CorectStr(newstr)) Then
                    outp = True
                    Return outp
                End If
            End If
        End If
        ' The same prefix cut is applied to a "\..\" segment. The text after the segment is
        ' discarded rather than resolved.
        If str.IndexOf("\..\") > 0 Then
            k = str.IndexOf("\..\")
            If k > 0 Then
                newstr = Mid$(str, 1, k)
                If InitFileEX2(CorectStr(newstr)) Then
                    outp = True
                    Return outp
                End If
            End If
        End If
        If outp = False Then
            ' Every ",@" is replaced by a backslash rather than cut off. For example,
            ' "C:\A,@b.dll" becomes "C:\A\b.dll".
            k = str.IndexOf(",@")
            If k > 0 Then
                newstr = Replace(str, ",@", "\")
                If InitFileEX2(CorectStr(newstr)) Then
                    outp = True
                    Return outp
                End If
            End If
        End If
        If outp = False Then
            ' The search is done on a lowercased copy, so "\%LCID%" in any case matches. The
            ' candidate is the text before it.
            k = str.ToLower.IndexOf("\%lcid%")
            If k > 0 Then
                newstr = Mid$(str, 1, k)
                If InitFileEX2(CorectStr(newstr)) Then
                    outp = True
                    Return outp
                End If
            End If
        End If
        If outp = False Then
            ' Handles names that hold more than one dot. The first dot must be past position 1 and
            ' must not be the last character. Each later dot gives a candidate made of the folder
            ' plus the name up to that dot. For example, "app.exe.config" yields folder &
            ' "\app.exe".
            newstr = GetFileNameOnly(str, True)
            m = newstr.IndexOf(".")
            If m > 1 Then
                If m < newstr.Length - 1 Then
                    m = m + 1
                    For k = m To newstr.Length - 1
                        If newstr.Substring(k, 1) = "." Then
                            If InitFileEX2(GetOnlyPathFolder(CorectStr(str)) & "\" & newstr.Substring(0, k)) Then
                                outp = True
                                Return outp
                            End If
                        End If
                    Next
                End If
            End If
        End If
        If outp = False Then
            ' This is the last resort. A name with no dot, or one starting with a dot, is checked
            ' as its folder. Otherwise the final character of the CorectStr result is dropped and
            ' the shortened path is checked.
            k = GetFileNameOnly(str, True).IndexOf(".")
            If k <= 0 Then
                If InitFileEX2(GetOnlyPathFolder(CorectStr(str))) Then
                    outp = True
                End If
            Else
                newstr = CorectStr(str)
                If InitFileEX2(newstr.Substring(0, newstr.Length - 1)) Then
                    outp = True
                End If
            End If

        End If
        Return outp
    End Function


    ''' <summary>
    ''' Looks for a file at the location where a 64-bit path may really live on a 32-bit view. Each
    ''' candidate is environment-decoded and lowercased before the folder is swapped. A candidate
    ''' must have ":\" at positions 2–3, meaning it starts with a drive letter, before InitFileEX2
    ''' is asked. Returns True on the first hit.
    ''' </summary>
    Public Function CheckWowW32Folder(ByVal Key As String, ByVal valname As String, ByVal Valdata As String, Optional ByVal Category As Integer = 0) As Boolean


        ' system32
        Dim rez As Boolean = False, tmp As String
        ' The System32-to-SysWOW64 swap is tried only for keys under Wow6432Node. The value data
        ' is tried before the value name. For example, "C:\Windows\System32\x.dll" is tried as
        ' "c:\windows\syswow64\x.dll".
        If InStr(Key.ToLower, "\wow6432node\") <> 0 Then
            If InStr(Valdata.ToLower, "\system32\") <> 0 Then
                tmp = CorectStr(Replace(DecodeEnvironmentPath(Valdata).ToLower, "\system32\", "\syswow64\"))
                If Mid$(tmp, 2, 2) = ":\" Then
                    If InitFileEX2(tmp) Then
                        rez = True : Return rez
                    End If
                End If
            End If
            If InStr(valname.ToLower, "\system32\") <> 0 Then
                tmp = CorectStr(Replace(DecodeEnvironmentPath(valname).ToLower, "\system32\", "\syswow64\"))
                If Mid$(tmp, 2, 2) = ":\" Then
                    If InitFileEX2(tmp) Then
                        rez = True : Return rez
                    End If
                End If
            End If
        End If
        ' program files
        If InStr(Valdata.ToLower, "\program files\") <> 0 Then
            tmp = CorectStr(Replace(DecodeEnvironmentPath(Valdata).ToLower, "\program files\", "\program files (x86)\"))
            If Mid$(tmp, 2, 2) = ":\" Then
                If InitFileEX2(tmp) Then
                    rez = True : Return rez
                End If
            End If
        End If

        If InStr(valname.ToLower, "\program files\") <> 0 Then
            tmp = CorectStr(Replace(DecodeEnvironmentPath(valname).ToLower, "\program files\", "\program files (x86)\"))
            If Mid$(tmp, 2, 2) = ":\" Then
                If InitFileEX2(tmp) Then
                    rez = True
                End If
            End If
        End If
        Return rez
    End Function

    ''' <summary>
    ''' Returns True when an entry of IgnoreListReg matches this registry hit. Each entry has the
    ''' form pattern‡¦‡type, and the comparison is case-insensitive through LCase. An IgnoreListReg
    ''' of Nothing returns False at once.
    ''' </summary>
    Public Function IgnoredList(ByVal ValName As String, ByVal ValVal As String, ByVal key As String) As Boolean
        On Error Resume Next
        Dim ss As Integer, rez() As String, i As Integer
        IgnoredList = False
        If IgnoreListReg Is Nothing Then Exit Function
        For i = 0 To UBound(IgnoreListReg) - 1
            If Trim(IgnoreListReg(i)) <> "" Then
                ' Trim removes spaces only. A leading line-feed character causes every LF in the
                ' pattern to be removed. A leading "?" is then stripped as a single character.
                rez = Split(IgnoreListReg(i), "‡¦‡")
                rez(0) = Trim(rez(0))
                If AscW(Mid$(rez(0), 1, 1)) = 10 Then
                    rez(0) = Replace(rez(0), vbLf, "")
                End If
                If AscW(Mid$(rez(0), 1, 1)) = 63 Then
                    rez(0) = Strings.Right(rez(0), Len(rez(0)) - 1)
                End If
                ' Entries without exactly one separator are skipped. Type "1" compares the whole
                ' key path, "2" the value name and "3" the value data. Any other type never
                ' matches, and the first match stops the loop.
                If UBound(rez) = 1 Then
                    Select Case rez(1)
                        Case "1" ' full key
                            If LCase(key) = LCase(rez(0)) Then
                                IgnoredList = True
                                Exit For
                            End If
                        Case "2" ' only Valuename
                            If LCase(ValName) = LCase(rez(0)) Then
                                IgnoredList = True
                                Exit For
                            End If
                        Case "3" ' only valuedata
                            If LCase(ValVal) = LCase(rez(0)) Then
                                IgnoredList = True
                                Exit For
                            End If
                    End Select
                End If
            End If
        Next
    End Function


    ''' <summary>
    ''' Called for each key that VMRegExt's search finds. It reports the key when neither its own
    ''' name nor its default value leads to an existing HKEY_CLASSES_ROOT entry.
    ''' </summary>
    Private Sub VMRegExt_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegExt.SearchFound
        On Error Resume Next
        Dim rez As String = "", tmpval As String, ss As Integer = 0, pp As Integer, keyname As String
        ' keyname is the text after the last backslash. With no backslash, pp is -1 and the whole
        ' sKey is used; for example "x\{AB}" gives "{AB}".
        pp = sKey.LastIndexOf("\")
        keyname = Strings.Right(sKey, Len(sKey) - pp - 1)
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
            rez = ""
            ' ss must come back 0 for the value to be used. Any other status leaves the key
            ' unreported.
            tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey, "", ss)
            If ss = 0 Then
                If Trim(tmpval) = "" Then
                    ' VB's And does not short-circuit, so both InitKey lookups always run. With an
                    ' empty default value, the key is reported only if its name exists under
                    ' neither Component Categories nor CLSID.
                    If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Component Categories\" & keyname) And Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & keyname) Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(23), 10)
                    End If
                Else

                    If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Component Categories\" & keyname) And Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & keyname) Then
                        ' With a non-empty default value, the key is reported only if its name and
                        ' its value are both unknown under Component Categories and CLSID. The
                        ' value must also not be a top-level HKEY_CLASSES_ROOT key.
                        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Component Categories\" & tmpval) And Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & tmpval) Then
                            If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, tmpval) Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(23), 10)
                            End If
                        End If
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles hits from VMRegShellEX_COM. It first checks whether the whole key is accounted for.
    ''' It then either validates a CLSID-named key or a single handler value, or fans out into a
    ''' sub-search for handler-list keys.
    ''' </summary>
    Private Sub VMRegShellEX_COM_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegShellEX_COM.SearchFound
        On Error Resume Next
        Dim rez As String = "", tmpval As String, ss As Integer = 0, keyname As String, parentkey As String, i As Integer = 0, pp As Integer
        pp = sKey.LastIndexOf("\")
        keyname = Strings.Right(sKey, Len(sKey) - pp - 1)
        parentkey = GetParentKeyPath(sKey, 2)

        ' The seven handler names match no InProc check, so i stays 0 for them. For any other
        ' name, i becomes 1 when the parent key has an InProcServer32, InprocHandler32 or
        ' LocalServer32 subkey. These three lookups are tried in order until one exists.
        Select Case LCase(keyname)
            Case LCase("IconHandler")
            Case LCase("DropHandler")
            Case LCase("CopyHookHandlers")
            Case LCase("DragDropHandlers")
            Case LCase("PropertySheetHandlers")
            Case LCase("ContextMenuHandlers")
            Case LCase("ExtShellFolderViews")
            Case Else
                If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, parentkey & "\InProcServer32") Then i = 1
                If i = 0 Then
                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, parentkey & "\InprocHandler32") Then i = 1
                End If
                If i = 0 Then
                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, parentkey & "\LocalServer32") Then i = 1
                End If
        End Select
        ' When i is 0 and InitOthersRegObect rejects the key, the key is reported and Exit Sub
        ' skips every later check. For handler-list keys this also means their children are not
        ' searched.
        If i = 0 Then

            If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                If Not InitOthersRegObect("HKEY_CLASSES_ROOT", sKey, False, 3) Then
                    tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey, "", ss)
                    If ss = 0 Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 2), tmpval, "HKEY_CLASSES_ROOT\" & sKey, LanguageBD(23), 10)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' A name starting with "{" is treated as a CLSID. With an empty default value, the message
        ' is LanguageBD(9) when CLSID\name is missing. With a value, the message is LanguageBD(23)
        ' when both CLSID\name and CLSID\value are missing.
        If Mid$(keyname, 1, 1) = "{" Then
            If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                rez = ""
                tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey, "", ss)
                If ss = 0 Then
                    If Trim(tmpval) = "" Then
                        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & keyname) Then
                            ListViewName = ListView1
                            AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(9), 10)
                        End If
                    Else

                        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & keyname) Then
                            If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & tmpval) Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(23), 10)
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' IconHandler and DropHandler keep a CLSID in their default value. An empty value is
            ' reported with LanguageBD(12), and a value with no CLSID key is reported with
            ' LanguageBD(9).
            Select Case LCase(keyname)
                Case LCase("IconHandler")
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                        rez = ""
                        tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey, "", ss)
                        If ss = 0 Then
                            If Trim(tmpval) = "" Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(12), 10)
                            Else

                                If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & tmpval) Then
                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(9), 10)
                                End If
                            End If
                        End If
                    End If
                Case LCase("DropHandler")
                    If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                        rez = ""
                        tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey, "", ss)
                        If ss = 0 Then
                            If Trim(tmpval) = "" Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(12), 10)
                            Else
                                If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & tmpval) Then
                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(9), 10)
                                End If
                            End If
                        End If
                    End If
                ' The list keys do not hold a CLSID themselves. Each one reconfigures the shared
                ' VMRegShellEX_COM2 to search this key's subkey names without recursion, using the
                ' same settings as Shells_COM. The hits are then checked in
                ' VMRegShellEX_COM2_SearchFound.
                Case LCase("CopyHookHandlers")
                    VMRegShellEX_COM2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_COM2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_COM2.SubKey = sKey
                    VMRegShellEX_COM2.SearchString = ""
                    VMRegShellEX_COM2.RecurseSearch = False
                    VMRegShellEX_COM2.SearchWithoutKeys = False
                    VMRegShellEX_COM2.SearchWithoutValue = True
                    VMRegShellEX_COM2.DoSearch()
                Case LCase("DragDropHandlers")
                    VMRegShellEX_COM2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_COM2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_COM2.SubKey = sKey
                    VMRegShellEX_COM2.SearchString = ""
                    VMRegShellEX_COM2.RecurseSearch = False
                    VMRegShellEX_COM2.SearchWithoutKeys = False
                    VMRegShellEX_COM2.SearchWithoutValue = True
                    VMRegShellEX_COM2.DoSearch()
                Case LCase("PropertySheetHandlers")
                    VMRegShellEX_COM2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_COM2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_COM2.SubKey = sKey
                    VMRegShellEX_COM2.SearchString = ""
                    VMRegShellEX_COM2.RecurseSearch = False
                    VMRegShellEX_COM2.SearchWithoutKeys = False
                    VMRegShellEX_COM2.SearchWithoutValue = True
                    VMRegShellEX_COM2.DoSearch()
                Case LCase("ContextMenuHandlers")
                    VMRegShellEX_COM2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_COM2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_COM2.SubKey = sKey
                    VMRegShellEX_COM2.SearchString = ""
                    VMRegShellEX_COM2.RecurseSearch = False
                    VMRegShellEX_COM2.SearchWithoutKeys = False
                    VMRegShellEX_COM2.SearchWithoutValue = True
                    VMRegShellEX_COM2.DoSearch()

                Case LCase("ExtShellFolderViews")
                    VMRegShellEX_COM2.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegShellEX_COM2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegShellEX_COM2.SubKey = sKey
                    VMRegShellEX_COM2.SearchString = ""
                    VMRegShellEX_COM2.RecurseSearch = False
                    VMRegShellEX_COM2.SearchWithoutKeys = False
                    VMRegShellEX_COM2.SearchWithoutValue = True
                    VMRegShellEX_COM2.DoSearch()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Checks one entry under a handler list, where either the subkey name or its default value is
    ''' expected to be a CLSID. An empty value is reported with LanguageBD(9) if CLSID\name is
    ''' missing. A non-empty value is reported with LanguageBD(23) only when CLSID\name, CLSID\value
    ''' and a top-level key named by the value are all missing. The nested Ifs stop at the first
    ''' lookup that exists.
    ''' </summary>
    Private Sub VMRegShellEX_COM2_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegShellEX_COM2.SearchFound
        On Error Resume Next
        Dim rez As String = "", tmpval As String, ss As Integer = 0, keyname As String, pp As Integer
        pp = sKey.LastIndexOf("\")
        keyname = Strings.Right(sKey, Len(sKey) - pp - 1)
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
            rez = ""
            tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey, "", ss)
            If ss = 0 Then
                If Trim(tmpval) = "" Then
                    If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & keyname) Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(9), 10)
                    End If
                Else
                    If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & keyname) Then
                        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & tmpval) Then
                            If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, tmpval) Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey, LanguageBD(23), 10)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When InitOthersRegObect rejects skey, the key itself is listed with an empty value.
    ''' Otherwise VMRegShell_COM searches its immediate subkey names, and each hit goes to
    ''' VMRegShell_COM_SearchFound. The function always returns 0.
    ''' </summary>
    Public Function Shells_COM(ByVal skey As String) As Integer
        On Error Resume Next
        If Not InitOthersRegObect("HKEY_CLASSES_ROOT", skey, False, 0) Then
            ListViewName = ListView1 : AddItem(GetShotAXkey(skey, 2), "", "HKEY_CLASSES_ROOT\" & skey, LanguageBD(23), 10)
        Else
            VMRegShell_COM.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
            VMRegShell_COM.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegShell_COM.SubKey = skey
            VMRegShell_COM.SearchString = ""
            VMRegShell_COM.RecurseSearch = False
            VMRegShell_COM.SearchWithoutKeys = False
            VMRegShell_COM.SearchWithoutValue = True
            VMRegShell_COM.DoSearch()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Works the same way as Shells_COM, but calls GetShotAXkey with 1 instead of 2, passes 11 to
    ''' AddItem and searches with VMRegShell_FTYPE.
    ''' </summary>
    Public Function Shells_FTYPE(ByVal skey As String) As Integer
        On Error Resume Next

        If Not InitOthersRegObect("HKEY_CLASSES_ROOT", skey, False, 0) Then
            ListViewName = ListView1 : AddItem(GetShotAXkey(skey, 1), "", "HKEY_CLASSES_ROOT\" & skey, LanguageBD(23), 11)
        Else
            VMRegShell_FTYPE.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
            VMRegShell_FTYPE.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegShell_FTYPE.SubKey = skey
            VMRegShell_FTYPE.SearchString = ""
            VMRegShell_FTYPE.RecurseSearch = False
            VMRegShell_FTYPE.SearchWithoutKeys = False
            VMRegShell_FTYPE.SearchWithoutValue = True
            VMRegShell_FTYPE.DoSearch()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Checks one shell verb subkey through its Command and DropTarget children. os records whether
    ''' either child existed. When neither did, the fallback at the end checks the verb key itself.
    ''' </summary>
    Private Sub VMRegShell_COM_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegShell_COM.SearchFound
        On Error Resume Next
        Dim rez As String = "", tmpval As String, ss As Integer = 0, os As Integer = 0
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\Command") Then
            rez = ""
            os = 1
            tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey & "\Command", "", ss)
            If ss = 0 Then
                If Trim(tmpval) = "" Then
                    ' An empty command is reported with LanguageBD(12) unless InitOthersRegObect
                    ' accepts the Command key.
                    If Not InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\Command", False, 1) Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 2), rez, sRootKey & "\" & sKey & "\Command", LanguageBD(12), 10)
                    End If
                Else

                    ' The command is environment-decoded first. A drive-rooted result is reported
                    ' only if InitFileEX2, InitOthersRegObect and CheckWithExtension all fail. Any
                    ' other form is reported when CheckInSysPath fails. The row shows the decoded
                    ' text, not the CorectStr form passed to InitFileEX2.
                    rez = DecodeEnvironmentPath(tmpval)
                    If Mid$(CorectStr(rez), 2, 2) = ":\" Then
                        If Not InitFileEX2(CorectStr(rez)) Then
                            If Not InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\Command", False, 1) Then
                                If Not CheckWithExtension(rez) Then
                                    ListViewName = ListView1
                                    AddItem(GetShotAXkey(sKey, 2), rez, sRootKey & "\" & sKey & "\Command", LanguageBD(2), 10)
                                End If
                            End If
                        End If
                    Else

                        If Not CheckInSysPath(rez) Then
                            If Not InitOthersRegObect("HKEY_CLASSES_ROOT", sKey & "\Command", False, 1) Then
                                ListViewName = ListView1
                                AddItem(GetShotAXkey(sKey, 2), rez, sRootKey & "\" & sKey & "\Command", LanguageBD(2), 10)
                            End If
                        End If

                    End If
                End If
            End If
        End If
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey & "\DropTarget") Then
            rez = ""
            os = 1
            ' DropTarget is read from its named value "CLSID", not from its default value.
            tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey & "\DropTarget", "CLSID", ss)
            If ss = 0 Then
                ' GetRegValue returns this marker string for a value it could not read. The whole
                ' handler then ends, which also skips the fallback check.
                If tmpval = "vErrorV64/32_NoName" Then Exit Sub
                If Trim(tmpval) = "" Then
                    ListViewName = ListView1
                    AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey & "\DropTarget", LanguageBD(12), 10)
                Else
                    If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" & tmpval) Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 2), tmpval, sRootKey & "\" & sKey & "\DropTarget", LanguageBD(9), 10)
                    End If
                End If
            End If
        End If

        ' Runs only when neither Command nor DropTarget existed. The bare verb key is then
        ' reported with its default value unless InitOthersRegObect accepts it.
        If os = 0 Then
            If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
                If Not InitOthersRegObect("HKEY_CLASSES_ROOT", sKey, False, 0) Then
                    tmpval = GetRegValue(RegistryHive.ClassesRoot, sKey, "", ss)
                    If ss = 0 Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sKey, 2), tmpval, "HKEY_CLASSES_ROOT\" & sKey, LanguageBD(23), 10)
                    End If
                End If
            End If
        End If
    End Sub

End Class
