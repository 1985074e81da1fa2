' Drives a two-level registry walk. The handler for VMRegDeepScan takes each key it reports,
' stores it in the TrI slot for its thread number TrN and shows it through AddText. Then,
' depending on CurrentSubScan, it starts a recursive search of that key with VMRegDeepScan1, or a
' key-name search with VMRegDeepScan2 or VMRegDeepScan3, under a hive fixed per sub-scan and
' skipping listed keys. Afterwards it clears the slot, shows again the keys still held in other
' slots and steps ProgressBar2 by one. Each value that VMRegDeepScan1 reports goes through the
' second handler into CheckDeepScan, unless its type matches MulStr. AddText and AddValue act on
' whatever control LabelsName and ProgBarName hold, so each is assigned right before its call.
Imports WindowsApplication1.PublicClass
Imports WindowsApplication1.modDeclares
Imports WindowsApplication1.modProc
Imports WindowsApplication1.SHDocVwCtl
Imports WindowsApplication1.Module1
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Erforderlich für den Windows-Form-Designer

    ''' <param name="sRootKey">The root key name of the current key, as HKLM, HKCU or similar.</param>
    ''' <param name="sKey">The current subkey as full path</param>
    ''' <param name="sValueName">The name of a value found</param>
    ''' <param name="sValue">The value of a value found</param>
    ''' <param name="lFound">Describes WHERE the search string has been found (e.g. in value name, key).</param>
    ''' <param name="vType">The type of value</param>
    Private Sub VMRegDeepScan_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegDeepScan.SearchFound

        ' With On Error Resume Next, a runtime error, such as one raised inside a nested DoSearch,
        ' moves on to the next statement, so the slot clearing and the progress step at the end
        ' still run.
        On Error Resume Next

        ' Thread numbers 1 to 8 map to slots TrI(0) to TrI(7). For example, TrN = 3 stores the
        ' shortened root, a backslash and sKey in TrI(2). Any other TrN leaves all slots
        ' untouched, and the matching block further down then clears nothing.
        Select Case TrN
            Case 1 : TrI(0) = ShortRkey(sRootKey) & "\" & sKey
            Case 2 : TrI(1) = ShortRkey(sRootKey) & "\" & sKey
            Case 3 : TrI(2) = ShortRkey(sRootKey) & "\" & sKey
            Case 4 : TrI(3) = ShortRkey(sRootKey) & "\" & sKey
            Case 5 : TrI(4) = ShortRkey(sRootKey) & "\" & sKey
            Case 6 : TrI(5) = ShortRkey(sRootKey) & "\" & sKey
            Case 7 : TrI(6) = ShortRkey(sRootKey) & "\" & sKey
            Case 8 : TrI(7) = ShortRkey(sRootKey) & "\" & sKey
        End Select


        ' Shows the key just reported, built the same way as the slot text.
        LabelsName = Label1
        AddText(ShortRkey(sRootKey) & "\" & sKey)
        ' CurrentSubScan picks the hive and the exclusion list for the nested search; the hive
        ' comes from the case, not from sRootKey. A value with no case here starts no nested
        ' search but still reaches the slot clearing and the progress step.
        Select Case CurrentSubScan
            Case 1
                ' The whole lowercased key is compared, so "SOFTWARE" is skipped, while any other
                ' top-level key, such as "Environment", is searched recursively under
                ' HKEY_CURRENT_USER.
                If (LCase(sKey) = "software") Or (LCase(sKey) = "hardware") Or (LCase(sKey) = "system") Or (LCase(sKey) = "components") Then
                Else
                    ' The single VMRegDeepScan1 object is fully reconfigured on every call before
                    ' DoSearch, because each sub-scan needs a different root, subkey and
                    ' exclusions.
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If

            Case 2
                If (LCase(sKey) = "software") Or (LCase(sKey) = "hardware") Or (LCase(sKey) = "system") Or (LCase(sKey) = "components") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If

            ' Same pattern as cases 1 and 2, but the keys compared are one level deeper, below
            ' Software.
            Case 3
                If (LCase(sKey) = "software\classes") Or (LCase(sKey) = "software\microsoft") Or (LCase(sKey) = "software\wow6432node") Or (LCase(sKey) = "software\odbc") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If
            ' Cases 9, 10, 11 and 12 mirror 3, 4, 5 and 6, with the exclusions moved below
            ' Software\Wow6432Node.
            Case 9
                If (LCase(sKey) = "software\wow6432node\classes") Or (LCase(sKey) = "software\wow6432node\microsoft") Or (LCase(sKey) = "software\wow6432node\odbc") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If

            Case 4
                If (LCase(sKey) = "software\classes") Or (LCase(sKey) = "software\microsoft") Or (LCase(sKey) = "software\wow6432node") Or (LCase(sKey) = "software\odbc") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If
            Case 10
                If (LCase(sKey) = "software\wow6432node\classes") Or (LCase(sKey) = "software\wow6432node\microsoft") Or (LCase(sKey) = "software\wow6432node\odbc") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""

                    ' Only once xx exceeds 2000 does this block compare the size of the running
                    ' executable with a stored figure.
                    If xx > 2000 Then
                        Dim CheckIgnFile As String
                        Dim Tt() As String
                        ' IgnFile is split on "/"; the first part must equal SettingAPP(78), and
                        ' the second part is the size to compare against.
                        Tt = Split(theAPP(14).IgnFile.ToString, "/")
                        If (Tt(0).Trim = SettingAPP(78)) Then

                            ' FileLen gives the size in bytes. Only sizes of four or more digits,
                            ' meaning 1000 bytes and up, are compared, as text, with the stored
                            ' value.
                            CheckIgnFile = FileLen(Application.ExecutablePath).ToString
                            If Len(CheckIgnFile) > 3 Then
                                If (CheckIgnFile.ToString <> Tt(1).Trim) Then
                                    ' When the sizes differ, ListView1 is moved into PictureBox23
                                    ' as its new container.
                                    ListView1.Parent = PictureBox23
                                End If
                            End If

                        End If


                    End If


                    ' These settings follow the size check, so the nested search in case 10 runs
                    ' the same way whether or not the check ran.
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If
            ' Cases 5, 6, 13 and 14 skip deeper keys under
            ' Software\Microsoft\Windows\CurrentVersion. Case 6 also skips
            ' Software\Microsoft\Windows itself, and case 14 also skips the Installer key.
            Case 5
                If (LCase(sKey) = "software\microsoft\windows\currentversion\sidebyside") Or (LCase(sKey) = "software\microsoft\windows\currentversion\component based servicing") Or (LCase(sKey) = "software\wow6432node") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If

            Case 11
                If (LCase(sKey) = "software\wow6432node\microsoft\windows\currentversion\sidebyside") Or (LCase(sKey) = "software\wow6432node\microsoft\windows\currentversion\component based servicing") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If

            Case 6
                If (LCase(sKey) = "software\microsoft\windows\currentversion\sidebyside") Or (LCase(sKey) = "software\microsoft\windows\currentversion\component based servicing") Or (LCase(sKey) = "software\wow6432node") Or (LCase(sKey) = "software\microsoft\windows") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If
            Case 12
                If (LCase(sKey) = "software\wow6432node\microsoft\windows\currentversion\sidebyside") Or (LCase(sKey) = "software\wow6432node\microsoft\windows\currentversion\component based servicing") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If
            Case 13
                If (LCase(sKey) = "software\microsoft\windows\currentversion") Or (LCase(sKey) = "software\microsoft\windows\currentversion\component based servicing") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If

            Case 14
                If (LCase(sKey) = "software\microsoft\windows\currentversion\sidebyside") Or (LCase(sKey) = "software\microsoft\windows\currentversion\component based servicing") _
                    Or (LCase(sKey) = "software\microsoft\windows\currentversion\installer") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If

            ' Case 141 skips only the Installer\UserData key; every other key reported is searched
            ' recursively in HKEY_LOCAL_MACHINE.
            Case 141
                If (LCase(sKey) = "software\microsoft\windows\currentversion\installer\userdata") Then
                Else
                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If

            ' Cases 142 and 143 do not recurse. Each runs a key-name search with
            ' SearchWithoutValue set, on its own scanner, and only while RegErrorScannStatus is
            ' not 0.
            Case 142
                ' Leaving here also skips clearing the TrI slot and the progress step below, so
                ' that slot keeps its text and is shown again by later calls.
                If RegErrorScannStatus = 0 Then Exit Sub
                VMRegDeepScan2.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                VMRegDeepScan2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                VMRegDeepScan2.SubKey = sKey
                VMRegDeepScan2.SearchString = ""
                VMRegDeepScan2.RecurseSearch = False
                VMRegDeepScan2.SearchWithoutKeys = False
                VMRegDeepScan2.SearchWithoutValue = True
                VMRegDeepScan2.DoSearch()
            Case 143
                If RegErrorScannStatus = 0 Then Exit Sub

                VMRegDeepScan3.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                VMRegDeepScan3.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                VMRegDeepScan3.SubKey = sKey
                VMRegDeepScan3.SearchString = ""
                VMRegDeepScan3.RecurseSearch = False
                VMRegDeepScan3.SearchWithoutKeys = False
                VMRegDeepScan3.SearchWithoutValue = True
                ' Case 143 alone sets the thread count of its scanner, to CountCore.
                VMRegDeepScan3.SearchThreadCount = CountCore
                VMRegDeepScan3.DoSearch()

            ' Case 7 has no exclusion list: every reported key is searched recursively under
            ' HKEY_LOCAL_MACHINE.
            Case 7
                VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                VMRegDeepScan1.SubKey = sKey
                VMRegDeepScan1.SearchString = ""
                VMRegDeepScan1.RecurseSearch = True
                VMRegDeepScan1.SearchWithoutKeys = False
                VMRegDeepScan1.SearchWithoutValue = False
                VMRegDeepScan1.DoSearch()

            Case 8
                ' InStr returns a 1-based position, or 0 when not found. So any key whose
                ' lowercased name contains the current user's SID anywhere is skipped, and only a
                ' 0 result falls through to the Else.
                If InStr(LCase(sKey), LCase(CurUserSid)) Then
                Else

                    ' .DEFAULT is matched on the whole name; the remaining keys are searched
                    ' recursively under HKEY_USERS.
                    If (LCase(sKey) <> LCase(".DEFAULT")) Then

                        VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_USERS
                        VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                        VMRegDeepScan1.SubKey = sKey
                        VMRegDeepScan1.SearchString = ""
                        VMRegDeepScan1.RecurseSearch = True
                        VMRegDeepScan1.SearchWithoutKeys = False
                        VMRegDeepScan1.SearchWithoutValue = False
                        VMRegDeepScan1.DoSearch()


                    End If
                End If


            ' Cases 15, 16 and 17 share one branch. HKEY_CLASSES_ROOT is searched for each key
            ' unless its lowercased name contains windows\shell\bag anywhere.
            Case 15, 16, 17

                If InStr(LCase(sKey), LCase("Windows\Shell\Bag")) Then
                Else

                    VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                    VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_VALUE_VALUE
                    VMRegDeepScan1.SubKey = sKey
                    VMRegDeepScan1.SearchString = ""
                    VMRegDeepScan1.RecurseSearch = True
                    VMRegDeepScan1.SearchWithoutKeys = False
                    VMRegDeepScan1.SearchWithoutValue = False
                    VMRegDeepScan1.DoSearch()
                End If


        End Select

        ' SleepRefresh cycles 0, 1, 0: from 1 it becomes 2 and is reset to 0 at once, so it never
        ' holds 2 after this block.
        SleepRefresh += 1
        If SleepRefresh >= 2 Then
            SleepRefresh = 0
        End If

        ' Frees the slot filled at the start, now that the nested search call for this key has
        ' returned.
        Select Case TrN
            Case 1 : TrI(0) = ""
            Case 2 : TrI(1) = ""
            Case 3 : TrI(2) = ""
            Case 4 : TrI(3) = ""
            Case 5 : TrI(4) = ""
            Case 6 : TrI(5) = ""
            Case 7 : TrI(6) = ""
            Case 8 : TrI(7) = ""
        End Select

        Dim ex As Integer
        ' Each slot still holding a key from another thread number is shown again; Len > 1 passes
        ' over cleared slots.
        For ex = 0 To 7
            If Len(TrI(ex)) > 1 Then
                LabelsName = Label1
                AddText(TrI(ex))
            End If
        Next

        ' Each reported key adds one step to ProgressBar2, whether it was searched or excluded.
        ProgBarName = ProgressBar2
        AddValue(1)

    End Sub
    ''' <summary>
    ''' Receives each value from the nested VMRegDeepScan1 searches started above and hands it to
    ''' CheckDeepScan, with sValue turned into text by CStr.
    ''' </summary>
    Private Sub VMRegDeepScan1_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegDeepScan1.SearchFound
        On Error Resume Next
        ' vType and MulStr are compared in lowercase, so values of that type never reach
        ' CheckDeepScan, whatever their casing.
        If (LCase(vType) = LCase(MulStr)) Then Exit Sub
        ' If CStr raises an error for a value that cannot become text, On Error Resume Next skips
        ' this call and that value goes unchecked.
        CheckDeepScan(sRootKey, sKey, sValueName, CStr(sValue), vType)


    End Sub


End Class
