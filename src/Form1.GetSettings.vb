Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads SettingAPP and the program-wide options from Data\Config.set, with the defaults of a
    ''' new installation for every key the file lacks (the program runs with no file at all), then
    ''' applies the language, header, progress-bar colour, toolbar spacing and window size. Index →
    ''' section/key as Form14*, Form7 and Form19 write them:
    '''   0 Language\Name; 2 CheckUPD\Ver; 3 CheckUPD\NewFile; 4–15 ScanRegSetting\ActiveX/Com, FileType,
    '''   AppPath, StartUP, SharedDll, Uninstall, HistoryList, StartMenu, Font, Help, Sound, DeepScan;
    '''   18 ScanRegSetting\IgnoredRemovableDrives; 19, 23–27 Backup\CreateBackup; 20 ScanRegSetting\Thread;
    '''   21 the processor count; 28–34 OneClick\JRC, JDC, JHC, AutoDel, AutoReScan, SecToADel, MaxReScan;
    '''   46 UI\SaveWinS; 47 UI\ShowTitle; 50 UI\ImageH; 55 ScanRegSetting\IgnoredLogPathDS;
    '''   56–64 Schedule\JRC, JDC, JHC, AutoDel, AutoReScan, SecToADel, MaxReScan, ScanMode, ShowWindow;
    '''   65 ScanRegSetting\IgnoredWFullPath; 66 UI\DisableAStretchCol; 67 OneClick\StartPerform;
    '''   68–70 and 75–77 UI\HH, HS, HL; 74 UI\IX; 82 UI\PB; 83 UI\PBc; 85 OneClick\SearchType;
    '''   ScanHistoryCheck(i) History\i; UI\WinSW/WinSH the saved window size (-1 = maximized).
    ''' </summary>
    Public Sub GetSettings()
        On Error Resume Next
        Dim sConf As String = AppPath(False) & ConfPatch
        Dim i As Integer
        For i = 0 To UBound(SettingAPP)
            SettingAPP(i) = ""
        Next
        SettingAPP(0) = sGetINI(sConf, "Language", "Name", "English [Default]")
        SettingAPP(2) = sGetINI(sConf, "CheckUPD", "Ver", "1")
        SettingAPP(3) = sGetINI(sConf, "CheckUPD", "NewFile", "0")
        Dim RegKeys() As String = {"ActiveX/Com", "FileType", "AppPath", "StartUP", "SharedDll", "Uninstall", "HistoryList", "StartMenu", "Font", "Help", "Sound", "DeepScan"}
        For i = 0 To 11
            SettingAPP(4 + i) = sGetINI(sConf, "ScanRegSetting", RegKeys(i), "1")
        Next
        SettingAPP(18) = sGetINI(sConf, "ScanRegSetting", "IgnoredRemovableDrives", "1")
        SettingAPP(19) = sGetINI(sConf, "Backup", "CreateBackup", "1")
        For i = 23 To 27
            SettingAPP(i) = SettingAPP(19)
        Next
        SettingAPP(20) = sGetINI(sConf, "ScanRegSetting", "Thread", "0")
        SettingAPP(21) = Environment.ProcessorCount.ToString
        Dim OneKeys() As String = {"JRC", "JDC", "JHC", "AutoDel", "AutoReScan", "SecToADel", "MaxReScan"}
        Dim OneDef() As String = {"1", "1", "1", "0", "0", "30", "1"}
        For i = 0 To 6
            SettingAPP(28 + i) = sGetINI(sConf, "OneClick", OneKeys(i), OneDef(i))
            SettingAPP(56 + i) = sGetINI(sConf, "Schedule", OneKeys(i), OneDef(i))
        Next
        SettingAPP(63) = sGetINI(sConf, "Schedule", "ScanMode", "0")
        SettingAPP(64) = sGetINI(sConf, "Schedule", "ShowWindow", "0")
        SettingAPP(67) = sGetINI(sConf, "OneClick", "StartPerform", "0")
        SettingAPP(85) = sGetINI(sConf, "OneClick", "SearchType", "0")
        SettingAPP(46) = sGetINI(sConf, "UI", "SaveWinS", "1")
        SettingAPP(47) = sGetINI(sConf, "UI", "ShowTitle", "1")
        SettingAPP(50) = sGetINI(sConf, "UI", "ImageH", "0")
        SettingAPP(55) = sGetINI(sConf, "ScanRegSetting", "IgnoredLogPathDS", "1")
        SettingAPP(65) = sGetINI(sConf, "ScanRegSetting", "IgnoredWFullPath", "0")
        SettingAPP(66) = sGetINI(sConf, "UI", "DisableAStretchCol", "0")
        SettingAPP(75) = sGetINI(sConf, "UI", "HH", "0")
        SettingAPP(76) = sGetINI(sConf, "UI", "HS", "0")
        SettingAPP(77) = sGetINI(sConf, "UI", "HL", "0")
        SettingAPP(68) = SettingAPP(75)
        SettingAPP(69) = SettingAPP(76)
        SettingAPP(70) = SettingAPP(77)
        SettingAPP(74) = sGetINI(sConf, "UI", "IX", "0")
        SettingAPP(82) = sGetINI(sConf, "UI", "PB", "0")
        SettingAPP(83) = sGetINI(sConf, "UI", "PBc", Color.DimGray.ToArgb.ToString)
        SettingAPP(100) = "0"

        IgnRemDrvs = CInt(Val(SettingAPP(18)))
        IgnLogFPATH = CInt(Val(SettingAPP(55)))
        IgnWFullPath = CInt(Val(SettingAPP(65)))
        CountCore = CInt(Val(SettingAPP(20))) + 1
        If CountCore < 0 Or CountCore > 8 Then CountCore = 0
        For i = 0 To UBound(ScanHistoryCheck)
            ScanHistoryCheck(i) = sGetINI(sConf, "History", i.ToString, "1")
        Next

        ' The language: a saved name whose .lng file is in the language folder, else English.
        LangPath = AppPath(False) & "Data\Language"
        If IO.File.Exists(LangPath & "\" & SettingAPP(0) & ".lng") Then
            CurLang = SettingAPP(0) & ".lng"
        Else
            CurLang = "English [Default]"
        End If
        SetLanguage()
        SetLanguageAPP()

        ' The startup tab's task options and the uninstaller's view, where they were saved.
        Dim s As String = sGetINI(sConf, "StartUP", "TS", "")
        If s <> "" Then
            ToolStripMenuItem13.Checked = (s = "1")
            ToolStripMenuItem14.Enabled = (s = "1")
            ToolStripMenuItem14.Checked = (s = "1" And sGetINI(sConf, "StartUP", "AM", "0") = "1")
            ToolStripMenuItem15.Enabled = ToolStripMenuItem14.Checked
        End If
        s = sGetINI(sConf, "Uninstall", "ShowItems", "")
        If s <> "" Then
            SystemComponentsToolStripMenuItem.Checked = (s = "0" Or s = "3")
            MicrosoftSoftwareToolStripMenuItem1.Checked = (s = "0" Or s = "2")
        End If

        ' The look: title picture or menu, header tint, progress bars, toolbar spacing.
        PictureBox1.Visible = (SettingAPP(47) = "1")
        MenuStrip1.Visible = Not PictureBox1.Visible
        SetButtons()
        SetHeaders(SettingAPP(50))
        SetPB(SettingAPP(82))
        SetPosIX()

        ' The window size kept on exit: -1 means maximized.
        MaxMain = False
        If SettingAPP(46) = "1" Then
            Dim w As Integer = CInt(Val(sGetINI(sConf, "UI", "WinSW", "0")))
            Dim h As Integer = CInt(Val(sGetINI(sConf, "UI", "WinSH", "0")))
            If w = -1 Then
                MaxMain = True
            ElseIf w > 0 And h > 0 Then
                Me.Width = w
                Me.Height = h
            End If
        End If
        SetBtnPos()
    End Sub
End Class
