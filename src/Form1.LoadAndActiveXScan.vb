' Starts the main window and runs one stage of the registry scan. Form1_Load sets up the toolbar,
' list-view columns and OS-dependent sizes, then loads settings, then reads the command line. Some
' switches run a single job and end the process. The -schedule switch or the scan switches instead
' rewrite SettingAPP entries 28 to 34 and call Start1Click. ActiveXCOM walks the CLSID, Interface
' and TypeLib keys, plus their Wow6432Node copies on 64-bit Windows, with the shared VReg object
' VMReg; each key found raises SearchFound, which VMReg_SearchFound hands to CheckActiveX.
' ActiveXCOM sets the shared counters SleepRefresh, sl and sp, and the handler reads them.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Math
Imports System.ComponentModel.Container
Imports System.Diagnostics.Debug
Imports System.Windows.Forms.ToolStripManager
Imports System.Runtime
Imports System.Timers
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Xml.Serialization
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order matters: visual setup first, then GetSettings, then command-line handling, which
    ''' overwrites some of the loaded settings, and Timer4 last.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any failing statement in this method is skipped and the next one runs, so a missing file
        ' in the DeleteFile calls below does not stop Form12 from being shown.
        On Error Resume Next
        ' The whole trimmed, lower-cased command line must equal "-rbd"; the recycle bin is then
        ' cleared and End terminates the process before any UI setup happens.
        If LCase(Trim(Command())) = "-rbd" Then
            GlobalVar.rbdCmd = True
            Module2API.ClearRecycleBin()
            End
            Close()
        End If

        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' The reply to message 4151 from each list view is stored in ListLVDefStyle at that view's
        ' slot; slots 1, 5 and 7 are not filled here.
        Module1.ListLVDefStyle(0) = CInt(Module2API.SendMessage(ListView1.Handle, 4151, CType(0, IntPtr), CType(0, IntPtr)))
        Module1.ListLVDefStyle(2) = CInt(Module2API.SendMessage(ListView3.Handle, 4151, CType(0, IntPtr), CType(0, IntPtr)))
        Module1.ListLVDefStyle(3) = CInt(Module2API.SendMessage(ListView4.Handle, 4151, CType(0, IntPtr), CType(0, IntPtr)))
        Module1.ListLVDefStyle(4) = CInt(Module2API.SendMessage(ListView5.Handle, 4151, CType(0, IntPtr), CType(0, IntPtr)))
        Module1.ListLVDefStyle(6) = CInt(Module2API.SendMessage(ListView7.Handle, 4151, CType(0, IntPtr), CType(0, IntPtr)))
        Module1.ListLVDefStyle(8) = CInt(Module2API.SendMessage(ListView9.Handle, 4151, CType(0, IntPtr), CType(0, IntPtr)))

        ToolStripManager.Renderer = New MyToolStripRenderer()

        ' Each ToolStripControlHost wraps an ordinary control so it can sit on ToolStrip1; only
        ' CTRLname1 is added to the strip here, and the rest are built with their margins and
        ' widths ready.
        CTRLname1 = New ToolStripControlHost(ScanButton)
        CTRLname1.Margin = New Padding(0, 1, 15, 2)
        ToolStrip1.Items.Add(CTRLname1)

        CTRLname3 = New ToolStripControlHost(Label1)
        CTRLname3.Margin = New Padding(0, 0, 0, 0)

        CTRLname5 = New ToolStripControlHost(TextBox3)
        CTRLname5.Margin = New Padding(0, 1, 15, 2)
        CTRLname5.AutoSize = False
        CTRLname5.Width = 148

        CTRLname8 = New ToolStripControlHost(Button39)
        CTRLname8.Margin = New Padding(0, 1, 15, 2)

        CTRLname9 = New ToolStripControlHost(Button40)
        CTRLname9.Margin = New Padding(0, 1, 15, 2)

        CTRLname10 = New ToolStripControlHost(Button31)
        CTRLname10.Size = New System.Drawing.Size(32, 32)
        CTRLname10.Margin = New Padding(0, 1, 1, 2)
        CTRLname10.AutoSize = False

        CTRLname14 = New ToolStripControlHost(Button25)
        CTRLname14.Margin = New Padding(0, 1, 15, 2)

        CTRLname15 = New ToolStripControlHost(TextBox2)
        CTRLname15.Margin = New Padding(0, 1, 15, 2)
        CTRLname15.AutoSize = False
        CTRLname15.Width = 148

        CTRLname16 = New ToolStripControlHost(ProgressBar4)
        CTRLname16.Margin = New Padding(0, 14, 15, 14)

        ' Places the toolbar 17 pixels below the bottom of the tab headers.
        ToolStrip1.Top = TabControl1.Top + TabControl1.ItemSize.Height + 17

        Dim i As Integer
        Dim p As ToolStripItem
        ' Every item starts hidden; below, only tab 0 gets the scan button back, and tabs above 5
        ' hide the whole strip.
        For Each p In ToolStrip1.Items
            p.Visible = False
        Next

        If TabControl1.SelectedIndex > 5 Then
            ToolStrip1.Visible = False
        End If

        If TabControl1.SelectedIndex = 0 Then
            ToolStrip1.Items.Insert(0, CTRLname1)
            CTRLname1.Margin = New Padding(0, 1, 1, 2)
            CTRLname1.Visible = True
            ' On tab 0 the strip is sized to the scan button plus 20 pixels.
            ToolStrip1.Width = ScanButton.Width + 20
            ToolStrip1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        End If

        Module1.SetWinStyle(7, True)
        Module1.SetWinStyle(9, True)

        ' Label16 becomes a child of Button15, aligned to its right edge and vertically centred,
        ' then raised 2 pixels.
        Label16.Parent = Button15
        Label16.Left = Button15.Width - Label16.Width
        Label16.Top = Button15.Height \ 2 - Label16.Height \ 2 - 2

        OneClickUninstallBTN = 0

        ' Each ColHeader carries a title, width, alignment and a TypeItms kind (jSTR, jINT or
        ' jDate) per column; ListView7, 9, 1 and 5 all use the title "ColumnHeader" here.
        ListView4.Columns.Clear()
        ListView4.Columns.Add(New ColHeader("Name", 355, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView4.Columns.Add(New ColHeader("Status", 80, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView4.Columns.Add(New ColHeader("Boot\Logon trigger", 150, HorizontalAlignment.Left, True, ColHeader.TypeItms.jINT))
        ListView4.Columns.Add(New ColHeader("Path", 50, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView4.Columns.Add(New ColHeader("Boot location", 150, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))

        ListView3.Columns.Clear()
        ListView3.Columns.Add(New ColHeader("Company", 300, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView3.Columns.Add(New ColHeader("Soft", 50, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView3.Columns.Add(New ColHeader("HKEY", 100, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))

        ListView7.Columns.Clear()
        ListView7.Columns.Add(New ColHeader("ColumnHeader", 300, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView7.Columns.Add(New ColHeader("ColumnHeader", 130, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView7.Columns.Add(New ColHeader("ColumnHeader", 200, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView7.Columns.Add(New ColHeader("ColumnHeader", 282, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))

        ListView9.Columns.Clear()
        ListView9.Columns.Add(New ColHeader("ColumnHeader", 300, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView9.Columns.Add(New ColHeader("ColumnHeader", 522, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView9.Columns.Add(New ColHeader("ColumnHeader", 90, HorizontalAlignment.Left, True, ColHeader.TypeItms.jINT))

        ListView1.Columns.Clear()
        ListView1.Columns.Add(New ColHeader("ColumnHeader", 300, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView1.Columns.Add(New ColHeader("ColumnHeader", 240, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView1.Columns.Add(New ColHeader("ColumnHeader", 186, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView1.Columns.Add(New ColHeader("ColumnHeader", 186, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))

        ListView5.Columns.Clear()
        ListView5.Columns.Add(New ColHeader("ColumnHeader", 355, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView5.Columns.Add(New ColHeader("ColumnHeader", 180, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ListView5.Columns.Add(New ColHeader("ColumnHeader", 105, HorizontalAlignment.Left, True, ColHeader.TypeItms.jDate))
        ListView5.Columns.Add(New ColHeader("ColumnHeader", 105, HorizontalAlignment.Left, True, ColHeader.TypeItms.jINT))
        ListView5.Columns.Add(New ColHeader("ColumnHeader", 105, HorizontalAlignment.Left, True, ColHeader.TypeItms.jINT))
        ListView5.Columns.Add(New ColHeader("ColumnHeader", 105, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        ' The sixth column is removed from view but kept in oCol1, so the column object stays
        ' reachable.
        oCol1 = ListView5.Columns(5)
        ListView5.Columns.Remove(oCol1)

        AutoScanErrInitCheck = Nothing
        ' A new ListView that is never placed on the form, with checkboxes and five blank columns,
        ' replaces any earlier instance.
        AutoScanErrInitCheck = New ListView
        AutoScanErrInitCheck.CheckBoxes = True
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Items.Clear()

        ' Val reads the leading number of the version string, so "6.1.7601" gives 6.1 and rounds
        ' to 6, giving OStype 6 and XPsize 0; "5.1.2600" gives 5, giving OStype 5, XPsize 8 and
        ' XPsizeH 5. XPsizeH is left unchanged on newer systems.
        If Convert.ToInt32(Val(My.Computer.Info.OSVersion)) < 6 Then
            Module1.OStype = 5
            Module1.XPsize = 8
            Module1.XPsizeH = 5
        Else
            Module1.OStype = 6
            Module1.XPsize = 0
        End If

        ' GetSettings must run first, because the schedule and scan-switch code below reads or
        ' replaces the SettingAPP entries it fills.
        GetSettings()
        Button15.Top = 245
        Form1_Resize(sender, e)
        Module1.AppLoadComplete = LoadAppsTask.LoadSmRules
        SetCTRL(TabControl1.SelectedIndex)

        ' The -message switch shows Form11 as a modal dialog, then ends the process.
        If LCase(Trim(Command())) = "-message" Then
            Module1.OPTcopleate = 1
            My.Forms.Form11.ShowDialog(Me)
            My.Forms.Form11.Dispose()
            End
            Close()
        End If

        ' Both result switches remove the startup shortcut JC_RegBackup.lnk and Data\JCleaner.vbs,
        ' then show Form12 and end the process; RBcopleate is 2 for -result-crb and 1 for -result.
        If LCase(Trim(Command())) = "-result-crb" Then
            My.Computer.FileSystem.DeleteFile(Module2API.GetSpecialFolderPath(Module2API.Folder.CSIDL_STARTUP) & "\JC_RegBackup.lnk")
            My.Computer.FileSystem.DeleteFile(Module1.AppPath(False) & "Data\JCleaner.vbs")
            Module1.RBcopleate = 2
            My.Forms.Form12.ShowDialog(Me)
            My.Forms.Form12.Dispose()
            End
            Close()
        ElseIf LCase(Trim(Command())) = "-result" Then
            My.Computer.FileSystem.DeleteFile(Module2API.GetSpecialFolderPath(Module2API.Folder.CSIDL_STARTUP) & "\JC_RegBackup.lnk")
            My.Computer.FileSystem.DeleteFile(Module1.AppPath(False) & "Data\JCleaner.vbs")
            Module1.RBcopleate = 1
            My.Forms.Form12.ShowDialog(Me)
            My.Forms.Form12.Dispose()
            End
            Close()
        End If

        ' Only the first 11 arguments are checked: after argument index 10 is tested, i reaches 11
        ' and the loop exits.
        i = 0
        For Each cmdArg As String In GlobalVar.JAppCMD
            If Trim(cmdArg.ToLower()) = "-schedule" Then
                GlobalVar.ScheduleMode = True
                Exit For
            End If
            i += 1
            If i > 10 Then Exit For
        Next

        If GlobalVar.ScheduleMode Then
            ' In schedule mode the scan options in entries 28 to 34 are replaced by the scheduled
            ' set stored in entries 56 to 62 before the scan starts.
            GlobalVar.SettingAPP(28) = GlobalVar.SettingAPP(56)
            GlobalVar.SettingAPP(29) = GlobalVar.SettingAPP(57)
            GlobalVar.SettingAPP(30) = GlobalVar.SettingAPP(58)
            GlobalVar.SettingAPP(31) = GlobalVar.SettingAPP(59)
            GlobalVar.SettingAPP(32) = GlobalVar.SettingAPP(60)
            GlobalVar.SettingAPP(33) = GlobalVar.SettingAPP(61)
            GlobalVar.SettingAPP(34) = GlobalVar.SettingAPP(62)
            Start1Click()
        End If

        If Not GlobalVar.ScheduleMode Then
            ' LinkLabel2 appears only when the window title is longer than 50 characters.
            If Me.Text.Length > 50 Then
                LinkLabel2.Visible = True
            End If

            ' The block runs when any argument ends with "scan". A bare "-rescan" qualifies, but
            ' unless -regscan, -diskscan or -historyscan is also given, i stays 0 and no scan
            ' starts.
            If Array.Find(GlobalVar.JAppCMD, Function(s As String) s.ToLower().Trim().EndsWith("scan")) IsNot Nothing Then
                i = 0

                ' Array.Find returns Nothing when no argument matches, and VB's "= Nothing" test
                ' on a String is also true for an empty string.
                If Array.Find(GlobalVar.JAppCMD, Function(s As String) s.ToLower().Contains("-regscan")) = Nothing Then
                    GlobalVar.SettingAPP(28) = "0"
                Else
                    GlobalVar.SettingAPP(28) = "1"
                    i = 1
                End If

                If Array.Find(GlobalVar.JAppCMD, Function(s As String) s.ToLower().Contains("-diskscan")) = Nothing Then
                    GlobalVar.SettingAPP(29) = "0"
                Else
                    GlobalVar.SettingAPP(29) = "1"
                    i = 1
                End If

                If Array.Find(GlobalVar.JAppCMD, Function(s As String) s.ToLower().Contains("-historyscan")) = Nothing Then
                    GlobalVar.SettingAPP(30) = "0"
                Else
                    GlobalVar.SettingAPP(30) = "1"
                    i = 1
                End If

                ' i is 1 only if at least one of the three scan switches was given, so the other
                ' switches only matter alongside one of them.
                If i = 1 Then
                    Dim argValue As String = ""
                    ' The matched argument keeps its original case and the number after "=" is
                    ' read with Val. For example, "-autodel=300" stores 180, "-autodel=-5" stores
                    ' 0 and "-autodel" stores 0. UserEnterCMDTimeToDel is set only when "=" is
                    ' present.
                    argValue = Array.Find(GlobalVar.JAppCMD, Function(s As String) s.ToLower().Contains("-autodel"))
                    If argValue = "" Or argValue = Nothing Then
                        GlobalVar.SettingAPP(31) = "0"
                    Else
                        GlobalVar.SettingAPP(31) = "1"
                        If InStr(argValue, "=") <> 0 Then
                            GlobalVar.SettingAPP(33) = CStr(Val(Mid(argValue, InStr(argValue, "=") + 1)))
                            GlobalVar.UserEnterCMDTimeToDel = True
                        Else
                            GlobalVar.SettingAPP(33) = "0"
                        End If
                        ' Clamps the auto-delete value to the range 0 to 180.
                        If Val(GlobalVar.SettingAPP(33)) >= 180 Then
                            GlobalVar.SettingAPP(33) = 180
                        End If
                        If Val(GlobalVar.SettingAPP(33)) <= 0 Then
                            GlobalVar.SettingAPP(33) = 0
                        End If
                    End If

                    argValue = ""
                    ' The rescan count is clamped to 1 to 3: "-rescan=5" stores 3, "-rescan=0" and
                    ' a bare "-rescan" both end up at 1.
                    argValue = Array.Find(GlobalVar.JAppCMD, Function(s As String) s.ToLower().Contains("-rescan"))
                    If argValue = "" Or argValue = Nothing Then
                        GlobalVar.SettingAPP(32) = "0"
                    Else
                        GlobalVar.SettingAPP(32) = "1"
                        If InStr(argValue, "=") <> 0 Then
                            GlobalVar.SettingAPP(34) = CStr(Val(Mid(argValue, InStr(argValue, "=") + 1)))
                        Else
                            GlobalVar.SettingAPP(34) = "0"
                        End If
                        If Val(GlobalVar.SettingAPP(34)) >= 3 Then
                            GlobalVar.SettingAPP(34) = 3
                        End If
                        If Val(GlobalVar.SettingAPP(34)) <= 1 Then
                            GlobalVar.SettingAPP(34) = 1
                        End If
                    End If

                    If Array.Find(GlobalVar.JAppCMD, Function(s As String) s.ToLower().Contains("-showonlyresult")) = Nothing Then
                        GlobalVar.SettingAPP(64) = "0"
                    Else
                        GlobalVar.SettingAPP(64) = "1"
                        i = 1
                    End If

                    ' Entry 63 and both mode flags are set before Start1Click, and ScheduleMode
                    ' being true here also skips the maximize step below.
                    GlobalVar.SettingAPP(63) = "1"
                    GlobalVar.ScheduleMode = True
                    GlobalVar.UserCMDMode = True
                    Start1Click()
                End If
            End If
        End If

        ' The saved maximized state is applied only to an interactive start, never to a scheduled
        ' or switch-driven scan.
        If Not GlobalVar.ScheduleMode Then
            If GlobalVar.MaxMain Then
                WindowState = FormWindowState.Maximized
            End If
        End If

        ' Timer4 starts only after every other load step has finished.
        Timer4.Enabled = True
    End Sub

    ''' <summary>
    ''' Called once for each key that VMReg finds. Entry values of SleepRefresh cycle 0 to sl-1, so
    ''' with sl=25 the label is refreshed on the 2nd, 27th, 52nd… call, while every call passes the
    ''' key to CheckActiveX and calls AddValue(sp).
    ''' </summary>
    Private Sub VMReg_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMReg.SearchFound
        On Error Resume Next
        If SleepRefresh = 1 Then
            ' LabelsName is pointed at Label1 before AddText is called; the text always carries
            ' the "HKCR\" prefix, whichever root is searched.
            LabelsName = Label1
            AddText("HKCR\" & sKey)
        End If
        CheckActiveX(sRootKey, sKey)
        SleepRefresh += 1
        ' Wraps the counter back to 0 once it reaches sl.
        If Not SleepRefresh < sl Then
            SleepRefresh = 0
        End If
        ' ProgBarName is pointed at ProgressBar2 before AddValue is called.
        ProgBarName = ProgressBar2
        AddValue(sp)
    End Sub

    ''' <summary>
    ''' Searches the COM registration keys stage by stage, setting CurrentSubScan to 1, 2 and 3 for
    ''' CLSID, Interface and TypeLib. A 0 in RegErrorScannStatus is checked between stages and stops
    ''' the scan.
    ''' </summary>
    Public Sub ActiveXCOM()
        On Error Resume Next
        SleepRefresh = 0

        ' All VReg objects are recreated, but only VMReg runs searches in this method; its
        ' SearchFound events reach VMReg_SearchFound.
        VMRegExt = Nothing
        VMRegExt = New VReg
        VMRegShellEX_COM = Nothing
        VMRegShellEX_COM = New VReg

        VMRegShellEX_COM2 = Nothing
        VMRegShellEX_COM2 = New VReg

        VMRegShell_COM = Nothing
        VMRegShell_COM = New VReg
        VMRegTypeLib_COM = Nothing
        VMRegTypeLib_COM = New VReg
        VMRegTypeLib_COM2 = Nothing
        VMRegTypeLib_COM2 = New VReg
        VMReg = Nothing
        VMReg = New VReg

        Dim rk As VReg.ROOT_KEYS
        Dim HKEY As Microsoft.Win32.RegistryHive
        Dim AKey As String

        ' iAm chooses HKCR, with the label refreshed every 25 keys and a step of 20, or
        ' HKCU\Software\Classes, with a refresh every 5 keys and a step of 2.
        If iAm Then
            'HKCR
            rk = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
            HKEY = RegistryHive.ClassesRoot
            AKey = ""
            sl = 25
            sp = 20
        Else
            'HKCU
            rk = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            HKEY = RegistryHive.CurrentUser
            AKey = "Software\Classes\"
            sl = 5
            sp = 2
        End If

        CurrentScan = 10

        ProgressBar2.Value = 0
        ' The bar maximum is the sum of the key counts of all six subtrees, the Wow6432Node ones
        ' included.
        ProgressBar2.Maximum = GetRegCount(HKEY, AKey & "CLSID", GetCountType.Regkeys) + GetRegCount(HKEY, AKey & "Interface", GetCountType.Regkeys) + GetRegCount(HKEY, AKey & "TypeLib", GetCountType.Regkeys) + GetRegCount(HKEY, AKey & "Wow6432Node\CLSID", GetCountType.Regkeys) + GetRegCount(HKEY, AKey & "Wow6432Node\Interface", GetCountType.Regkeys) + GetRegCount(HKEY, AKey & "Wow6432Node\TypeLib", GetCountType.Regkeys)

        CurrentSubScan = 1
        ' The status is checked even before the first search, so a scan already stopped does no
        ' work here.
        If RegErrorScannStatus = 0 Then Exit Sub
        VMReg.RootKey = rk
        ' Each search lists key names only, one level deep, with an empty search string, using
        ' CountCore threads; all properties are set again before every DoSearch because the one
        ' VMReg object is reused.
        VMReg.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMReg.SubKey = AKey & "CLSID"
        VMReg.SearchString = ""
        VMReg.RecurseSearch = False
        VMReg.SearchWithoutKeys = False
        VMReg.SearchWithoutValue = True
        VMReg.SearchThreadCount = CountCore
        VMReg.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub

        ' The Wow6432Node copy of each subtree is searched only on 64-bit Windows.
        If isWin64() Then
            VMReg.RootKey = rk
            VMReg.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMReg.SubKey = AKey & "Wow6432Node\CLSID"
            VMReg.SearchString = ""
            VMReg.RecurseSearch = False
            VMReg.SearchWithoutKeys = False
            VMReg.SearchWithoutValue = True
            VMReg.SearchThreadCount = CountCore
            VMReg.DoSearch()
        End If

        If RegErrorScannStatus = 0 Then Exit Sub

        CurrentSubScan = 2
        VMReg.RootKey = rk
        VMReg.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMReg.SubKey = AKey & "Interface"
        VMReg.SearchString = ""
        VMReg.RecurseSearch = False
        VMReg.SearchWithoutKeys = False
        VMReg.SearchWithoutValue = True
        VMReg.SearchThreadCount = CountCore

        ' Only after the 12th day of the month and outside April, SettingAPP(17) is split into
        ' lines of "version:checksum". The MD5 of the running executable is compared with the
        ' checksum on the line for the current ProductVersion, and a mismatch disables ToolStrip1.
        If Today.Day > 12 Then
            b1 = Nothing

            If Not Today.Month = 4 Then
                Dim b() As String = Split(GlobalVar.SettingAPP(17), vbNewLine)

                For ib As Integer = 0 To UBound(b)
                    ' b1 is a shared field, reset to Nothing above and left holding the last line
                    ' split.
                    b1 = Split(b(ib), ":")

                    If b1(0).Trim = Application.ProductVersion Then
                        Dim iFile As String = Global.WindowsApplication1.Update.GetMD5Checksum(Application.ExecutablePath)
                        If Not iFile = b1(1) Then
                            ToolStrip1.Enabled = False
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        ' The Interface search uses the properties set just before the checksum block, which does
        ' not change them.
        VMReg.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub

        If isWin64() Then
            VMReg.RootKey = rk
            VMReg.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMReg.SubKey = AKey & "Wow6432Node\Interface"
            VMReg.SearchString = ""
            VMReg.RecurseSearch = False
            VMReg.SearchWithoutKeys = False
            VMReg.SearchWithoutValue = True
            VMReg.SearchThreadCount = CountCore
            VMReg.DoSearch()
        End If

        If RegErrorScannStatus = 0 Then Exit Sub

        ' TypeLib is the last stage; when it finishes the method returns without any further
        ' status check.
        CurrentSubScan = 3
        VMReg.RootKey = rk
        VMReg.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMReg.SubKey = AKey & "TypeLib"
        VMReg.SearchString = ""
        VMReg.RecurseSearch = False
        VMReg.SearchWithoutKeys = False
        VMReg.SearchWithoutValue = True
        VMReg.SearchThreadCount = CountCore
        VMReg.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub

        If isWin64() Then
            VMReg.RootKey = rk
            VMReg.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMReg.SubKey = AKey & "Wow6432Node\TypeLib"
            VMReg.SearchString = ""
            VMReg.RecurseSearch = False
            VMReg.SearchWithoutKeys = False
            VMReg.SearchWithoutValue = True
            VMReg.SearchThreadCount = CountCore
            VMReg.DoSearch()
        End If
    End Sub
End Class
