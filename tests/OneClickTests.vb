''' <summary>
''' One-click mode (Form1.Start1Click → Form6 → StartFullOneClik, the countdown and OneClickAutoDelete),
''' from the menu and from the command line (Form1_Load's switches). Settings come from a Config.set in
''' a temp folder: only the startup category of the registry scan is on, so the clear removes little
''' besides the seeded HKCU Run value; junk files lie in a temp folder given as a drive entry.
''' </summary>
Public Class OneClickTests
    Const Cv As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Const RunName As String = "JCTest_oneclick_run"

    ''' <summary>Config.set in a temp folder (ConfPatch is relative to the exe folder), one-click settings in it.</summary>
    Private Shared Function TempConf(ByVal ParamArray OneClick() As String) As String
        Dim sFile As String = Path.Combine(Path.GetTempPath, "JCTest_oneclick_" & Guid.NewGuid.ToString("N"), "Config.set")
        ConfPatch = Uri.UnescapeDataString(New Uri(AppPath(False).Replace("\", "/")).MakeRelativeUri(New Uri(sFile)).ToString)
        For Each k As String In {"ActiveX/Com", "FileType", "AppPath", "SharedDll", "Uninstall", "HistoryList", "StartMenu", "Font", "Help", "Sound", "DeepScan"}
            Iniwork.writeINI(sFile, "ScanRegSetting", k, "0", False)
        Next
        For i As Integer = 0 To OneClick.Length - 1 Step 2
            Iniwork.writeINI(sFile, "OneClick", OneClick(i), OneClick(i + 1), False)
        Next
        Return sFile
    End Function

    Private Shared Sub SeedRun()
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(Cv)
            k.SetValue(RunName, "C:\JCTest_oneclick_gone\run.exe")
        End Using
    End Sub

    ' An ActiveX fault: its clear (tag 10) asks for a registry rescan (NeedRescanReg).
    Const Com As String = "CLSID\{JCTest_oneclick_com}"

    Private Shared Function RunValue() As Object
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Cv)
            Return If(k Is Nothing, Nothing, k.GetValue(RunName))
        End Using
    End Function

    ''' <summary>
    ''' Runs Start while a timer closes Form6 (as the user's Close would) once the countdown's clear is
    ''' done (CurAutoOperation 3), or after 60 s.
    ''' </summary>
    Private Shared Sub UntilCleared(ByVal Start As Action)
        Dim n As Integer = 0
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               n += 1
                               If (CurAutoOperation = 3 And Not WindowsApplication1.My.MyProject.Forms.Form6.ProgressBar3.Visible) Or n > 300 Then
                                   t.Stop()
                                   WindowsApplication1.My.MyProject.Forms.Form6.Close()
                               End If
                           End Sub
        t.Start()
        Try
            Start()
        Finally
            t.Dispose()
        End Try
    End Sub

    Private Shared Sub Cleanup(ByVal sConf As String)
        UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.Dispose())
        ConfPatch = "Data\Config.set"
        ScheduleMode = False
        UserCMDMode = False
        UserEnterCMDTimeToDel = False
        JAppCMD = New String() {}
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Cv, True)
            If k IsNot Nothing Then k.DeleteValue(RunName, False)
        End Using
        Registry.ClassesRoot.DeleteSubKeyTree(Com, False)
        Directory.Delete(Path.GetDirectoryName(sConf), True)
    End Sub

    <Fact>
    Public Sub OneClickFromTheMenuAutoDeletesSeededFaultAndJunkWithABackup()
        Dim sConf As String = TempConf("SearchType", "1", "StartPerform", "1", "JRC", "1", "JDC", "1", "JHC", "0", "AutoDel", "1", "SecToADel", "0", "AutoReScan", "0", "MaxReScan", "2")
        Iniwork.writeINI(sConf, "ScanRegSetting", "ActiveX/Com", "1", False)
        Dim T As String = Path.GetDirectoryName(sConf)
        Dim OldList() As String = ScanDiskList
        Dim OldChecks() As String = CType(ScanFileTypeCheck.Clone, String())
        Try
            SeedRun()
            Registry.ClassesRoot.CreateSubKey(Com & "\InprocServer32").SetValue("", "C:\JCTest_oneclick_gone\gone.dll")
            File.WriteAllBytes(T & "/junk.tmp", New Byte(99) {})
            ScanFileTypeCheck(0) = "1"   ' *.tmp
            ScanDiskList = New String() {"soft|0|Applications", "hdrive|1|Hard drives", T & "|1|" & T}
            vBackUPpath = ""
            UiThread.Run(Sub()
                             Dim f As Form1 = WindowsApplication1.My.MyProject.Forms.Form1
                             f.GetSettings()
                             ' The 1-Click menu item; Form6 starts the scan itself (StartPerform), the
                             ' countdown of 0 s clears everything found.
                             UntilCleared(Sub() f.ClickModeToolStripMenuItem.PerformClick())
                         End Sub)
            Assert.Null(RunValue())
            Assert.Null(Registry.ClassesRoot.OpenSubKey(Com))
            ' Its clear asked for a rescan, but AutoReScan is off: no rescans allowed (a rescan takes one).
            Assert.Equal(0, NumRescan)
            Assert.False(File.Exists(T & "/junk.tmp"))
            Assert.Contains(RunName.ToLower, File.ReadAllText(vBackUPpath).ToLower)
            File.Delete(vBackUPpath)
        Finally
            ScanDiskList = OldList
            ScanFileTypeCheck = OldChecks
            Cleanup(sConf)
        End Try
    End Sub

    <Fact>
    Public Sub CommandLineRegscanAutodelShowOnlyResultClearsTheRegistryOnly()
        Dim sConf As String = TempConf()
        Dim T As String = Path.GetDirectoryName(sConf)
        Dim OldList() As String = ScanDiskList
        Try
            SeedRun()
            File.WriteAllBytes(T & "/junk.tmp", New Byte(99) {})
            ScanDiskList = New String() {"soft|0|Applications", "hdrive|1|Hard drives", T & "|1|" & T}
            vBackUPpath = ""
            JAppCMD = New String() {"-regscan", "-autodel=0", "-showonlyresult"}
            UiThread.Run(Sub()
                             WindowsApplication1.My.MyProject.Forms.Form1 = Nothing
                             Dim f As Form1 = WindowsApplication1.My.MyProject.Forms.Form1
                             ' The program's start: Form1_Load reads the switches and runs one-click.
                             UntilCleared(Sub() f.Show())
                         End Sub)
            Assert.Equal("1", SettingAPP(28))
            Assert.Equal("0", SettingAPP(29))
            Assert.Equal("1", SettingAPP(64))
            Assert.True(ScheduleMode And UserCMDMode)
            Assert.Null(RunValue())
            Assert.True(File.Exists(T & "/junk.tmp"))
            Assert.Contains(RunName.ToLower, File.ReadAllText(vBackUPpath).ToLower)
            File.Delete(vBackUPpath)
        Finally
            ScanDiskList = OldList
            Cleanup(sConf)
        End Try
    End Sub
End Class
