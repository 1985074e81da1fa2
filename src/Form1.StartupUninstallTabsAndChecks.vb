' Builds three views of the machine: a startup list, an uninstall list, and registry-value checks
' for paths that no longer resolve. The startup list is filled from Run and RunOnce keys, the two
' startup folders, disabled entries read back from a backup file, and scheduled tasks. The
' uninstall scan configures VReg searches over Installer UserData and Uninstall keys, with a
' thread count taken from settings. The two check functions decode environment variables in paths
' and, when every existence test fails, add the value to ListView1. ListNotChangeIfLoad is 0 while
' the startup list loads, and UnW is True while the uninstall searches run.
Imports System.Drawing.Drawing2D
Partial Public Class Form1
    Inherits Form

#Region "GET StartUP’s"
    ' Get StartUP
    Sub StartUPRunKeys()
        ' Any failing statement is skipped and execution resumes at the next one, so a missing
        ' backup file or a bad icon does not stop the list from loading.
        On Error Resume Next
        SetWinStyle(3, True)
        ' Drawing and layout stay suspended during the bulk fill; the matching EndUpdate and
        ' ResumeLayout calls come at the very end, so every path through the method must reach
        ' them.
        ListView4.SuspendLayout()
        ListView4.BeginUpdate()
        ListView4.Items.Clear()
        ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
        ' Marks the list as loading; it is set back to 1 only after all sources are added, so
        ' other code can tell a load apart from a user change.
        ListNotChangeIfLoad = 0
        ProgressBar8.Value = 0
        TFcount2 = 0
        Dim CountTask As Integer = 0
        ' Tasks are counted only when item 13 is checked; items 14 and 15 become the two flags
        ' passed to GetTaskFcount, and with all three checked the list is hidden at once.
        If ToolStripMenuItem13.Checked Then
            If ToolStripMenuItem14.Checked Then
                If ToolStripMenuItem15.Checked Then
                    CountTask = GetTaskFcount("\", True, True)
                    ListView4.Visible = False
                Else
                    CountTask = GetTaskFcount("\", True, False)
                End If
            Else
                CountTask = GetTaskFcount("\", False, False)
            End If
        End If
        ProgressBar8.Maximum = CountTask
        ProgressBar8.Value = 0
        ' A long task scan swaps the list for the progress bar, e.g. 11 tasks hides the list while
        ' 10 keeps it visible; both are restored after GetTaskInLV.
        If CountTask > 10 Then
            ListView4.Visible = False
            ProgressBar8.Visible = True
        End If
        VMRegStartUPRunKey = Nothing
        VMRegStartUPRunKey = New VReg
        ' One VReg object is reused, so every block resets all search settings before DoSearch.
        ' Four locations are always searched: HKLM Run and RunOnce, and HKCU Run and RunOnce. On
        ' 64-bit Windows the two HKLM Wow6432Node keys are added, giving six.
        With VMRegStartUPRunKey
            .RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            .SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            .SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
            .SearchString = ""
            .RecurseSearch = False
            .SearchWithoutKeys = True
            .SearchWithoutValue = False
            .SearchThreadCount = 0
            .DoSearch()
            If isWin64() Then
                .RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                .SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
                .SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run"
                .SearchString = ""
                .RecurseSearch = False
                .SearchWithoutKeys = True
                .SearchWithoutValue = False
                .SearchThreadCount = 0
                .DoSearch()
            End If

            .RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            .SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            .SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
            .SearchString = ""
            .RecurseSearch = False
            .SearchWithoutKeys = True
            .SearchWithoutValue = False
            .SearchThreadCount = 0
            .DoSearch()
            If isWin64() Then
                .RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                .SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
                .SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce"
                .SearchString = ""
                .RecurseSearch = False
                .SearchWithoutKeys = True
                .SearchWithoutValue = False
                .SearchThreadCount = 0
                .DoSearch()
            End If

            .RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            .SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            .SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
            .SearchString = ""
            .RecurseSearch = False
            .SearchWithoutKeys = True
            .SearchWithoutValue = False
            .SearchThreadCount = 0
            .DoSearch()

            .RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            .SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            .SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
            .SearchString = ""
            .RecurseSearch = False
            .SearchWithoutKeys = True
            .SearchWithoutValue = False
            .SearchThreadCount = 0
            .DoSearch()
        End With
        ' The label passed here becomes the location text of each shortcut, and backup entries
        ' below are mapped to the same two labels so the duplicate test can match them.
        GetStartUpLNK(GetSpecialFolderPath(Folder.CSIDL_COMMON_STARTUP), "StartUP Folder\All User")
        GetStartUpLNK(Environment.GetFolderPath(Environment.SpecialFolder.Startup), "StartUP Folder\Current User")
        ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count

        Dim fl2 As System.IO.StreamReader
        Dim i, kk, k As Integer
        Dim CArrReimport(), d(), dd() As String
        Dim incb As Integer = 0
        Dim backupIcon As Icon = Nothing
        ' Each backup line must split on "‡¦‡" into exactly five fields: d(0) holds a "|"
        ' separated location record, d(1) the name, d(2) the command path, and d(4) a flag. Lines
        ' with any other field count are ignored.
        fl2 = New System.IO.StreamReader(AppPath(False) & "Backup\StartUP Manager.Backup")
        CArrReimport = fl2.ReadToEnd.Split(vbNewLine)
        ' The last piece of the split is never read, e.g. text that ends in a line break yields an
        ' empty final piece that this bound leaves out.
        For i = 0 To UBound(CArrReimport) - 1
            If Not Trim(CArrReimport(i)) = "" Then
                d = Split(CArrReimport(i), "‡¦‡")
                If UBound(d) = 4 Then
                    dd = Split(d(0), "|")
                    ' Pads the location record to five slots, so dd(1) to dd(3) exist for the tag
                    ' below even when the saved record was shorter.
                    ReDim Preserve dd(4)
                    ' A location holding a drive path is a shortcut file; if its parent folder is
                    ' one of the two startup folders, it is relabelled to the same text
                    ' GetStartUpLNK uses.
                    If InStr(dd(0), ":\") Then
                        ' Any line feed left over from the line split is removed before the parent
                        ' folder is taken; the comparison ignores case.
                        Select Case LCase(My.Computer.FileSystem.GetParentPath(Replace(dd(0), vbLf, "")))
                            Case LCase(GetSpecialFolderPath(Folder.CSIDL_COMMON_STARTUP))
                                dd(0) = "StartUP Folder\All User"
                            Case LCase(GetSpecialFolderPath(Folder.CSIDL_STARTUP))
                                dd(0) = "StartUP Folder\Current User"
                        End Select
                    End If

                    ' Only entries flagged "1" are restored to the list.
                    If d(4) = "1" Then

                        ' An image is added for each flagged entry before the duplicate test: the
                        ' file's associated icon when the path exists, otherwise the first
                        ' ImageList2 image. The new item then takes the last image index.
                        If InitFileEX(CorectStr(d(2))) Then
                            backupIcon = Nothing
                            backupIcon = Icon.ExtractAssociatedIcon(CorectStr(d(2)))
                            If backupIcon IsNot Nothing Then
                                ImageList5ForSrartUp.Images.Add(backupIcon.ToBitmap)
                                backupIcon.Dispose()
                            Else
                                ImageList5ForSrartUp.Images.Add(ImageList2.Images(0))
                            End If
                        Else
                            ImageList5ForSrartUp.Images.Add(ImageList2.Images(0))
                        End If
                        incb = 0
                        ' An entry counts as already shown only when name, command path (column 3)
                        ' and location (column 4) all match, ignoring case and surrounding spaces.
                        For kk = 0 To ListView4.Items.Count - 1
                            If ListView4.Items(kk).Text.ToLower().Trim = d(1).ToLower().Trim Then
                                If ListView4.Items(kk).SubItems(3).Text.ToLower().Trim = d(2).ToLower().Trim Then
                                    If ListView4.Items(kk).SubItems(4).Text.ToLower().Trim = dd(0).ToLower().Trim Then
                                        incb = 1
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        If incb = 0 Then
                            ListView4.Items.Add(d(1), ImageList5ForSrartUp.Images.Count - 1)
                            ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(1).Text = LanguageBD(236)
                            ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(2).Text = LanguageBD(151)
                            ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(3).Text = d(2)
                            ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(4).Text = dd(0)
                            ListView4.Items(ListView4.Items.Count - 1).SubItems(1).Tag = "7"
                            ListView4.Items(ListView4.Items.Count - 1).SubItems(2).Tag = "0.1"
                            ' Joins name, path, location and the three extra location fields back
                            ' with "‡¦‡", ending in "1", so the full backup record stays with the
                            ' item.
                            ListView4.Items(ListView4.Items.Count - 1).SubItems(3).Tag = d(1) & "‡¦‡" & d(2) & "‡¦‡" & dd(0) & "‡¦‡" & dd(1) & "‡¦‡" & dd(2) & "‡¦‡" & dd(3) & "‡¦‡" & "1"
                            ' Indented, gray rows set these backup entries apart from live startup
                            ' entries.
                            ListView4.Items(ListView4.Items.Count - 1).IndentCount = 1
                            ListView4.Items(ListView4.Items.Count - 1).ForeColor = Color.DimGray
                        End If
                        ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
                    End If
                End If
            End If
        Next
        fl2.Close()
        ' Scheduled tasks are appended last, after the registry, folder and backup entries.
        GetTaskInLV()
        ProgressBar8.Visible = False
        SetWinStyle(3, True)
        ListView4.EndUpdate()
        ListView4.ResumeLayout()
        ListView4.Visible = True
        ListNotChangeIfLoad = 1
    End Sub
    ''' <summary>
    ''' Appends scheduled tasks to the startup list in two batches: the root task folder, then, if
    ''' item 15 is checked, a sorted batch from the Microsoft folder.
    ''' </summary>
    Sub GetTaskInLV()
        ' Val reads the leading number of the version text, e.g. "6.1" gives 6 and "5.1" gives 5,
        ' and below 6 the method returns at once.
        If CInt(Val(GetOSv())) < 6 Then Exit Sub
        If ToolStripMenuItem13.Checked Then
            Allct = 0
            IccvJ = 0
            ' GetTaskJ fills TempArrJ and counts items in IccvJ; the array is then trimmed to that
            ' count. With IccvJ = 0 the bound becomes -1, an empty array, and AddRange adds
            ' nothing.
            ReDim Preserve TempArrJ(0)
            GetTaskJ("\", ToolStripMenuItem14.Checked, False)
            ReDim Preserve TempArrJ(IccvJ - 1)
            ListView4.Items.AddRange(TempArrJ)
            If ToolStripMenuItem15.Checked Then
                IccvJ = 0
                ReDim Preserve TempArrJ(0)
                ' The Microsoft folder batch is sorted on column 3 before it is added, so those
                ' tasks follow the root-folder tasks as one ordered block.
                GetTaskJ("\Microsoft", True, True)
                ReDim Preserve TempArrJ(IccvJ - 1)
                LVItemSort(TempArrJ, 3, True, 1)
                ReDim Preserve TempArrJ(IccvJ - 1)
                ListView4.Items.AddRange(TempArrJ)
            End If
        End If
    End Sub
#End Region
#Region "GET UnInstallMana"
    ''' <summary>
    ''' Clears the uninstall list and its backing collection, then starts registry searches over
    ''' Installer UserData and Uninstall keys in both hives; UnW is True until the last search call
    ''' returns.
    ''' </summary>
    Sub UninstallManagers()
        On Error Resume Next
        CountUM = 0
        UnW = True
        ListView5.Items.Clear()
        ImageList5IconFile.Images.Clear()
        VirtualLVUninstallM = Nothing
        VirtualLVUninstallM = New Collection
        VirtualLVUninstallM.Clear()
        ToolStripLabel6.Text = LanguageBD(391) & " " & ListView5.Items.Count & " / " & VirtualLVUninstallM.Count
        ' Runs once per form: GetFirstIconUnin flips to 1, so the app icon and the MsiExec icon
        ' (or the app icon again as fallback) are added only on the first scan.
        If GetFirstIconUnin = 0 Then
            GetFirstIconUnin = 1
            ListViewNameUM1 = ListView5
            AddItemUM1(My.Resources.app20, 0)
            ' Builds the MsiExec path from the parent of the system folder, e.g.
            ' C:\Windows\System32 gives C:\Windows\System32\MsiExec.exe.
            If InitFileEX(My.Computer.FileSystem.GetParentPath(Environment.SystemDirectory) & "\System32\MsiExec.exe") Then
                AddItemUM1(Icon.ExtractAssociatedIcon(My.Computer.FileSystem.GetParentPath(Environment.SystemDirectory) & "\System32\MsiExec.exe").ToBitmap, 0)
            Else
                AddItemUM1(My.Resources.app20, 0)
            End If
        End If

        TextBox2.Text = ""

        PBc = 0
        ProgressBar3.Value = 0
        ' The progress maximum is the sum of subkey counts under four Uninstall keys: both hives,
        ' native and Wow6432Node. The Wow6432Node keys are counted even on 32-bit Windows.
        ProgressBar3.Maximum = GetRegCount(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys) + GetRegCount(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys) + GetRegCount(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys) + GetRegCount(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys)

        Mass2 = 0
        ReDim INSTALERD2(1)

        ' Any search still running on the previous object is stopped before it is replaced.
        If VMRegMSI2 IsNot Nothing Then
            VMRegMSI2.StopSearch()
            VMRegMSI2 = Nothing
        End If

        ' Each UserData location gets a new VReg object, searched by key name, without recursion
        ' and with thread count 0. The 64-bit locations are added only when isWin64 is true.
        VMRegMSI2 = Nothing
        VMRegMSI2 = New VReg
        With VMRegMSI2
            .RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            .SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData"
            .SearchString = ""
            .RecurseSearch = False
            .SearchWithoutKeys = False
            .SearchWithoutValue = True
            .SearchThreadCount = 0
            .DoSearch()
        End With
        If isWin64() Then
            VMRegMSI2 = Nothing
            VMRegMSI2 = New VReg
            With VMRegMSI2
                .RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                .SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Installer\UserData"
                .SearchString = ""
                .RecurseSearch = False
                .SearchWithoutKeys = False
                .SearchWithoutValue = True
                .SearchThreadCount = 0
                .DoSearch()
            End With
        End If

        VMRegMSI2 = Nothing
        VMRegMSI2 = New VReg
        With VMRegMSI2
            .RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            .SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData"
            .SearchString = ""
            .RecurseSearch = False
            .SearchWithoutKeys = False
            .SearchWithoutValue = True
            .SearchThreadCount = 0
            .DoSearch()
        End With
        If isWin64() Then
            VMRegMSI2 = Nothing
            VMRegMSI2 = New VReg
            With VMRegMSI2
                .RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                .SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Installer\UserData"
                .SearchString = ""
                .RecurseSearch = False
                .SearchWithoutKeys = False
                .SearchWithoutValue = True
                .SearchThreadCount = 0
                .DoSearch()
            End With
        End If
        Dim IntThreadCount As Integer
        ' During an auto scan, the thread count is the setting minus CountCore, and only when the
        ' setting is larger: setting 6 with 4 cores gives 2, setting 5 gives 1 which becomes 0,
        ' and setting 4 leaves 0. Otherwise the setting is used as is.
        If NowAutoScanRun Then
            If Val(SettingAPP(21)) > CountCore Then
                IntThreadCount = Val(SettingAPP(21)) - CountCore
                If IntThreadCount = 1 Then IntThreadCount = 0
            End If
        Else
            IntThreadCount = Val(SettingAPP(21))
        End If
        ' Clamps the count to 0 to 8, e.g. a setting of 12 outside an auto scan becomes 8.
        If IntThreadCount > 8 Then IntThreadCount = 8
        If IntThreadCount < 0 Then IntThreadCount = 0
        VMRegUnistallManagers = Nothing
        VMRegUnistallManagers = New VReg
        ' A single object runs the Uninstall searches, two locations always and four on 64-bit
        ' Windows, each with the clamped thread count.
        With VMRegUnistallManagers
            .RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            .SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
            .SearchString = ""
            .RecurseSearch = False
            .SearchWithoutKeys = False
            .SearchWithoutValue = True
            .SearchThreadCount = IntThreadCount
            .DoSearch()
            If isWin64() Then
                .RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                .SubKey = "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                .SearchString = ""
                .RecurseSearch = False
                .SearchWithoutKeys = False
                .SearchWithoutValue = True
                .SearchThreadCount = IntThreadCount
                .DoSearch()
            End If

            .RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            .SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
            .SearchString = ""
            .RecurseSearch = False
            .SearchWithoutKeys = False
            .SearchWithoutValue = True
            .SearchThreadCount = IntThreadCount
            .DoSearch()
            If isWin64() Then
                .RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                .SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                .SubKey = "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                .SearchString = ""
                .RecurseSearch = False
                .SearchWithoutKeys = False
                .SearchWithoutValue = True
                .SearchThreadCount = IntThreadCount
                .DoSearch()
            End If
        End With
        UnW = False
    End Sub
#End Region
#Region "Check SharedDll"
    ''' <summary>
    ''' Treats the value name as a file path. An empty name is reported with LanguageBD(12). A name
    ''' that resolves to no file is reported with LanguageBD(1), both with code 14.
    ''' </summary>
    Function CheckSharedDll(ByVal RootKey As String, ByVal SKey As String, ByVal SVALUEname As String, ByVal SVALUE As String)
        On Error Resume Next
        Dim Rezi As String = ""
        Dim ResNeed As String
        Dim CountResNeed As Integer = 0
        Rezi = ""
        ResNeed = SVALUEname
        If Trim(ResNeed) = "" Then
            ListViewName = ListView1
            AddItem(SVALUEname, SVALUE, RootKey & "\" & SKey, LanguageBD(12), 14)
        Else
            ' Environment variables are expanded first. A drive path such as "C:\x.dll" is
            ' detected by ":\" at the second and third characters. It is reported only when both
            ' the direct file test and the extension test fail.
            Rezi = DecodeEnvironmentPath(ResNeed)
            If Mid(CorectStr(Rezi), 2, 2) = ":\" Then
                If Not InitFileEX2(CorectStr(Rezi)) Then
                    If Not CheckWithExtension(Rezi) Then
                        ListViewName = ListView1
                        AddItem(SVALUEname, SVALUE, RootKey & "\" & SKey, LanguageBD(1), 14)
                    End If
                End If
            Else
                ' A name with no drive part, such as a bare file name, is looked up through
                ' CheckInSysPath.
                If Not CheckInSysPath(Rezi) Then
                    ListViewName = ListView1
                    AddItem(SVALUEname, SVALUE, RootKey & "\" & SKey, LanguageBD(1), 14)
                End If
            End If
        End If
    End Function
#End Region
#Region "Check DeepScan"
    ''' <summary>
    ''' Checks the value data first and then the value name. Each is examined only when it expands
    ''' to a drive path and the key is outside the UserAssist, Uninstall and SharedDlls branches. A
    ''' path is reported with code 21 only after three tests all fail.
    ''' </summary>
    Function CheckDeepScan(ByVal RootKey As String, ByVal SKey As String, ByVal SVALUEname As String, ByVal SVALUE As String, ByVal Stype As String) As Integer
        On Error Resume Next
        Dim Rezi As String = ""
        Dim ReziFilename As String = ""

        Dim ResNeed As String
        Dim ResNeedFilename As String
        Dim CountResNeed As Integer = 0
        Rezi = ""
        ReziFilename = ""
        ResNeed = SVALUE
        ResNeedFilename = SVALUEname
        Rezi = DecodeEnvironmentPath(ResNeed)
        ReziFilename = DecodeEnvironmentPath(ResNeedFilename)
        If Mid(CorectStr(Rezi), 2, 2) = ":\" Then
            ' InStr gives a match position, so any non-zero position among the three key fragments
            ' makes the empty branch run and skips the check.
            If InStr(LCase(SKey), "\microsoft\windows\currentversion\explorer\userassist") Or InStr(LCase(SKey), "\microsoft\windows\currentversion\uninstall") Or InStr(LCase(SKey), "\microsoft\windows\currentversion\shareddlls") Then
            Else
                ' For the listed sub-scans, an expandable-string value whose data has ";" after
                ' the first character is taken as a path list and left unchecked, e.g. "C:\a;C:\b"
                ' exits here. A leading ";" does not count.
                Select Case CurrentSubScan
                    Case 5 To 7, 13 To 14, 141 To 142
                        If LCase(Stype) = LCase(ExpandStr) Then
                            If Not SVALUE.IndexOf(";") > 0 Then

                            Else
                                Exit Function
                            End If
                        End If

                End Select

                If Not InitFileEX2(CorectStr(Rezi)) Then
                    If Not CheckWithExtension(Rezi) Then
                        If Not CheckPLUS(Rezi) Then
                            ListViewName = ListView1
                            ' Exits after reporting the data path, so one value is never listed
                            ' twice when its name is also a missing path.
                            AddItem(SVALUEname, SVALUE, RootKey & "\" & SKey, LanguageBD(1), 21)
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If
        ' The name check repeats the data check without the sub-scan filter, so a name is tested
        ' whatever the value type or sub-scan.
        If Mid(CorectStr(ReziFilename), 2, 2) = ":\" Then
            If InStr(LCase(SKey), "\microsoft\windows\currentversion\explorer\userassist") Or InStr(LCase(SKey), "\microsoft\windows\currentversion\uninstall") Or InStr(LCase(SKey), "\microsoft\windows\currentversion\shareddlls") Then
            Else
                If Not InitFileEX2(CorectStr(ReziFilename)) Then
                    If Not CheckWithExtension(ReziFilename) Then
                        If Not CheckPLUS(ReziFilename) Then
                            ListViewName = ListView1
                            AddItem(SVALUEname, SVALUE, RootKey & "\" & SKey, LanguageBD(1), 21)
                        End If
                    End If
                End If
            End If
        End If
    End Function
#End Region

End Class
