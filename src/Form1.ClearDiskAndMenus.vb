' Form1's disk-cleaning, registry-error menu, tab switching and one-click reset code, sharing
' module-level flags and totals such as NowIsDelFile, StopTabW, CurrentTabView, AllSizeF and
' DiskClrAllSelSize. ClearDiskJ deletes what the checked ListView9 rows point to and subtracts
' each removed row from the size totals. The ListView1 right-click menu appends one column of the
' selected row to the ignore file. TabControl1_Click turns the chosen tab into a CurrentTabView
' code and fills some lists on their first visit. Start1Click stops running scans, clears all
' result lists, shows Form6 modally, then restores the layout and clears the same state again.
Imports WindowsApplication1.Module1
Imports System.Runtime.InteropServices
Imports System.IO
Imports WindowsApplication1.PCRepair
Imports Microsoft.Win32

'Form1
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks ListView9 from the last row to the first, so RemoveAt never shifts a row not yet
    ''' visited. Under On Error Resume Next a failed delete just moves on; whether the path still
    ''' exists afterwards decides if the row stays. When no row is checked, only DiskClrAllsize is
    ''' reset to 0.
    ''' </summary>
    Public Sub ClearDiskJ()
        On Error Resume Next

        ' DiskClrAllsize: размер очищаемых данных
        DiskClrAllsize = 0
        If ListView9.CheckedItems.Count > 0 Then
        ' templbl3, PBstr and Label26 carry the status text while Timer5 runs; the timer and the
        ' label are both switched off after the loop.
        templbl3 = LanguageBD(243)
        PBstr = ""
        Timer5.Enabled = True
        Label26.Text = LanguageBD(243)
        Label26.Visible = True
        ProgressBar6.Style = ProgressBarStyle.Blocks
        ProgressBar6.Value = 0
        ProgressBar6.Step = 1
        ProgressBSleep = 0
        ProgressBar6.Maximum = 1
        ProgressBar6.Maximum = ListView9.CheckedItems.Count + 1
        ' Maximum is the checked count plus one, so the bar shows only for two or more checked
        ' rows: 2 rows give Maximum 3, which passes the > 2 test, while 1 row gives 2 and stays
        ' hidden.
        If ProgressBar6.Maximum > 2 Then ProgressBar6.Visible = True
        Dim intDel As Integer
        ' DiskClrAllsize starts as the Tag sizes of every row, checked or not; subtracting each
        ' removed row below leaves it equal to the size still listed.
        For intDel = ListView9.Items.Count - 1 To 0 Step -1
            DiskClrAllsize += Val(ListView9.Items(intDel).Tag)
        Next intDel
        Dim intDeleteIndex As Integer
        Dim StrFilefForDial As String
        intDeleteIndex = 0
        For intDel = ListView9.Items.Count - 1 To 0 Step -1
            ' DoEvents keeps the form responsive and lets a stop request set StopDelFile to 1,
            ' which ends the loop before the next row; rows already handled stay removed.
            Application.DoEvents()
            intDeleteIndex = 0
            StrFilefForDial = ""
            If StopDelFile = 1 Then Exit For
            If ListView9.Items(intDel).Checked Then
                Dim blnNotDeleted As Boolean = False
                ' SubItems(1).Tag picks how the row is cleaned: "Recycle Bin" empties the bin,
                ' "IE" passes the column text to delurlcache, and anything else treats the text as
                ' a file or folder path. For the first two, blnNotDeleted stays False, so the row
                ' is always removed.
                If ListView9.Items(intDel).SubItems(1).Tag = "Recycle Bin" Then
                    ClearRecycleBin()
                Else
                    If ListView9.Items(intDel).SubItems(1).Tag = "IE" Then
                        delurlcache(ListView9.Items(intDel).SubItems(1).Text)
                    Else
                        Dim strPatch As String
                        strPatch = ListView9.Items(intDel).SubItems(1).Text
                        ' Both File.Delete and DeleteDirectory are tried because the row does not
                        ' say whether the path is a file or a folder; the call that does not fit
                        ' fails and is skipped.
                        DRO(strPatch)
                        System.IO.File.Delete(strPatch)
                        ' ThrowIfDirectoryNonEmpty leaves a folder that still has contents in
                        ' place; the error is skipped and the row is then kept below.
                        My.Computer.FileSystem.DeleteDirectory(strPatch, FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)
                        ' The row counts as removed only if neither a file nor a folder exists at
                        ' the path afterwards.
                        blnNotDeleted = System.IO.File.Exists(strPatch) Or System.IO.Directory.Exists(strPatch)
                        ' A Tag of "True" also prunes parent folders left empty, one level per
                        ' pass. The bound is the count of backslash-separated parts, so
                        ' C:\a\b\f.txt allows at most 4 passes; the climb stops at the first
                        ' parent that is a system path, is not empty, or is refused by NotDelF.
                        If ListView9.Items(intDel).SubItems(1).Tag = "True" Then
                            StrFilefForDial = strPatch
                            For intDeleteIndex = 0 To Split(strPatch, "\").Length - 1
                                If IsSysPath(GetOnlyPathFolder(StrFilefForDial)) = False Then
                                    If IsEmptyFolder(GetOnlyPathFolder(StrFilefForDial)) = True Then
                                        If NotDelF(GetOnlyPathFolder(StrFilefForDial)) = False Then
                                            My.Computer.FileSystem.DeleteDirectory(GetOnlyPathFolder(StrFilefForDial), FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)
                                            ' StrFilefForDial moves up to the folder just deleted,
                                            ' so the next pass checks that folder's parent.
                                            StrFilefForDial = GetOnlyPathFolder(StrFilefForDial)
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                            Next intDeleteIndex
                        End If
                    End If
                End If
                ' The three totals follow the rows removed from the list; a path still on disk
                ' keeps its row and its size.
                If Not blnNotDeleted Then
                    DiskClrAllsize -= Val(ListView9.Items(intDel).Tag)
                    DiskClrAllSelSize -= Val(ListView9.Items(intDel).Tag)
                    AllSizeF -= Val(ListView9.Items(intDel).Tag)

                    ListView9.Items.RemoveAt(intDel)
                End If
                ProgressBar6.Value = ProgressBar6.Value + 1
                ProgressBSleep = ProgressBSleep + 1
                ' With 49 or more checked rows, the bar repaints only every fifth row. For
                ' example, 100 rows give 20 repaints.
                If ProgressBar6.Maximum > 49 Then
                    If ProgressBSleep >= 5 Then
                        ProgressBar6.Refresh()
                        ProgressBSleep = 0
                    End If
                Else
                    ProgressBar6.Refresh()
                End If
            End If
        Next intDel
        ' The selected-size link on Form6 is refreshed when either Form6 or Form8 is showing,
        ' using DiskClrAllSelSize after the subtractions above.
        If (Form6.Visible = True) Or (Form8.Visible = True) Then Form6.LinkLabel32.Text = LanguageBD(203) + ": " + GetSize(DiskClrAllSelSize)
        ' Setting Value to Maximum before hiding fills the bar even when the loop stopped early or
        ' some rows were kept.
        ProgressBar6.Value = ProgressBar6.Maximum
        ProgressBar6.PerformStep()
        ProgressBar6.Visible = False
        Timer5.Enabled = False
        Label26.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' On a right-click with exactly one row selected, each menu item is shown only if its column
    ''' is not blank after Trim: ToolStripMenuItem3 for the main text, ToolStripMenuItem4 for column
    ''' 1 and ToolStripMenuItem2 for column 2. The menu then opens at the click point relative to
    ''' ListView1.
    ''' </summary>
    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        If ListView1.SelectedItems.Count = 1 Then
            If e.Button = MouseButtons.Right Then
                If Trim(ListView1.SelectedItems(0).SubItems(2).Text) = "" Then
                    ToolStripMenuItem2.Visible = False
                Else
                    ToolStripMenuItem2.Visible = True
                End If
                If Trim(ListView1.SelectedItems(0).SubItems(1).Text) = "" Then
                    ToolStripMenuItem4.Visible = False
                Else
                    ToolStripMenuItem4.Visible = True
                End If
                If Trim(ListView1.SelectedItems(0).Text) = "" Then
                    ToolStripMenuItem3.Visible = False
                Else
                    ToolStripMenuItem3.Visible = True
                End If
                ContextMenuStrip1.Show(ListView1, New System.Drawing.Point(e.X, e.Y))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each of the three menu handlers appends one column of the selected row to Data\RegIgnore.jc
    ''' under the application folder, with a code per column: "1" for column 2, "3" for column 1 and
    ''' "2" for the main text.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        If ListView1.SelectedItems.Count = 1 Then AddInIgnore(AppPath(False) + "Data\RegIgnore.jc", ListView1.SelectedItems(0).SubItems(2).Text, "1", False, True, 0)
    End Sub

    ''' <summary>
    ''' Reads SelectedItems(0) without checking the count, relying on ListView1_MouseUp having
    ''' opened the menu only for a single selection.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        AddInIgnore(AppPath(False) + "Data\RegIgnore.jc", ListView1.SelectedItems(0).SubItems(1).Text, "3", False, True, 0)
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        AddInIgnore(AppPath(False) + "Data\RegIgnore.jc", ListView1.SelectedItems(0).Text, "2", False, True, 0)
    End Sub

    ''' <summary>
    ''' Records the tab the user switched to as a CurrentTabView code and fills some tabs' lists on
    ''' their first visit. It does nothing while StopTabW is True, which Start1Click sets while it
    ''' selects tabs itself, or until AppLoadComplete equals LoadAppsTask.LoadSmRules.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        If StopTabW = True Then Exit Sub
        If AppLoadComplete <> LoadAppsTask.LoadSmRules Then Exit Sub
        PreTabView = CurrentTabView
        CurrentTabView = Val(TabControl1.SelectedIndex) + 10
        ' While a deletion runs with its progress bar visible, returning to tab 1 ends and then
        ' restarts ListView9's update and layout suspension, so the list repaints once and stays
        ' suspended afterwards.
        If NowIsDelFile = 1 Then
            If TabControl1.SelectedIndex = 1 Then
                If ProgressBar6.Visible = True Then
                    ListView9.EndUpdate()
                    ListView9.ResumeLayout()
                    ListView9.SuspendLayout()
                    ListView9.BeginUpdate()
                End If
            End If
        End If
        ' Every case reassigns PreTabView from CurrentTabView, which already holds SelectedIndex +
        ' 10, and some cases then overwrite CurrentTabView. For example, tab 4 leaves PreTabView
        ' at 14 and CurrentTabView at 4, while tab 1 leaves both at 11.
        Select Case TabControl1.SelectedIndex
            'Чистка диска
            Case 0, 1, 2
                Timer2.Enabled = False
                'выбираем раздел
                PreTabView = CurrentTabView
                CurrentTabView = CurrentTabView
                Select Case TabControl1.SelectedIndex
                    Case 0
                        CurrentTabView = 10
                    Case 1
                        CurrentTabView = 11
                    Case 2
                        CurrentTabView = 12
                End Select
                ' Codes 10 to 19 belong to the first three tabs; any value outside that range
                ' falls back to 10.
                If CurrentTabView < 10 Or CurrentTabView > 19 Then CurrentTabView = 10

                'Очистка реестра
            Case 3
                ItelectModeStop = 0
                Timer4.Enabled = False
                Timer2.Enabled = False
                'Прописываем программы
                If LoadSoftKeyFirst = 0 Then
                    ' LoadSoftKeyFirst makes SoftwareKeys fill ListView3 only on the first visit.
                    ' SetWinStyle(2, False) and SetWinStyle(2, True) bracket the load, and the
                    ' suspended list draws once at the end.
                    LoadSoftKeyFirst = 1
                    SetWinStyle(2, False)
                    ListView3.SuspendLayout()
                    ListView3.BeginUpdate()
                    SoftwareKeys()
                    ListView3.EndUpdate()
                    ListView3.ResumeLayout()
                    SetWinStyle(2, True)
                End If
                'выбираем раздел
                PreTabView = CurrentTabView
                CurrentTabView = CurrentTabView
                Select Case TabControl1.SelectedIndex
                    Case 3
                        CurrentTabView = 30
                    Case 4
                        CurrentTabView = 31
                End Select
                ' Codes 30 to 39 belong to the registry tab; any value outside that range falls
                ' back to 30.
                If CurrentTabView < 30 Or CurrentTabView > 39 Then CurrentTabView = 30

            Case 4
                Timer2.Enabled = False
                ' StartUPRunKeys runs on the first visit only, while SetWinStyle(3, True) is
                ' applied on every visit.
                If StartUPSoftKeyFirst = 0 Then
                    StartUPSoftKeyFirst = 1
                    StartUPRunKeys()
                End If
                SetWinStyle(3, True)
                PreTabView = CurrentTabView
                CurrentTabView = 4
            Case 5
                ' Tab 5 turns Timer2 on and Timer4 off, and sets ItelectModeStop to 1 where tab 3
                ' sets it to 0.
                ItelectModeStop = 1
                Timer4.Enabled = False
                PreTabView = CurrentTabView
                CurrentTabView = 5
                Label31.Text = ""
                Timer2.Enabled = True
                ' The uninstall list is rebuilt only when neither ItelectModeIsWork nor
                ' RefreshIsWork is 7 and VirtualLVUninstallM is empty. This branch holds
                ' ItelectModeIsWork and NowIsGetUnistal at 7 during the load, then sets them to 1
                ' and 0 afterwards.
                If ItelectModeIsWork = 7 Or RefreshIsWork = 7 Then
                Else
                    If VirtualLVUninstallM.Count <= 0 Then
                        TextBox2.Text = ""
                        TextBox2.Enabled = False
                        NowIsGetUnistal = 7
                        ItelectModeIsWork = 7
                        ProgressBar3.Visible = True
                        ListView5.Items.Clear()
                        SetWinStyle(4, False)
                        ListView5.SuspendLayout()
                        ListView5.BeginUpdate()
                        UninstallManagers()
                        WorkUnistalShow()
                        ItelectModeIsWork = 1
                        ListView5.EndUpdate()
                        ListView5.ResumeLayout()
                        SetWinStyle(4, True)
                        NowIsGetUnistal = 0
                        ' The label shows the rows now in ListView5 over the entries in
                        ' VirtualLVUninstallM, for example 40 / 120 when 40 of 120 entries are
                        ' listed.
                        ToolStripLabel6.Text = LanguageBD(391) + " " + CStr(ListView5.Items.Count) + " / " + CStr(VirtualLVUninstallM.Count)
                    End If
                    ' ProgressBar3 is hidden and TextBox2 re-enabled whenever neither flag is 7,
                    ' even when no reload was needed.
                    ProgressBar3.Visible = False
                    TextBox2.Enabled = True
                End If
                ' OneClickUninstallBTN limits this extra WorkUnistalShow call to the first visit.
                If OneClickUninstallBTN = 0 Then
                    OneClickUninstallBTN = 1
                    WorkUnistalShow()
                End If
                If ItelectModeIsWork = 7 Then
                End If
            Case 6
                PreTabView = CurrentTabView
                CurrentTabView = 6
        End Select
    End Sub
    ''' <summary>
    ''' Returns at once while a file or history deletion runs. If an automatic scan is running, it
    ''' asks the user first and returns on No; on Yes it raises the stop flags for the three scans
    ''' and the IE search before resetting everything.
    ''' </summary>
    Public Function Start1Click() As Boolean
        On Error Resume Next
        Me.Focus()
        If (NowIsDelFile = 1) Or (NowIsDelHistory = 1) Then Exit Function
        If (NowAutoScanRun = True) Or (NowAutoScanRun1 = True) Or (NowAutoScanRun2 = True) Then
            If MsgBox(LanguageBD(261), vbYesNo, "JCleaner") = vbYes Then
                stopwithoneclick = True
                stopwithoneclick1 = True
                stopwithoneclick2 = True
                StopIEsEARCH = 1
            Else
                Exit Function
            End If
        End If
        Timer3.Enabled = False
        CurAutoOperation = 0
        StopOneClickAutoScan()
        ScanButton.Visible = False
        Button39.Visible = False
        Button40.Visible = False
        RegErrorScannStatus = 0
        Panel1.Visible = True
        ProgressBar2.Value = 0
        ListView1.Items.Clear()
        AutoScanErrInitCheck = Nothing
        ' AutoScanErrInitCheck is rebuilt as a detached ListView with checkboxes and five empty
        ' columns.
        AutoScanErrInitCheck = New System.Windows.Forms.ListView With {.CheckBoxes = True}
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Items.Clear()
        'Программы на Автозапуске
        Dim ItelectStartCItem As ToolStripMenuItem
        ' Dropdown items tagged "0" are checked and all the others are cleared.
        For Each ItelectStartCItem In ToolStripDropDownButton2.DropDownItems
            If ItelectStartCItem.Tag = "0" Then
                ItelectStartCItem.Checked = True
            Else
                ItelectStartCItem.Checked = False
            End If
        Next
        ToolStripLabel1.Text = LanguageBD(164) + " " + "0"
        ' The twelve picture boxes 19 to 30 are reset to the checkbox1a image and shown.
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
        PictureBox19.Visible = True
        PictureBox20.Visible = True
        PictureBox21.Visible = True
        PictureBox22.Visible = True
        PictureBox23.Visible = True
        PictureBox24.Visible = True
        PictureBox25.Visible = True
        PictureBox26.Visible = True
        PictureBox27.Visible = True
        PictureBox28.Visible = True
        PictureBox29.Visible = True
        PictureBox30.Visible = True
        Label1.Text = ""
        Label1.Visible = True
        Label1.Text = LanguageBD(188)
        ScanButton.Text = LanguageBD(147)
        JButtState1 = 1
        LabelsNameCountErr = Label16
        ' ListView1 was just cleared, so this passes "0" to AddTextErrCount, with Label16 set as
        ' the target just above.
        AddTextErrCount(ListView1.Items.Count.ToString())
        'Обнуление на перекомпоновка состав
        DiskCleanScannStatus = 0
        StopFingFileAndFolder()
        Button39.Text = LanguageBD(147)
        ToolStripLabel2.Text = LanguageBD(164) + " " + "0"
        ProgressBar6.Visible = False
        ProgressBar6.Value = 0
        ListView9.Items.Clear()
        AllSizeF = 0
        ' StopDelFile returns to 0 so that a later ClearDiskJ does not stop at its first row.
        StopDelFile = 0
        'Обнуление на перекомпоновка покзатели регистра
        HistoryScannStatus = 0
        ' Any running history search is stopped before its reference is dropped.
        If (VMRegHistoryFind IsNot Nothing) Then
            VMRegHistoryFind.StopSearch()
            VMRegHistoryFind = Nothing
        End If
        Button40.Text = LanguageBD(147)
        ProgressBar5.Visible = False
        ProgressBar5.Value = 0
        ToolStripLabel3.Text = LanguageBD(164) + " " + "0"
        ListView7.Items.Clear()
        StopSearchFS = 0

        ' The size of the current tab's list is saved, and after Form6 closes every tab's list is
        ' given that size. When tab 5 is current outside Details view, ListView5 is stored 10
        ' wider and later set 10 narrower, so it gets back its width; tab 6 stores its page size
        ' adjusted by +9 and -2.
        Select Case TabControl1.SelectedIndex
            Case 0
                LVsizeDef_W = ListView1.Width
                LVsizeDef_H = ListView1.Height
            Case 1
                LVsizeDef_W = ListView9.Width
                LVsizeDef_H = ListView9.Height
            Case 2
                LVsizeDef_W = ListView7.Width
                LVsizeDef_H = ListView7.Height
            Case 3
                LVsizeDef_W = ListView3.Width
                LVsizeDef_H = ListView3.Height
            Case 4
                LVsizeDef_W = ListView4.Width
                LVsizeDef_H = ListView4.Height
            Case 5
                If ListView5.View = View.Details Then
                    LVsizeDef_W = ListView5.Width
                    LVsizeDef_H = ListView5.Height
                Else
                    LVsizeDef_W = ListView5.Width + 10
                    LVsizeDef_H = ListView5.Height
                End If
            Case 6
                LVsizeDef_W = TabPage10.Width + 9
                LVsizeDef_H = TabPage10.Height - 2
                Me.Refresh()
        End Select
        ' TabControl1's bounds and selected tab are saved here and written back after the dialog.
        TabAutoLeft = TabControl1.Left
        TabAutoTop = TabControl1.Top
        TabAutoWight = TabControl1.Width
        TabAutoHeight = TabControl1.Height
        Dim TabAutoIndex3 As Integer = TabControl1.SelectedIndex
        ' With setting 100 at "1", if any of Form14's group boxes 5, 6 and 7 sits on tab pages 1
        ' to 3, all three are moved back onto Form14 with GroupBox2's bounds and their lists are
        ' shown. Otherwise Button9_Click runs when Form14's GroupBox4 is on this form.
        If SettingAPP(100) = "1" Then
            If Form14.GroupBox5.Parent Is TabPage1 Or Form14.GroupBox6.Parent Is TabPage2 Or Form14.GroupBox7.Parent Is TabPage3 Then
                Form14.GroupBox5.Parent = Form14
                If ErrLShow = True Then ListView1.Visible = True
                Form14.GroupBox5.Left = Form14.GroupBox2.Left
                Form14.GroupBox5.Top = Form14.GroupBox2.Top
                Form14.GroupBox5.Width = Form14.GroupBox2.Width
                Form14.GroupBox5.Height = Form14.GroupBox2.Height
                Form14.GroupBox6.Parent = Form14
                ListView9.Visible = True
                Form14.GroupBox6.Left = Form14.GroupBox2.Left
                Form14.GroupBox6.Top = Form14.GroupBox2.Top
                Form14.GroupBox6.Width = Form14.GroupBox2.Width
                Form14.GroupBox6.Height = Form14.GroupBox2.Height
                Form14.GroupBox7.Parent = Form14
                ListView7.Visible = True
                Form14.GroupBox7.Left = Form14.GroupBox2.Left
                Form14.GroupBox7.Top = Form14.GroupBox2.Top
                Form14.GroupBox7.Width = Form14.GroupBox2.Width
                Form14.GroupBox7.Height = Form14.GroupBox2.Height
                Button9.Visible = False
            Else
                If Form14.GroupBox4.Parent Is Me Then
                    Button9_Click(Me, EventArgs.Empty)
                End If
            End If
        End If
        ' The window state is captured before the dialog, so maximized or normal can be reapplied
        ' afterwards.
        Dim WinIsMaximum As Boolean = False
        If WindowState = FormWindowState.Maximized Then
            WinIsMaximum = True
        End If


        ' ShowDialog blocks until Form6 is closed, so everything below runs only after that; Form6
        ' is disposed right after.
        Form6.ShowDialog(Me)
        Form6.Dispose()




        Me.SuspendLayout()
        Me.Visible = True

        TabControl1.Left = TabAutoLeft
        TabControl1.Top = TabAutoTop
        TabControl1.Width = TabAutoWight
        TabControl1.Height = TabAutoHeight
        SetWinStyle(0, False)
        SetWinStyle(6, False)
        SetWinStyle(8, False)
        ' StopTabW stays True while the tabs are selected one by one, so TabControl1_Click returns
        ' at once if it is raised. Each list is sized while its own tab is selected, and the saved
        ' tab is restored after the flag is cleared.
        StopTabW = True
        TabControl1.SelectedIndex = 0
        ListView1.Width = LVsizeDef_W
        ListView1.Height = LVsizeDef_H
        TabControl1.SelectedIndex = 2
        ListView7.Width = LVsizeDef_W
        ListView7.Height = LVsizeDef_H
        TabControl1.SelectedIndex = 1
        ListView9.Width = LVsizeDef_W
        ListView9.Height = LVsizeDef_H
        TabControl1.SelectedIndex = 3
        ListView3.Width = LVsizeDef_W
        ListView3.Height = LVsizeDef_H
        TabControl1.SelectedIndex = 4
        ListView4.Width = LVsizeDef_W
        ListView4.Height = LVsizeDef_H
        TabControl1.SelectedIndex = 5
        If ListView5.View = View.Details Then
            ListView5.Width = LVsizeDef_W
            ListView5.Height = LVsizeDef_H
        Else
            ListView5.Width = LVsizeDef_W - 10
            ListView5.Height = LVsizeDef_H
        End If

        StopTabW = False
        TabControl1.SelectedIndex = TabAutoIndex3
        ListView1.Visible = False
        ErrLShow = False
        SetCTRL(TabControl1.SelectedIndex)
        TabControl1.Visible = True
        SetBtnPos()
        ' NeedRescanReg, saveBackUpinOneF, PathForOneBackF and the three auto-scan running flags
        ' are cleared only after the dialog.
        NeedRescanReg = 0
        saveBackUpinOneF = 0
        PathForOneBackF = ""
        NowAutoScanRun = False
        NowAutoScanRun1 = False
        NowAutoScanRun2 = False
        CurAutoOperation = 0
        StopOneClickAutoScan()
        Timer3.Enabled = False
        RegErrorScannStatus = 0
        ' This reset repeats the one before the dialog, except that JButtState1 becomes 77 instead
        ' of 1, the scan buttons are not hidden, and StopDelFile and StopSearchFS are left as they
        ' are.
        ListView1.Visible = False
        ErrLShow = False
        Panel1.Visible = True
        ProgressBar2.Value = 0
        ListView1.Items.Clear()
        AutoScanErrInitCheck = Nothing
        AutoScanErrInitCheck = New System.Windows.Forms.ListView With {.CheckBoxes = True}
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Columns.Add("")
        AutoScanErrInitCheck.Items.Clear()
        'Программы на Автозапуске
        For Each ItelectStartCItem In ToolStripDropDownButton2.DropDownItems
            If ItelectStartCItem.Tag = "0" Then
                ItelectStartCItem.Checked = True
            Else
                ItelectStartCItem.Checked = False
            End If
        Next
        ToolStripLabel1.Text = LanguageBD(164) + " " + "0"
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
        PictureBox19.Visible = True
        PictureBox20.Visible = True
        PictureBox21.Visible = True
        PictureBox22.Visible = True
        PictureBox23.Visible = True
        PictureBox24.Visible = True
        PictureBox25.Visible = True
        PictureBox26.Visible = True
        PictureBox27.Visible = True
        PictureBox28.Visible = True
        PictureBox29.Visible = True
        PictureBox30.Visible = True
        Label1.Text = ""
        Label1.Visible = True
        Label1.Text = LanguageBD(188)
        ScanButton.Text = LanguageBD(147)
        JButtState1 = 77
        LabelsNameCountErr = Label16
        AddTextErrCount(ListView1.Items.Count.ToString())
        'Обнуление на перекомпоновка состав
        DiskCleanScannStatus = 0
        StopFingFileAndFolder()
        Button39.Text = LanguageBD(147)
        ToolStripLabel2.Text = LanguageBD(164) + " " + "0"
        ProgressBar6.Visible = False
        ProgressBar6.Value = 0
        ListView9.Items.Clear()
        AllSizeF = 0
        'Обнуление на перекомпоновка покзатели регистра
        HistoryScannStatus = 0
        If (VMRegHistoryFind IsNot Nothing) Then
            VMRegHistoryFind.StopSearch()
            VMRegHistoryFind = Nothing
        End If
        Button40.Text = LanguageBD(147)
        ProgressBar5.Visible = False
        ProgressBar5.Value = 0
        ToolStripLabel3.Text = LanguageBD(164) + " " + "0"
        ListView7.Items.Clear()

        Opacity = 1

        Me.Update()
        ' StopRefresh stays True while the window state and TabControl1 bounds are reapplied, and
        ' is cleared before ResizedForm recomputes the layout.
        StopRefresh = True
        If WinIsMaximum = True Then
            WindowState = FormWindowState.Maximized
        Else
            WindowState = FormWindowState.Normal
        End If
        Me.Refresh()
        TabControl1.Left = TabAutoLeft
        TabControl1.Top = TabAutoTop
        TabControl1.Width = TabAutoWight
        TabControl1.Height = TabAutoHeight


        StopRefresh = False
        ResizedForm()
        TabAutoLeft = 0
        Me.ResumeLayout()
        Me.PerformLayout()
        If DeleteItemsErr = True Then
            ExtF1 = 8
        End If
    End Function
    ''' <summary>
    ''' Every font change of Label15 writes the running Application.ProductVersion into
    ''' SettingAPP(78).
    ''' </summary>
    Private Sub Label15_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label15.FontChanged
        SettingAPP(78) = Application.ProductVersion
    End Sub


End Class 'Form1
'NameSpace WindowsApplication1
