Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---Layout remembered while the settings pages are shown in the main window
    Private TabAutoLeft As Integer
    Private TabAutoTop As Integer
    Private TabAutoWight As Integer
    Private TabAutoHeight As Integer
    Private TabLeftJ As Integer
    Private LVsizeDef_W As Integer
    Private LVsizeDef_H As Integer
    Private StopTabW As Boolean
    Private StopRefresh As Boolean

    '---State of the list tabs
    Private StartUPSoftKeyFirst As Integer
    Private CurIconP As String = ""
    Private DeleteItemsErr As Boolean
    Private ExtF1 As Integer
    Private Allct As Integer
    Private TFcount2 As Integer
    Private PBstr As String = ""
    Private ScanDeleteItemThisList As Integer
    Private AllSizeF As Double
    Private CurentUninstallS As String = ""
    Private CurentUninstallNameS As String = ""
    Private rbdWork As Process

    ''' <summary>
    ''' Stops whatever part of a one-click run is still going: the registry searches (the same
    ''' stop as on exit), the disk file search and the history search. The scan loops see their
    ''' status at 0 and return; the Scan buttons show Start again.
    ''' </summary>
    Public Sub StopOneClickAutoScan()
        On Error Resume Next
        StopAllOnExit()
        DiskCleanScannStatus = 0
        StopFingFileAndFolder()
        HistoryScannStatus = 0
        NowAutoScanRun1 = False
        NowAutoScanRun2 = False
        ScanButton.Text = LanguageBD(147)
        Button39.Text = LanguageBD(147)
        Button40.Text = LanguageBD(147)
    End Sub

    ''' <summary>
    ''' The registry rescan Form6 runs after a clear that removed keys other entries may have
    ''' pointed to (NeedRescanReg). The categories are chosen as in StartFullOneClik and put
    ''' back afterwards.
    ''' </summary>
    Public Sub OneClickAutoRescanReg()
        On Error Resume Next
        Dim TempSet(11) As String
        Dim CountVC As Integer
        Form6.Timer1.Enabled = True
        For CountVC = 4 To 15
            TempSet(CountVC - 4) = SettingAPP(CountVC)
        Next
        If SettingAPP(85) = "0" Then
            For CountVC = 4 To 15
                If CountVC = 4 Or CountVC = 5 Or CountVC = 15 Then
                    SettingAPP(CountVC) = "0"
                Else
                    SettingAPP(CountVC) = "1"
                End If
            Next
        End If
        Form6.ProgressBar7.Visible = True
        Form6.ProgressBar2.Visible = False
        Form6.ProgressBar1.Visible = False
        StartRegScans()
        For CountVC = 4 To 15
            SettingAPP(CountVC) = TempSet(CountVC - 4)
        Next
        Form6.Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Checks every row of AutoScanErrInitCheck, the list DeleteErrors works from, with the same
    ''' rule as Select all on the registry tab: rows tagged "21" or with "11" in the tag stay
    ''' unchecked unless the 195 mode is on.
    ''' </summary>
    Public Sub SellAllVirtualListReg()
        On Error Resume Next
        For i As Integer = 0 To AutoScanErrInitCheck.Items.Count - 1
            If AutoScanPatchN = 0 Or jb7(2) <> "195" Then
                If Not (AutoScanErrInitCheck.Items.Item(i).Tag = "21") Then
                    If Not (AutoScanErrInitCheck.Items.Item(i).Tag.ToString.Contains("11")) Then
                        AutoScanErrInitCheck.Items.Item(i).Checked = True
                    End If
                End If
            Else
                AutoScanErrInitCheck.Items.Item(i).Checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows or hides ElementsName (a control or a toolbar item), on the UI thread.
    ''' </summary>
    Public Sub VisibleElement(ByVal bVisible As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(New VisibleElements(AddressOf VisibleElement), New Object() {bVisible})
        Else
            ElementsName.Visible = bVisible
        End If
    End Sub

    ''' <summary>
    ''' Sizes the buttons hosted on the toolbar to their (translated) captions, the scan buttons
    ''' wide enough for both the start and the stop text, and keeps the error count at the right
    ''' edge of Button15. bSettings: called around a scan (True) or after a language change
    ''' (False), which also respaces the toolbar.
    ''' </summary>
    Public Sub AdaptControls(ByVal bSettings As Boolean)
        On Error Resume Next
        Dim w As Integer
        For Each b As Button In New Button() {ScanButton, Button39, Button40, Button25}
            w = TextRenderer.MeasureText(b.Text, b.Font).Width
            If Not b Is Button25 Then w = Math.Max(w, TextRenderer.MeasureText(LanguageBD(185), b.Font).Width)
            If b.Image IsNot Nothing Then w += b.Image.Width
            b.Width = w + b.Padding.Horizontal + 30
        Next
        Label16.Left = Button15.Width - Label16.Width
        If Not bSettings Then SetPosIX()
    End Sub

    ''' <summary>
    ''' The deferred part of the start-up, run once after Form1_Load: the scan button look (sized
    ''' again now they carry their icon) and the image lists. From here on FstartS lets the Scan buttons (through Timer1) start.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        On Error Resume Next
        Timer4.Enabled = False
        SetButtons()
        AdaptControls(True)
        SetIcons(1)
        FstartS = True
        If Not GlobalVar.ScheduleMode Then Global.WindowsApplication1.Update.CheckUpdateAtStartUp()
    End Sub

    ''' <summary>Dots after the disk cleaner's status text (templbl3) while it works.</summary>
    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        If CurDot3 >= 4 Then CurDot3 = 0
        Label26.Text = templbl3 & New String("."c, CurDot3)
        CurDot3 = CurDot3 + 1
    End Sub

    ''' <summary>Dots after the history entry being searched (templbl4).</summary>
    Private Sub Timer6_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer6.Tick
        If CurDot4 >= 4 Then CurDot4 = 0
        Label27.Text = templbl4 & New String("."c, CurDot4)
        CurDot4 = CurDot4 + 1
    End Sub

    ''' <summary>
    ''' Start and stop button of the history scan: StartHistoryScans stops a running scan and
    ''' starts one otherwise. Nothing is scanned while a history delete runs.
    ''' </summary>
    Private Sub Button40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button40.Click
        Me.Button40.Focus()
        If NowIsDelHistory = 0 Then
            SetWinStyle(6, False)
            NowIsFindHistory = 1
            StartHistoryScans()
            NowIsFindHistory = 0
            Timer6.Enabled = False
            Label27.Visible = False
            ProgressBar5.Visible = False
            If Me.ListView7.Items.Count > 0 Then
                SetWinStyle(6, True)
            End If
        End If
        Me.ToolStrip1.Focus()
    End Sub

    ''' <summary>
    ''' The delete button of the list tabs: a backup of the checked (tab 5: selected) entries,
    ''' then their removal. On the disk cleaner tab it turns into Stop while the files go.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        On Error Resume Next
        Select Case TabControl1.SelectedIndex
            Case 0
                If AutoScanErrInitCheck.CheckedItems.Count = 0 Then Exit Sub
                If saveBackUpinOneF = 0 Then
                    saveBackUpinOneF = 7
                    vBackUPpath = AppPath(False) & "Backup\Registry Cleaner [ID " & Format(Now, "ddMMyyyy") & Format(Now, "Hmmss") & "].Backup"
                    PathForOneBackF = vBackUPpath
                Else
                    vBackUPpath = PathForOneBackF
                End If
                CreateBackupAutomatic()
                DeleteErrors()
            Case 1
                If NowIsDelFile = 1 Then
                    StopDelFile = 1
                    Exit Sub
                End If
                If NowIsFindFile = 1 Then Exit Sub
                NowIsDelFile = 1
                StopDelFile = 0
                ToolStripButton1.Image = My.Resources.stop_34
                ClearDiskJ()
                NowIsDelFile = 0
                StopDelFile = 0
                ToolStripButton1.Image = My.Resources.del
                UpdateDCInfo(0)
            Case 2
                If NowIsDelHistory = 1 Or ListView7.CheckedItems.Count = 0 Then Exit Sub
                NowIsDelHistory = 1
                vBackUPpath = AppPath(False) & "Backup"
                If SettingAPP(23) = "1" Then CreateBackupHistoryV()
                DeleteHistorySearch()
                ProgressBar5.Visible = False
                NowIsDelHistory = 0
                ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count
            Case 3
                If ManualSoftInitCheck.CheckedItems.Count = 0 Then Exit Sub
                vBackUPpath = AppPath(False) & "Backup"
                CreateBackupSoftwareM()
                DeleteSoftwareM()
                ProgressBar4.Visible = False
                ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count
                ToolStripLabel4.Visible = True
            Case 4
                If ListView4.CheckedItems.Count = 0 Then Exit Sub
                vBackUPpath = AppPath(False) & "Backup\StartUP Manager.Backup"
                CreateBackupStartUP(0)
                DeleteStartUPS(0)
                If NeedRecreateJ = 1 Then ReCreateStartUpBackUp() : NeedRecreateJ = 0
                ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
            Case 5
                If CurentUninstallS = "" Then Exit Sub
                If MsgBox(LanguageBD(153), vbYesNo Or vbQuestion, "JCleaner") = vbYes Then
                    vBackUPpath = AppPath(False) & "Backup\Uninstall Manager [ID " & Format(Now, "ddMMyyyy") & Format(Now, "Hmmss") & "].Backup"
                    CreateBackupUninstallM()
                    DeleteUninstallM()
                End If
        End Select
    End Sub

    ''' <summary>Shown to an unregistered copy: opens the registration window.</summary>
    Private Sub LinkLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel2.Click
        Form10.ShowDialog(Me)
        Form10.Dispose()
    End Sub

    ''' <summary>
    ''' The toolbar and status bar follow the tab shown. While StopTabW is set the program moves
    ''' between tabs itself and lays them out on its own.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If StopTabW = True Then Exit Sub
        If AppLoadComplete <> LoadAppsTask.LoadSmRules Then Exit Sub
        SetCTRL(TabControl1.SelectedIndex)
    End Sub

    ''' <summary>
    ''' One application listed under an extension's OpenWithList (see OpenWithList_FTYPE): it has
    ''' to be registered under Applications or be found on the system path.
    ''' </summary>
    Private Sub VMRegOpenWithList_FTYPEd_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegOpenWithList_FTYPEd.SearchFound
        On Error Resume Next
        Dim ppKey As String = Microsoft.VisualBasic.Right(sKey, Microsoft.VisualBasic.Len(sKey) - sKey.LastIndexOf("\") - 1)
        If Trim(ppKey) = "" Then Exit Sub
        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Applications\" & ppKey) Then Exit Sub
        If CheckInSysPath(ppKey) Then Exit Sub
        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sKey) Then
            ListViewName = ListView1
            AddItem(GetShotAXkey(sKey, 1), ppKey, sRootKey & "\" & sKey, LanguageBD(64), 11)
        End If
    End Sub

    ''' <summary>
    ''' One subkey of an extension key (see ShellNew_FTYPE). A ShellNew key, directly or under the
    ''' extension's ProgID subkey, must hold values, and a template or command it names by a full
    ''' path must exist.
    ''' </summary>
    Private Sub VMRegShellNew_FTYPEd_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegShellNew_FTYPEd.SearchFound
        On Error Resume Next
        Dim sNew As String = sKey
        Dim sDatat As String
        Dim MyCheck As Integer
        If LCase(Microsoft.VisualBasic.Right(sKey, 9)) <> "\shellnew" Then
            sNew = sKey & "\ShellNew"
            If Not CheckKeyExist(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, sNew) Then Exit Sub
        End If
        If InitOthersRegObect("HKEY_CLASSES_ROOT", sNew, False, 1) = False Then
            ListViewName = ListView1
            AddItem(GetShotAXkey(sNew, 1), "", sRootKey & "\" & sNew, LanguageBD(50), 11)
            Exit Sub
        End If
        For Each sName As String In New String() {"FileName", "Command"}
            MyCheck = 0
            sDatat = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, sNew, sName, MyCheck)
            If MyCheck = 0 And sDatat <> "vErrorV64/32_NoName" Then
                sDatat = DecodeEnvironmentPath(sDatat)
                If Mid(CorectStr(sDatat), 2, 2) = ":\" Then
                    If Not InitFileEX2(CorectStr(sDatat)) Then
                        ListViewName = ListView1
                        AddItem(GetShotAXkey(sNew, 1), sDatat, sRootKey & "\" & sNew, LanguageBD(2), 11)
                    End If
                End If
            End If
        Next
    End Sub
End Class
