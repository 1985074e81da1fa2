' Runs or cancels the registry error scan through one toggling entry point, StartRegScans, which
' reads RegErrorScannStatus. A value of 1 means a scan is underway, so a call stops it; any other
' value starts a new one. A start resets the result list, status labels and twelve category
' pictures, loads the ignore list, and then runs up to twelve category scans in a fixed order.
' Each category runs only if its SettingAPP flag is set and RegErrorScannStatus is still 1. After
' the scans it pre-checks found items in ListView1 and the parallel AutoScanErrInitCheck list,
' then reports counts. The cancel path stops and releases each VMReg scanner field, and both paths
' end with the same control reset.
Imports System.Net.Mail
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must run on the UI thread, because it changes form controls directly and pumps messages with
    ''' Application.DoEvents at several points.
    ''' </summary>
    Public Sub StartRegScans()
        ' With On Error Resume Next, a failing statement is skipped and execution moves to the
        ' next one, so errors from a scanner, a list index or a UI call never end the method
        ' early.
        On Error Resume Next
        Me.Focus()
        ' RegErrorScannStatus is 1 while a scan runs, so calling the method then acts as cancel.
        ' Timer3 is disabled and the status cleared first, so the per-category gates in the start
        ' branch skip whatever has not yet run.
        If RegErrorScannStatus = 1 Then
            Timer3.Enabled = False
            RegErrorScannStatus = 0
            ' Each scanner field is stopped and then set to Nothing. The IsNot Nothing test lets
            ' this work when only some categories created their scanners.
            If VMRegExt IsNot Nothing Then
                VMRegExt.StopSearch()
                VMRegExt = Nothing
            End If
            If VMRegShellEX_COM IsNot Nothing Then
                VMRegShellEX_COM.StopSearch()
                VMRegShellEX_COM = Nothing
            End If
            If VMRegShellEX_COM2 IsNot Nothing Then
                VMRegShellEX_COM2.StopSearch()
                VMRegShellEX_COM2 = Nothing
            End If
            If VMRegShell_COM IsNot Nothing Then
                VMRegShell_COM.StopSearch()
                VMRegShell_COM = Nothing
            End If
            If VMRegWithProgIDFTYPE IsNot Nothing Then
                VMRegWithProgIDFTYPE.StopSearch()
                VMRegWithProgIDFTYPE = Nothing
            End If
            If VMRegShellEX_FTYPE IsNot Nothing Then
                VMRegShellEX_FTYPE.StopSearch()
                VMRegShellEX_FTYPE = Nothing
            End If
            If VMRegShellEX_FTYPE2 IsNot Nothing Then
                VMRegShellEX_FTYPE2.StopSearch()
                VMRegShellEX_FTYPE2 = Nothing
            End If
            If VMRegOpenWithList_FTYPEd IsNot Nothing Then
                VMRegOpenWithList_FTYPEd.StopSearch()
                VMRegOpenWithList_FTYPEd = Nothing
            End If
            If VMRegShellNew_FTYPEd IsNot Nothing Then
                VMRegShellNew_FTYPEd.StopSearch()
                VMRegShellNew_FTYPEd = Nothing
            End If
            If VMRegShell_FTYPE IsNot Nothing Then
                VMRegShell_FTYPE.StopSearch()
                VMRegShell_FTYPE = Nothing
            End If
            If VMRegTypeLib_COM2 IsNot Nothing Then
                VMRegTypeLib_COM2.StopSearch()
                VMRegTypeLib_COM2 = Nothing
            End If
            If VMRegAppPath IsNot Nothing Then
                VMRegAppPath.StopSearch()
                VMRegAppPath = Nothing
            End If
            If VMRegStartUP IsNot Nothing Then
                VMRegStartUP.StopSearch()
                VMRegStartUP = Nothing
            End If
            If VMRegSharedDll IsNot Nothing Then
                VMRegSharedDll.StopSearch()
                VMRegSharedDll = Nothing
            End If
            If VMRegUninstall IsNot Nothing Then
                VMRegUninstall.StopSearch()
                VMRegUninstall = Nothing
            End If
            If VMRegUninstall2 IsNot Nothing Then
                VMRegUninstall2.StopSearch()
                VMRegUninstall2 = Nothing
            End If
            If VMRegMSI IsNot Nothing Then
                VMRegMSI.StopSearch()
                VMRegMSI = Nothing
            End If
            If VMRegHistory IsNot Nothing Then
                VMRegHistory.StopSearch()
                VMRegHistory = Nothing
            End If
            If VMRegHistoryWithList IsNot Nothing Then
                VMRegHistoryWithList.StopSearch()
                VMRegHistoryWithList = Nothing
            End If
            If VMRegHistoryWithProgID IsNot Nothing Then
                VMRegHistoryWithProgID.StopSearch()
                VMRegHistoryWithProgID = Nothing
            End If
            If VMRegHistoryUserChoice IsNot Nothing Then
                VMRegHistoryUserChoice.StopSearch()
                VMRegHistoryUserChoice = Nothing
            End If
            If VMRegHistoryRunMRU IsNot Nothing Then
                VMRegHistoryRunMRU.StopSearch()
                VMRegHistoryRunMRU = Nothing
            End If
            If VMRegStartMenu IsNot Nothing Then
                VMRegStartMenu.StopSearch()
                VMRegStartMenu = Nothing
            End If
            If VMRegFont IsNot Nothing Then
                VMRegFont.StopSearch()
                VMRegFont = Nothing
            End If
            If VMRegHelp IsNot Nothing Then
                VMRegHelp.StopSearch()
                VMRegHelp = Nothing
            End If
            If VMRegMedia IsNot Nothing Then
                VMRegMedia.StopSearch()
                VMRegMedia = Nothing
            End If
            If VMRegMedia1 IsNot Nothing Then
                VMRegMedia1.StopSearch()
                VMRegMedia1 = Nothing
            End If
            If VMRegMedia2 IsNot Nothing Then
                VMRegMedia2.StopSearch()
                VMRegMedia2 = Nothing
            End If
            If VMRegDeepScan IsNot Nothing Then
                VMRegDeepScan.StopSearch()
                VMRegDeepScan = Nothing
            End If
            If VMRegDeepScan1 IsNot Nothing Then
                VMRegDeepScan1.StopSearch()
                VMRegDeepScan1 = Nothing
            End If
            If VMRegDeepScan2 IsNot Nothing Then
                VMRegDeepScan2.StopSearch()
                VMRegDeepScan2 = Nothing
            End If
            If VMRegDeepScan3 IsNot Nothing Then
                VMRegDeepScan3.StopSearch()
                VMRegDeepScan3 = Nothing
            End If
            If VMReg IsNot Nothing Then
                VMReg.StopSearch()
                VMReg = Nothing
            End If
            If VMReg1 IsNot Nothing Then
                VMReg1.StopSearch()
                VMReg1 = Nothing
            End If
            ' Cancel leaves Label1 showing LanguageBD(187) and sets rsp to True. When the cancel
            ' happens during a run, the start branch's final status step reads rsp to choose the
            ' same message.
            Label1.Text = ""
            Label1.Visible = True
            Label1.Text = LanguageBD(187)
            ScanButton.Text = LanguageBD(147)
            ProgressBar2.Visible = False
            JButtState1 = 1
            rsp = True
            NowAutoScanRun = False
            AdaptControls(True)
        Else
        ' When Button9 is showing, its click handler runs first, as though the user had clicked
        ' it.
        If Button9.Visible = True Then
            Button9_Click(Me, EventArgs.Empty)
        End If
        rsp = False
        ProgressBar2.Visible = True
        ScanButton.Text = LanguageBD(185)
        Label1.Text = LanguageBD(156)
        Dim u As Integer
        ' The four TrI slots are emptied so nothing from a previous run carries over.
        For u = 0 To 3
            TrI(u) = ""
        Next
        u = 0
        ' DoEvents lets the form repaint the new button text and label before the slower setup
        ' work.
        Application.DoEvents()
        NowAutoScanRun = True
        GetENV()
        JButtState1 = 77
        AdaptControls(True)
        ' The status is set to 1 only after the controls are adapted. From here on, each category
        ' gate and the cancel branch key off this value.
        RegErrorScannStatus = 1
        Application.DoEvents()
        ListView1.Visible = False
        ErrLShow = False
        If Me.TabControl1.SelectedIndex = 0 Then
            SetCTRL(0)

        End If

        ProgressBar2.Value = 0
        ListView1.Items.Clear()
        ' LabelsNameCountErr is pointed at Label16 before AddTextErrCount runs, which receives the
        ' now-zero item count of the cleared list.
        LabelsNameCountErr = Label16
        AddTextErrCount(ListView1.Items.Count.ToString)
        If LinkLabel2.Tag = " " Then
            Ppc = -1
        End If

        Panel1.Visible = True
        Panel1.Refresh()
        Application.DoEvents()
        ' A fresh hidden ListView with checkboxes and five columns replaces the previous one. The
        ' closing loop indexes it with the same index as ListView1, so it is expected to receive
        ' items in step with ListView1 during the category scans.
        AutoScanErrInitCheck = Nothing
        AutoScanErrInitCheck = New ListView
        AutoScanErrInitCheck.CheckBoxes = True
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")

        AutoScanErrInitCheck.Items.Clear()
        ' Menu items tagged "0" are checked and the rest unchecked, which resets the drop-down
        ' selection.
        For Each mi As ToolStripMenuItem In ToolStripDropDownButton2.DropDownItems
            If mi.Tag = "0" Then
                mi.Checked = True
            Else
                mi.Checked = False

            End If
        Next
        ToolStripLabel1.Text = LanguageBD(164) & " " & "0"
        ' PictureBox19 to PictureBox30 are the twelve category indicators. Each goes back to
        ' checkbox1a here, shows arrow while its category runs, and shows checkbox11 once it is
        ' done.
        PictureBox19.Image = My.Resources.checkbox1a
        PictureBox20.Image = My.Resources.checkbox1a
        PictureBox21.Image = My.Resources.checkbox1a
        PictureBox22.Image = My.Resources.checkbox1a
        PictureBox23.Image = My.Resources.checkbox1a
        PictureBox24.Image = My.Resources.checkbox1a
        PictureBox25.Image = My.Resources.checkbox1a
        PictureBox26.Image = My.Resources.checkbox1a
        PictureBox27.Image = My.Resources.checkbox1a
        PictureBox28.Image = My.Resources.checkbox1a
        PictureBox29.Image = My.Resources.checkbox1a
        PictureBox30.Image = My.Resources.checkbox1a
        ' The ignore list in Data\RegIgnore.jc under the application path is loaded into memory
        ' before any category scan.
        GetIgnore(AppPath(False) & "Data\RegIgnore.jc", IgnoredLoad.InMemory, 0, False)
        Application.DoEvents()
        ' Every category block has the same shape. It runs only while RegErrorScannStatus is still
        ' 1 and its SettingAPP flag is "1"; Pp is zeroed, Timer3 runs only for the length of the
        ' scan call, and CurrentSearchCategory is set. For example, SettingAPP(7) = "1" runs
        ' category 3, StartUP, with PictureBox22 and Label7. If the status drops to 0 while one
        ' category runs, as the cancel branch sets it, every later block is skipped.
        If RegErrorScannStatus = 1 Then
            If SettingAPP(4) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 0
                PictureBox19.Image = My.Resources.arrow
                ' Label1 is forced visible unless Form14.GroupBox4 currently has this form as its
                ' parent.
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                ' When Form6 is showing, its Label2 gets LanguageBD(190) followed by this
                ' category's label text, and templbl keeps a copy of that text.
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label4.Text
                    templbl = Form6.Label2.Text
                End If
                ActiveXCOM()
                Timer3.Enabled = False
                PictureBox19.Visible = True
                PictureBox19.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(5) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 1
                PictureBox20.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label5.Text
                    templbl = Form6.Label2.Text
                End If
                FileTyped()
                Timer3.Enabled = False
                PictureBox20.Visible = True
                PictureBox20.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(6) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 2
                PictureBox21.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label6.Text
                    templbl = Form6.Label2.Text
                End If
                AppPathes()
                Timer3.Enabled = False
                PictureBox21.Visible = True
                PictureBox21.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(7) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 3

                PictureBox22.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label7.Text
                    templbl = Form6.Label2.Text
                End If
                StartUP()
                Timer3.Enabled = False
                PictureBox22.Visible = True
                PictureBox22.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(8) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 4
                PictureBox23.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label8.Text
                    templbl = Form6.Label2.Text
                End If
                SharedDLL()
                Timer3.Enabled = False
                PictureBox23.Visible = True
                PictureBox23.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(9) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 5
                PictureBox24.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label9.Text
                    templbl = Form6.Label2.Text
                End If
                Uninstall()
                Timer3.Enabled = False
                PictureBox24.Visible = True
                PictureBox24.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(10) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 6
                PictureBox25.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label10.Text
                    templbl = Form6.Label2.Text
                End If
                History()
                Timer3.Enabled = False
                PictureBox25.Visible = True
                PictureBox25.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(11) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 7
                PictureBox26.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label11.Text
                    templbl = Form6.Label2.Text
                End If
                StartMenu()
                Timer3.Enabled = False
                PictureBox26.Visible = True
                PictureBox26.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(12) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 8
                PictureBox27.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label12.Text
                    templbl = Form6.Label2.Text
                End If
                FontsV()
                Timer3.Enabled = False

                PictureBox27.Visible = True
                PictureBox27.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(13) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 9
                PictureBox28.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label13.Text
                    templbl = Form6.Label2.Text
                End If
                Helps()
                Timer3.Enabled = False
                PictureBox28.Visible = True
                PictureBox28.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(14) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 10
                PictureBox29.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label14.Text
                    templbl = Form6.Label2.Text
                End If
                MediaV()
                Timer3.Enabled = False
                PictureBox29.Visible = True
                PictureBox29.Image = My.Resources.checkbox11
            End If
        End If
        If RegErrorScannStatus = 1 Then
            If SettingAPP(15) = "1" Then
                Pp = 0
                Timer3.Enabled = True
                CurrentSearchCategory = 11
                PictureBox30.Image = My.Resources.arrow
                If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
                If Form6.Visible = True Then
                    Form6.Label2.Text = LanguageBD(190) & " " & Label15.Text
                    templbl = Form6.Label2.Text
                End If
                DeepScan()
                Timer3.Enabled = False
                PictureBox30.Visible = True
                PictureBox30.Image = My.Resources.checkbox11
                ' After a deep scan, an AutoScanPatchN of 0 becomes 2. That value switches the
                ' check loop below to its filtered mode and triggers the Label5 and Label15
                ' strikeout at the end.
                If AutoScanPatchN = 0 Then AutoScanPatchN = 2
            End If
        End If
        ' LV1NotChange stays True for the whole bulk check and is cleared right after the loop.
        LV1NotChange = True

        Dim mr As Integer = 0

        For i = 0 To ListView1.Items.Count - 1
            ' Filtered mode applies when AutoScanPatchN is 2 or jb7(2) is not "195". In that mode,
            ' items tagged "21" or whose tag contains "11" stay unchecked; for example, tags "12"
            ' and "5" are checked while "11", "110" and "21" are not. Otherwise every found item
            ' is checked. Each check is mirrored on the AutoScanErrInitCheck item at the same
            ' index.
            If AutoScanPatchN = 2 Or jb7(2) <> "195" Then
                If Not ListView1.Items(i).Tag = "21" Then
                    If ListView1.Items(i).Tag.ToString.Contains("11") = False Then
                        ListView1.Items(i).Checked = True
                        AutoScanErrInitCheck.Items(i).Checked = True
                    End If
                End If
            Else
                ListView1.Items(i).Checked = True
                AutoScanErrInitCheck.Items(i).Checked = True
            End If

            ' mr counts items so that DoEvents runs once every eleven items. This keeps the window
            ' responsive on long result lists without pumping messages for each item.
            mr += 1
            If mr > 10 Then
                Application.DoEvents()
                mr = 0
            End If
        Next

        LV1NotChange = False
        ' The toolbar label shows the total item count and adds the checked count only when
        ' something is checked. For example, 40 items with 35 checked gives LanguageBD(164) 40 |
        ' LanguageBD(162) 35.
        If AutoScanErrInitCheck.CheckedItems.Count > 0 Then
            Me.ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count & " | " & LanguageBD(162) & " " & AutoScanErrInitCheck.CheckedItems.Count
        Else
            Me.ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count
        End If
        If Form6.Visible Then
            ' Form6's LinkLabel31 reports ListView1's checked count only while CurAutoOperation is
            ' above 0.
            If CurAutoOperation > 0 Then
                Form6.LinkLabel31.Text = LanguageBD(202) & ": " & ListView1.CheckedItems.Count & " " & LanguageBD(196)
            End If

        End If
        ' A status still at 1 means the run finished without a cancel, so LanguageBD(186) is
        ' shown. A cancel during the run set the status to 0 and rsp to True, so LanguageBD(187)
        ' is shown and rsp is cleared.
        If RegErrorScannStatus = 1 Then
            If Not Form14.GroupBox4.Parent Is Me Then Label1.Visible = True
            Label1.Text = LanguageBD(186)
        Else
            If rsp = True Then
                Label1.Text = LanguageBD(187)
                rsp = False
            End If
        End If
        ' The status is cleared in either case, so the next call starts a new scan instead of
        ' cancelling.
        RegErrorScannStatus = 0

        ' Under the same condition as the filtered check mode, AutoScanPatchN is reset to 0 for
        ' the next run. When Form6 is hidden, the Label5 and Label15 category names are also drawn
        ' struck out.
        If AutoScanPatchN = 2 Or jb7(2) <> "195" Then
            AutoScanPatchN = 0
            If Not Form6.Visible Then
                Label15.Font = New Font(Label15.Font.Name, Label15.Font.Size, FontStyle.Strikeout)
                Label5.Font = New Font(Label5.Font.Name, Label5.Font.Size, FontStyle.Strikeout)
            End If
        End If

        End If
        ' These final resets run after both the cancel and the start branch. They restore the scan
        ' button text, hide the progress bar, set JButtState1 back to 1 and NowAutoScanRun to
        ' False, and re-adapt the controls.
        ScanButton.Text = LanguageBD(147)
        ProgressBar2.Visible = False
        JButtState1 = 1
        NowAutoScanRun = False
        AdaptControls(True)
    End Sub
End Class
