' Handles the hit events of several registry searches, passing each found key or value to a
' matching check routine or reporting broken entries straight to ListView1. Most handlers share
' the SleepRefresh counter, so Label1 and ProgressBar2 are refreshed only on every second hit,
' whichever search raised it. Output goes through the shared LabelsName, ProgBarName and
' ListViewName targets, each assigned just before the AddText, AddValue or AddItem call that uses
' it. The uninstall and media searches run in two stages: a hit from the first search starts a
' second search under that key, and the second search's handler does the checking.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Vars GLOBAL SCAN "

#End Region
#Region " Vars for FUNCT "
#End Region

#Region "MAIN"
    ''' <summary>
    ''' Sends each hit to CheckAppPath. Starting with SleepRefresh at 0, the first hit only runs the
    ''' check and raises the counter to 1. The second hit also shows its key in Label1, raises the
    ''' counter to 2, resets it to 0 and advances ProgressBar2 by one.
    ''' </summary>
    Private Sub VMRegAppPath_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegAppPath.SearchFound
        ' Any runtime error skips only the failing statement, so a failure inside a check cannot
        ' stop the later hits of the search.
        On Error Resume Next
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(ShortRkey(sRootKey) & "\" & sKey)
        End If
        ' The check runs on every hit; only the display work is throttled.
        CheckAppPath(sRootKey, sKey)
        SleepRefresh += 1
        If SleepRefresh < 2 Then Exit Sub
        SleepRefresh = 0

        ' ProgBarName is set right before AddValue because the targets are shared and another
        ' handler may have changed them.
        ProgBarName = ProgressBar2
        AddValue(1)
    End Sub

    ''' <summary>
    ''' Shows the value data rather than the key path, then passes key, name and data to
    ''' CheckStartUP.
    ''' </summary>
    Private Sub VMRegStartUP_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegStartUP.SearchFound
        On Error Resume Next
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(sValue)
        End If

        CheckStartUP(sRootKey, sKey, sValueName, sValue)
        SleepRefresh += 1
        If SleepRefresh < 2 Then Exit Sub
        SleepRefresh = 0

        ProgBarName = ProgressBar2
        AddValue(1)
    End Sub

    ''' <summary>
    ''' Skips CheckSharedDll for any value whose type text matches MulStr, ignoring case. A skipped
    ''' value still counts toward the throttle.
    ''' </summary>
    Private Sub VMRegSharedDll_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegSharedDll.SearchFound
        On Error Resume Next
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(sValueName)
        End If

        If LCase(vType) = LCase(MulStr) Then
        Else
            CheckSharedDll(sRootKey, sKey, sValueName, sValue)
        End If
        SleepRefresh += 1
        If SleepRefresh < 2 Then Exit Sub
        SleepRefresh = 0

        ProgBarName = ProgressBar2
        AddValue(1)
    End Sub

    Private Sub VMRegUninstall_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegUninstall.SearchFound
        On Error Resume Next
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(ShortRkey(sRootKey) & "\" & sKey)
        End If

        ' Only sub-scan 1 (HKLM) and 2 (HKCU) start the second stage; any other CurrentSubScan
        ' value runs no check for this key. Both branches list every value directly under the
        ' found key, with no recursion and no search string.
        Select Case CurrentSubScan
            Case 1
                VMRegUninstall2.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                VMRegUninstall2.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
                VMRegUninstall2.SubKey = sKey
                VMRegUninstall2.SearchString = ""
                VMRegUninstall2.RecurseSearch = False
                VMRegUninstall2.SearchWithoutKeys = True
                VMRegUninstall2.SearchWithoutValue = False
                VMRegUninstall2.SearchThreadCount = 0    'Запустить
                VMRegUninstall2.DoSearch()

            Case 2
                VMRegUninstall2.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                VMRegUninstall2.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
                VMRegUninstall2.SubKey = sKey
                VMRegUninstall2.SearchString = ""
                VMRegUninstall2.RecurseSearch = False
                VMRegUninstall2.SearchWithoutKeys = True
                VMRegUninstall2.SearchWithoutValue = False
                VMRegUninstall2.SearchThreadCount = 0    'Запустить
                VMRegUninstall2.DoSearch()
        End Select
        ' The throttle counts only the keys found here; hits raised by VMRegUninstall2 never
        ' advance the progress bar.
        SleepRefresh += 1
        If SleepRefresh < 2 Then Exit Sub
        SleepRefresh = 0

        ProgBarName = ProgressBar2
        AddValue(1)

    End Sub

    ''' <summary>
    ''' Second stage of the uninstall scan: each value under one uninstall key goes to
    ''' CheckUninstall unless its type text matches MulStr.
    ''' </summary>
    Private Sub VMRegUninstall2_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegUninstall2.SearchFound
        On Error Resume Next
        If LCase(vType) = LCase(MulStr) Then
        Else
            CheckUninstall(sRootKey, sKey, sValueName, sValue)
        End If
    End Sub

    ''' <summary>
    ''' Appends the found key to INSTALERD at index Mass and then grows the array by one, so a spare
    ''' slot is always ready. INSTALERD must already hold at least Mass + 1 elements. Example: with
    ''' UBound 0 and Mass 0, the key goes to slot 0, Mass becomes 1 and UBound becomes 1.
    ''' </summary>
    Private Sub VMRegMSI_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegMSI.SearchFound
        On Error Resume Next
        INSTALERD(Mass) = sKey
        Mass = Mass + 1
        ReDim Preserve INSTALERD(UBound(INSTALERD) + 1)
    End Sub

    ''' <summary>
    ''' Uses the same throttled pattern as the app-path handler, with CheckHistory doing the work.
    ''' </summary>
    Private Sub VMRegHistory_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegHistory.SearchFound
        On Error Resume Next
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(ShortRkey(sRootKey) & "\" & sKey)
        End If
        CheckHistory(sRootKey, sKey)
        SleepRefresh += 1
        If SleepRefresh < 2 Then Exit Sub
        SleepRefresh = 0

        ProgBarName = ProgressBar2
        AddValue(1)
    End Sub

    ''' <summary>
    ''' Reads the value again from HKEY_CURRENT_USER instead of using sValue. An empty value is
    ''' reported with message 12. A value holding a path is reported with message 1 only when
    ''' nothing can be found at that path.
    ''' </summary>
    Private Sub VMRegHistoryWithList_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegHistoryWithList.SearchFound
        On Error Resume Next
        Dim tmpStr As String = "", tmpValue As String, Err As Integer = 0
        tmpStr = ""
        ' A non-zero Err means the read failed, and then nothing is reported.
        tmpValue = GetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, sKey, sValueName, Err)
        If Err = 0 Then
            If Trim(tmpValue) = "" Then
                ListViewName = ListView1
                AddItem(sValueName, tmpStr, "HKEY_CURRENT_USER\" & sKey, LanguageBD(12), 161)
            Else
                ' Environment variables are expanded before any file test, so a value such as
                ' %windir%\notepad.exe is checked at its real location.
                tmpStr = DecodeEnvironmentPath(tmpValue)
                ' The MRUList value is skipped whatever its case.
                If LCase(sValueName.ToLower) <> LCase("MRUList").ToLower Then
                    ' Checks for a drive letter: characters 2 and 3 must be ":\", as in C:\....
                    ' Paths without one are looked up through CheckInSysPath.
                    If Mid(CorectStr(tmpStr), 2, 2) = ":\" Then
                        ' An existing file ends the handler. If the file is missing,
                        ' CheckWithExtension gets a further chance before the entry is reported.
                        If InitFileEX2(CorectStr(tmpStr)) Then Exit Sub
                        If CheckWithExtension(tmpStr) Then
                        Else
                            ListViewName = ListView1
                            AddItem(sValueName, tmpStr, "HKEY_CURRENT_USER\" & sKey, LanguageBD(1), 161)
                        End If
                    Else
                        If CheckInSysPath(tmpStr) Then Exit Sub
                        ListViewName = ListView1
                        AddItem(sValueName, tmpStr, "HKEY_CURRENT_USER\" & sKey, LanguageBD(1), 161)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Treats the value name itself as a ProgID. It is reported with message 64 when no key of that
    ''' name exists under HKEY_CLASSES_ROOT.
    ''' </summary>
    Private Sub VMRegHistoryWithProgID_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegHistoryWithProgID.SearchFound
        On Error Resume Next
        Dim tmpStr As String = "", tmpValue As String, Err As Integer = 0
        tmpStr = ""
        tmpValue = sValueName
        ' Blank names are ignored, so an unnamed default value never reaches the lookup.
        If Trim(tmpValue) = "" Then Exit Sub
        If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, tmpValue) Then ' з реестрз PROGID не найдено
            ListViewName = ListView1
            AddItem(tmpValue, "", "HKEY_CURRENT_USER\" & sKey, LanguageBD(64), 161)
        End If
    End Sub

    ''' <summary>
    ''' Reads the key's ProgId first to decide whether its Hash value must be checked. Every value
    ''' that is checked is then read again and tested as a ProgID, just as in the ProgID handler.
    ''' </summary>
    Private Sub VMRegHistoryUserChoice_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegHistoryUserChoice.SearchFound
        On Error Resume Next
        Dim tmpStr As String = "", tmpValue As String, Err As Integer = 0
        tmpValue = GetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, sKey, "ProgId", Err)
        If Err = 0 Then


            ' A ProgId equal to the literal "vErrorV64/32_NoName" or left blank falls through, so
            ' Hash is checked too. Any other readable ProgId makes a value named Hash end the
            ' handler here. Example: ProgId htmlfile with value name Hash exits.
            If Trim(tmpValue) = "vErrorV64/32_NoName" Then
            ElseIf Trim(tmpValue) = "vErrorV64/32_NoName" Then
            ElseIf Trim(tmpValue) = "vErrorV64/32_NoName" Then
            ElseIf Trim(tmpValue) = "" Then
            ElseIf LCase(Trim(sValueName)) = LCase(Trim("Hash")) Then
                Exit Sub
            End If
        ElseIf Err >= 5 Then
            ' When the ProgId read returns an error code of 5 or more, Hash is still skipped.
            ' Codes 1 to 4 let it fall through.
            If LCase(Trim(sValueName)) = LCase(Trim("Hash")) Then
                Exit Sub
            End If
        End If
        ' Err and tmpValue are cleared so a code or text left by the ProgId read cannot be taken
        ' for the result of the second read.
        Err = 0
        tmpValue = ""
        tmpValue = GetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, sKey, sValueName, Err)
        If Err = 0 Then
            ' An empty value is reported with message 12. A filled one is looked up under
            ' HKEY_CLASSES_ROOT and reported with message 64 only when it is missing.
            If Trim(tmpValue) = "" Then
                ListViewName = ListView1
                AddItem(sValueName, tmpValue, "HKEY_CURRENT_USER\" & sKey, LanguageBD(12), 161)
            Else
                If Not InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, tmpValue) Then ' з реестрз PROGID не найдено
                    ListViewName = ListView1
                    AddItem(sValueName, tmpValue, "HKEY_CURRENT_USER\" & sKey, LanguageBD(64), 161)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks Run-history entries in the same way as the list handler, after stripping the trailing
    ''' marker.
    ''' </summary>
    Private Sub VMRegHistoryRunMRU_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegHistoryRunMRU.SearchFound
        On Error Resume Next
        Dim tmpStr As String = "", tmpValue As String, Err As Integer = 0
        ' The MRUList value is skipped before any registry read.
        If LCase(sValueName) = LCase("MRUList") Then Exit Sub
        tmpValue = GetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, sKey, sValueName, Err)
        If Err = 0 Then
            ' A trailing "\1" is cut from the trimmed text, so "notepad\1" becomes "notepad"
            ' before the path checks.
            If LCase(Microsoft.VisualBasic.Right(Trim(tmpValue), 2)) = LCase("\1") Then tmpValue = Microsoft.VisualBasic.Left(Trim(tmpValue), Len(Trim(tmpValue)) - 2)
            If Trim(tmpValue) = "" Then
                ListViewName = ListView1
                AddItem(sValueName, tmpStr, "HKEY_CURRENT_USER\" & sKey, LanguageBD(12), 161)
            Else
                ' Expansion happens after the marker is removed, so the suffix never takes part in
                ' the path.
                tmpStr = DecodeEnvironmentPath(tmpValue)
                If Mid(CorectStr(tmpStr), 2, 2) = ":\" Then
                    If InitFileEX2(CorectStr(tmpStr)) Then Exit Sub
                    If CheckWithExtension(tmpStr) Then
                    Else
                        ListViewName = ListView1
                        AddItem(sValueName, tmpStr, "HKEY_CURRENT_USER\" & sKey, LanguageBD(1), 161)
                    End If
                Else
                    If CheckInSysPath(tmpStr) Then Exit Sub
                    ListViewName = ListView1
                    AddItem(sValueName, tmpStr, "HKEY_CURRENT_USER\" & sKey, LanguageBD(1), 161)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same throttled pattern, with CheckStartMenu doing the check.
    ''' </summary>
    Private Sub VMRegStartMenu_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegStartMenu.SearchFound
        On Error Resume Next
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(ShortRkey(sRootKey) & "\" & sKey)
        End If
        CheckStartMenu(sRootKey, sKey)
        SleepRefresh += 1
        If SleepRefresh < 2 Then Exit Sub
        SleepRefresh = 0

        ProgBarName = ProgressBar2
        AddValue(1)
    End Sub

    ''' <summary>
    ''' Shows the value name and passes key and name to CheckFont, throttled like the others.
    ''' </summary>
    Private Sub VMRegFont_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegFont.SearchFound
        On Error Resume Next
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(sValueName)
        End If
        CheckFont(sRootKey, sKey, sValueName)

        SleepRefresh += 1
        If SleepRefresh < 2 Then Exit Sub
        SleepRefresh = 0

        ProgBarName = ProgressBar2
        AddValue(1)
    End Sub

    ''' <summary>
    ''' Same throttled pattern, with CheckHelp.
    ''' </summary>
    Private Sub VMRegHelp_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegHelp.SearchFound
        On Error Resume Next
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(sValueName)
        End If
        CheckHelp(sRootKey, sKey, sValueName)

        SleepRefresh += 1
        If SleepRefresh < 2 Then Exit Sub
        SleepRefresh = 0

        ProgBarName = ProgressBar2
        AddValue(1)
    End Sub

    ''' <summary>
    ''' Not throttled: every hit updates Label1, runs CheckMedia and advances ProgressBar2.
    ''' </summary>
    Private Sub VMRegMedia_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegMedia.SearchFound
        On Error Resume Next
        LabelsName = Label1
        AddText(ShortRkey(sRootKey) & "\" & sKey)
        CheckMedia(sRootKey, sKey)
        ProgBarName = ProgressBar2
        AddValue(1)
    End Sub
    ''' <summary>
    ''' First media stage: each found key starts a recursive key-name search beneath it in
    ''' HKEY_CURRENT_USER. SearchThreadCount is not set here, so VMRegMedia2 keeps whatever value it
    ''' had before.
    ''' </summary>
    Private Sub VMRegMedia1_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegMedia1.SearchFound
        On Error Resume Next
        VMRegMedia2.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegMedia2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegMedia2.SubKey = sKey
        VMRegMedia2.SearchString = ""
        VMRegMedia2.RecurseSearch = True
        VMRegMedia2.SearchWithoutKeys = False
        VMRegMedia2.SearchWithoutValue = True    'Запустить
        VMRegMedia2.DoSearch()
    End Sub
    ''' <summary>
    ''' Second media stage: checks the default value of each found key as a sound file. An empty
    ''' value is reported with message 12 and a missing file with message 1, both with icon 20.
    ''' </summary>
    Private Sub VMRegMedia2_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegMedia2.SearchFound
        On Error Resume Next
        Dim tmpStr As String = "", tmpValue As String, Err As Integer = 0
        Dim tmpFam As String, tmpMedName As String, iBackSlash As Integer
        ' A name of "*" is shown using text 115 instead of the raw name.
        If sValueName = "*" Then tmpMedName = LanguageBD(115) Else tmpMedName = sValueName
        iBackSlash = sKey.LastIndexOf("\")
        ' Takes the last segment of the key path. Example: AppEvents\...\SystemStart\.Current
        ' gives .Current. With no backslash, LastIndexOf returns -1 and the whole key is used.
        tmpFam = Microsoft.VisualBasic.Right(sKey, Len(sKey) - iBackSlash - 1)
        ' Keys that no longer exist are skipped without a report.
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, sKey) Then
            tmpStr = ""
            ' An empty value name reads the key's default value.
            tmpValue = GetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, sKey, "", Err)
            If Err = 0 Then
                If Trim(tmpValue) = "" Then
                    ListViewName = ListView1
                    AddItem(tmpMedName, tmpStr, "HKEY_CURRENT_USER\" & sKey, LanguageBD(12), 20)
                Else
                    tmpStr = DecodeEnvironmentPath(tmpValue)
                    If Mid(CorectStr(tmpStr), 2, 2) = ":\" Then
                        ' An existing file ends the handler. When a drive-letter path is reported,
                        ' the unexpanded registry text is shown, not the expanded path.
                        If InitFileEX2(CorectStr(tmpStr)) Then Exit Sub
                        If CheckWithExtension(tmpStr) Then
                        Else
                            ListViewName = ListView1
                            AddItem(tmpMedName, tmpValue, "HKEY_CURRENT_USER\" & sKey, LanguageBD(1), 20)
                        End If
                    Else
                        ' A bare file name is reported only if it is found in none of three
                        ' places: the system path, MediaPath itself, or the MediaPath subfolder
                        ' named after the key's last segment. Example: chimes.wav under key
                        ' .Current is tried as MediaPath\chimes.wav and then as
                        ' MediaPath\.Current\chimes.wav. And does not short-circuit, so all three
                        ' tests always run.
                        If (Not CheckInSysPath(tmpStr)) And (Not InitFileEX2(MediaPath & "\" & tmpStr)) And (Not InitFileEX2(MediaPath & "\" & tmpFam & "\" & tmpStr)) Then
                            ListViewName = ListView1
                            AddItem(tmpMedName, tmpValue, "HKEY_CURRENT_USER\" & sKey, LanguageBD(1), 20)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

End Class
