' Toolbar and context-menu handlers for the main form, each dispatching on the selected tab of
' TabControl1: 0 errors, 1 disk cleaner, 2 temporary, 3 soft initializer, 4 startup manager, 5
' uninstall list. Select All and Deselect All change check states in bulk, holding
' ListNotChangeIfLoad at 0 during the loop and setting it back to 1 afterwards. They then rewrite
' the count label once and copy totals into Form6 when it is open. Refresh rebuilds a tab's list
' between BeginUpdate and EndUpdate and uses RefreshIsWork = 7 as a busy marker. The Startup
' Manager menu reads row markers that the Enable and Disable handlers write: Tag "9" for scheduled
' tasks and SubItems(1).Tag "7" for disabled entries.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.IO
Imports System.Resources
Imports System.Runtime.CompilerServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks every row of the active tab's list. On the Errors tab it skips rows whose Tag is "21"
    ''' or contains "11", unless AutoScanPatchN is nonzero and jb7(2) is "195", in which case every
    ''' row is checked.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        'Select All
        Select Case TabControl1.SelectedIndex
            Case 0 'Errors
                ' Nothing changes while Button9 is shown or while ErrLShow is False.
                If Button9.Visible = True Then Exit Sub
                If ErrLShow = False Then Exit Sub
                ' Handlers such as ListView4_ItemChecked act only while ListNotChangeIfLoad is 1,
                ' so holding it at 0 turns the loop into one bulk change with a single label
                ' update at the end.
                ListNotChangeIfLoad = 0
                ' When ToolStripMenuItem17 is checked, each check is mirrored into the
                ' AutoScanErrInitCheck row keyed by the shown row's Name.
                If ToolStripMenuItem17.Checked = True Then
                    LV1NotChange = True
                    For i As Integer = 0 To ListView1.Items.Count - 1
                        ' Filter example: a row with Tag "110" contains "11" and a row with Tag
                        ' "21" matches exactly, so both keep their current state rather than being
                        ' unchecked. With AutoScanPatchN = 3 and jb7(2) = "195", the else branch
                        ' checks them too.
                        If AutoScanPatchN = 0 Or jb7(2) <> "195" Then
                            If Not (ListView1.Items.Item(i).Tag = "21") Then
                                If Not (ListView1.Items.Item(i).Tag.ToString.Contains("11")) Then
                                    ListView1.Items.Item(i).Checked = True
                                    ' Items.Item(key) finds the mirror row by the ListView1 row's
                                    ' Name, so every shown row's Name must exist as a key in
                                    ' AutoScanErrInitCheck.
                                    AutoScanErrInitCheck.Items.Item(ListView1.Items.Item(i).Name).Checked = True
                                End If
                            End If
                        Else
                            ListView1.Items.Item(i).Checked = True
                            AutoScanErrInitCheck.Items.Item(ListView1.Items.Item(i).Name).Checked = True
                        End If
                    Next
                Else
                    ' Without mirroring, only ListView1 changes. LV1NotChange is cleared again
                    ' after the loop whichever branch ran.
                    LV1NotChange = False
                    For i As Integer = 0 To ListView1.Items.Count - 1
                        If AutoScanPatchN = 0 Or jb7(2) <> "195" Then
                            If Not (ListView1.Items.Item(i).Tag = "21") Then
                                If Not (ListView1.Items.Item(i).Tag.ToString.Contains("11")) Then
                                    ListView1.Items.Item(i).Checked = True
                                End If
                            End If
                        Else
                            ListView1.Items.Item(i).Checked = True
                        End If
                    Next
                End If
                LV1NotChange = False
                ListNotChangeIfLoad = 1
                ' The label counts AutoScanErrInitCheck, not ListView1. For example, 40 items with
                ' 12 checked gives "<text 164> 40 | <text 162> 12", and with none checked the part
                ' after the bar is dropped.
                If AutoScanErrInitCheck.CheckedItems.Count > 0 Then
                    ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count & " | " & LanguageBD(162) & " " & AutoScanErrInitCheck.CheckedItems.Count
                Else
                    ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count
                End If
                ' Form6's count is rewritten only during an automatic operation (CurAutoOperation
                ' > 0), and it counts ListView1's checked rows.
                If Form6.Visible = True Then
                    If CurAutoOperation > 0 Then Form6.LinkLabel31.Text = LanguageBD(202) & ": " & ListView1.CheckedItems.Count & " " & LanguageBD(196)
                End If
            Case 1 'Disk Cleaner
                If Button9.Visible = True Then Exit Sub
                ' The total is reset before the loop but summed only when Form6 is open. Each
                ' row's Tag goes through Val, so tags "1024" and "2048" add up to 3072, and a
                ' non-numeric tag adds 0.
                DiskClrAllSelSize = 0
                ListNotChangeIfLoad = 0
                For i As Integer = 0 To ListView9.Items.Count - 1
                    ListView9.Items.Item(i).Checked = True
                Next
                ListNotChangeIfLoad = 1
                If Form6.Visible = True Then
                    For i As Integer = 0 To ListView9.Items.Count - 1
                        DiskClrAllSelSize += Val(ListView9.Items.Item(i).Tag)
                    Next
                    Form6.LinkLabel32.Text = LanguageBD(203) & ": " & GetSize(DiskClrAllSelSize)
                End If
            Case 2 'Temporary
                If Button9.Visible = True Then Exit Sub
                ListNotChangeIfLoad = 0
                For i As Integer = 0 To ListView7.Items.Count - 1
                    ListView7.Items.Item(i).Checked = True
                Next
                If ListView7.CheckedItems.Count > 0 Then
                    ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count & " | " & LanguageBD(162) & " " & ListView7.CheckedItems.Count
                Else
                    ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count
                End If
                ' Form6 gets ListView7's total row count, which equals the checked count once
                ' every row is checked. ListNotChangeIfLoad goes back to 1 only after both labels
                ' are written.
                If Form6.Visible = True Then Form6.LinkLabel33.Text = LanguageBD(204) & ": " & ListView7.Items.Count & " " & LanguageBD(197)
                ListNotChangeIfLoad = 1
            Case 3 'Soft Initializer
                If ListView3.Items.Count = 1 Then
                    IsSoftSelAll = 0
                Else
                    IsSoftSelAll = 1
                End If
                For i As Integer = 0 To ListView3.Items.Count - 1
                    ListView3.Items.Item(i).Checked = True
                    If IsSoftSelAll = 1 Then
                        If i = ListView3.Items.Count - 2 Then
                            IsSoftSelAll = 0
                        End If
                    End If
                Next
                ' The label reads its counts from ManualSoftInitCheck rather than from ListView3.
                If ManualSoftInitCheck.CheckedItems.Count > 0 Then
                    ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count & " | " & LanguageBD(162) & " " & ManualSoftInitCheck.CheckedItems.Count
                Else
                    ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count
                End If
                IsSoftSelAll = 0
            Case 4 'Startup Manager
                ' ListNotChangeIfLoad is not lowered here, so ListView4_ItemChecked rewrites
                ' ToolStripLabel5 once per row before the final rewrite below.
                For i As Integer = 0 To ListView4.Items.Count - 1
                    ListView4.Items.Item(i).Checked = True
                Next
                If ListView4.CheckedItems.Count > 0 Then
                    ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count & " | " & LanguageBD(162) & " " & ListView4.CheckedItems.Count
                Else
                    ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
                End If
            Case 5
        End Select
    End Sub

    ''' <summary>
    ''' Unchecks every row of the active tab. Unlike Select All, the Errors tab applies no Tag
    ''' filter here, so rows that Select All leaves alone are cleared too.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        'DeSelect All
        Select Case TabControl1.SelectedIndex
            Case 0
                If Button9.Visible = True Then Exit Sub
                If ErrLShow = False Then Exit Sub
                ListNotChangeIfLoad = 0
                ' Mirroring into AutoScanErrInitCheck follows ToolStripMenuItem17 exactly as in
                ' Select All, looking rows up by Name.
                If ToolStripMenuItem17.Checked = True Then
                    LV1NotChange = True
                    For i As Integer = 0 To ListView1.Items.Count - 1
                        ListView1.Items.Item(i).Checked = False
                        AutoScanErrInitCheck.Items.Item(ListView1.Items.Item(i).Name).Checked = False
                    Next
                Else
                    LV1NotChange = False
                    For i As Integer = 0 To ListView1.Items.Count - 1
                        ListView1.Items.Item(i).Checked = False
                    Next
                End If
                LV1NotChange = False
                ListNotChangeIfLoad = 1
                If AutoScanErrInitCheck.CheckedItems.Count > 0 Then
                    ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count & " | " & LanguageBD(162) & " " & AutoScanErrInitCheck.CheckedItems.Count
                Else
                    ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count
                End If
                ' Same Form6 rule as Select All: it is updated only while CurAutoOperation > 0.
                If Form6.Visible = True Then
                    If CurAutoOperation > 0 Then Form6.LinkLabel31.Text = LanguageBD(202) & ": " & ListView1.CheckedItems.Count & " " & LanguageBD(196)
                End If
            Case 1
                If Button9.Visible = True Then Exit Sub
                ListNotChangeIfLoad = 0
                For i As Integer = 0 To ListView9.Items.Count - 1
                    ListView9.Items.Item(i).Checked = False
                Next
                ListNotChangeIfLoad = 1
                If Form6.Visible = True Then
                    ' The size total is zeroed only when Form6 is open; otherwise
                    ' DiskClrAllSelSize keeps its previous value.
                    DiskClrAllSelSize = 0
                    Form6.LinkLabel32.Text = LanguageBD(203) & ": " & GetSize(DiskClrAllSelSize)
                End If
            Case 2
                If Button9.Visible = True Then Exit Sub
                ListNotChangeIfLoad = 0
                For i As Integer = 0 To ListView7.Items.Count - 1
                    ListView7.Items.Item(i).Checked = False
                Next
                ' With nothing checked, the label shows only the total, and Form6 receives a
                ' literal 0.
                ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count
                If Form6.Visible = True Then Form6.LinkLabel33.Text = LanguageBD(204) & ": " & 0 & " " & LanguageBD(197)
                ListNotChangeIfLoad = 1
            Case 3
                ' Same IsSoftSelAll sequence as Select All, so only the last uncheck event sees 0.
                If ListView3.Items.Count = 1 Then
                    IsSoftSelAll = 0
                Else
                    IsSoftSelAll = 1
                End If
                For i As Integer = 0 To ListView3.Items.Count - 1
                    ListView3.Items.Item(i).Checked = False
                    If IsSoftSelAll = 1 Then
                        If i = ListView3.Items.Count - 2 Then
                            IsSoftSelAll = 0
                        End If
                    End If
                Next
                ' The label omits the checked part without reading ManualSoftInitCheck's checked
                ' count.
                ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count
                IsSoftSelAll = 0
            Case 4
                ' Each uncheck fires ListView4_ItemChecked, because ListNotChangeIfLoad is left at
                ' its current value.
                For i As Integer = 0 To ListView4.Items.Count - 1
                    ListView4.Items.Item(i).Checked = False
                Next
                ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
            Case 5
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes the active tab's list. On Error Resume Next skips any failing statement, so the
    ''' visibility, SetWinStyle and EndUpdate/ResumeLayout steps after a failed fill still run.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        On Error Resume Next
        Me.Focus()
        Select Case TabControl1.SelectedIndex
            Case 3
                ' Skipped while ProgressBar7 is visible.
                If ProgressBar7.Visible = True Then Exit Sub
                ' The list is emptied, hidden, layout-suspended and put in BeginUpdate before
                ' SoftwareKeys refills it, so rows are added without a repaint per item. The steps
                ' are undone in reverse order, and SetWinStyle(2, ...) brackets the whole refill.
                ListView3.Items.Clear()
                SetWinStyle(2, False)
                ListView3.Visible = False
                ListView3.SuspendLayout()
                ListView3.BeginUpdate()
                SoftwareKeys()
                ListView3.EndUpdate()
                ListView3.ResumeLayout()
                ListView3.Visible = True
                SetWinStyle(2, True)
            Case 4
                ' RefreshIsWork = 7 marks a refresh in progress. Either it or ItelectModeIsWork =
                ' 7 makes a second click return at once, and it is set back to 1 once the list and
                ' label are done.
                If ItelectModeIsWork = 7 Or RefreshIsWork = 7 Then Exit Sub
                RefreshIsWork = 7
                ' Timer2 is switched off before StartUPRunKeys runs and is not switched back on
                ' here.
                Timer2.Enabled = False
                StartUPRunKeys()
                If ListView4.CheckedItems.Count > 0 Then
                    ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count & " | " & LanguageBD(162) & " " & ListView4.CheckedItems.Count
                Else
                    ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
                End If
                RefreshIsWork = 1
            Case 5
                If ItelectModeIsWork = 7 Or RefreshIsWork = 7 Then Exit Sub
                ' CTRLname14's font is reset to Regular at the same name and size.
                CTRLname14.Font = New Font(CTRLname14.Font.Name, CTRLname14.Font.Size, System.Drawing.FontStyle.Regular)
                RefreshIsWork = 7
                ProgressBar3.Value = 0
                ProgressBar3.Visible = True
                Label31.Text = ""
                ' The view is hidden and emptied, and TextBox2 is cleared and disabled, while
                ' NowIsGetUnistal stays 7 for the whole UninstallManagers run. These are restored
                ' in reverse order afterwards.
                ListView5.Visible = False
                ListView5.Items.Clear()
                GetFirstIconUnin = 0
                TextBox2.Text = ""
                TextBox2.Enabled = False
                NowIsGetUnistal = 7
                SetWinStyle(4, False)
                ListView5.SuspendLayout()
                ListView5.BeginUpdate()
                UninstallManagers()
                ListView5.EndUpdate()
                ListView5.ResumeLayout()
                ListView5.Visible = True
                ' The label shows ListView5's row count against VirtualLVUninstallM.Count, for
                ' example "… 120 / 150". It is written before WorkUnistalShow runs, so it counts
                ' the rows as UninstallManagers left them.
                ToolStripLabel6.Text = LanguageBD(391) & " " & ListView5.Items.Count & " / " & VirtualLVUninstallM.Count
                WorkUnistalShow()
                SetWinStyle(4, True)
                ProgressBar3.Visible = False
                NowIsGetUnistal = 0
                TextBox2.Enabled = True
                RefreshIsWork = 1
        End Select
    End Sub

    ''' <summary>
    ''' Form4 is shown modally with this form as owner. Disposing the default instance afterwards
    ''' makes the next use of Form4 create a fresh one.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        On Error Resume Next
        Form4.ShowDialog(Me)
        Form4.Dispose()
    End Sub

    ''' <summary>
    ''' Each change of this menu item's Checked state reruns WorkUnistalShow, the same call Refresh
    ''' makes after loading the uninstall list.
    ''' </summary>
    Private Sub SystemComponentsToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemComponentsToolStripMenuItem.CheckedChanged
        WorkUnistalShow()
    End Sub

    Private Sub MicrosoftSoftwareToolStripMenuItem1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MicrosoftSoftwareToolStripMenuItem1.CheckedChanged
        WorkUnistalShow()
    End Sub

    ''' <summary>
    ''' AutoClose stays off from mouse down to mouse up on this item. The MouseUp handler turns it
    ''' back on, so clicks elsewhere still close the drop-down.
    ''' </summary>
    Private Sub SystemComponentsToolStripMenuItem_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SystemComponentsToolStripMenuItem.MouseDown
        ToolStripDropDownButton1.DropDown.AutoClose = False
    End Sub

    Private Sub SystemComponentsToolStripMenuItem_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SystemComponentsToolStripMenuItem.MouseUp
        ToolStripDropDownButton1.DropDown.AutoClose = True
    End Sub

    ''' <summary>
    ''' Same AutoClose toggling as the system components item, paired with the MouseUp handler
    ''' below.
    ''' </summary>
    Private Sub MicrosoftSoftwareToolStripMenuItem1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MicrosoftSoftwareToolStripMenuItem1.MouseDown
        ToolStripDropDownButton1.DropDown.AutoClose = False
    End Sub

    Private Sub MicrosoftSoftwareToolStripMenuItem1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MicrosoftSoftwareToolStripMenuItem1.MouseUp
        ToolStripDropDownButton1.DropDown.AutoClose = True
    End Sub

    ''' <summary>
    ''' AllPaintingInWmPaint is turned off for the duration of the resize, and ResizeEnd turns it
    ''' back on.
    ''' </summary>
    Private Sub Form1_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, False)
    End Sub

    ''' <summary>
    ''' Records the finished size of the current tab's list in LVsizeDef_W and LVsizeDef_H. Tab 6,
    ''' or any other index, leaves both values unchanged.
    ''' </summary>
    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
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
                LVsizeDef_W = ListView5.Width
                LVsizeDef_H = ListView5.Height
            Case 6
        End Select
    End Sub

    Private Sub ListView4_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView4.ItemChecked
        ' Updates the label only while ListNotChangeIfLoad is 1. Bulk changes that hold it at 0
        ' rewrite the label themselves once they finish.
        If ListNotChangeIfLoad = 1 Then
            If ListView4.CheckedItems.Count > 0 Then
                ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count & " | " & LanguageBD(162) & " " & ListView4.CheckedItems.Count
            Else
                ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
            End If
        End If
    End Sub

    ''' <summary>
    ''' On a right-click with exactly one row selected, this decides which of Enable or Disable is
    ''' visible and whether Description is enabled, then shows ContextMenuStrip2 at the cursor.
    ''' </summary>
    Private Sub ListView4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView4.MouseUp
        On Error Resume Next
        If ListView4.SelectedItems.Count = 1 Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Scheduled-task rows have "Task Scheduler" in their location text replaced with
                ' "\", so "Task Scheduler" alone becomes "\". A False result from InitTask is
                ' treated as a disabled entry and offers Enable. When CanTask is False, neither
                ' item's visibility changes, so whatever the last right-click set stays.
                If ListView4.Items(ListView4.SelectedItems(0).Index).Tag = "9" Then
                    If CanTask Then
                        If Not WTask.InitTask(ListView4.Items(ListView4.SelectedItems(0).Index).Text, ListView4.Items(ListView4.SelectedItems(0).Index).SubItems(4).Text.Replace("Task Scheduler", "\")) Then
                            With EnableToolStripMenuItem
                                .Visible = True
                            End With
                            With DisableToolStripMenuItem
                                .Visible = False
                            End With
                        Else
                            With EnableToolStripMenuItem
                                .Visible = False
                            End With
                            With DisableToolStripMenuItem
                                .Visible = True
                            End With
                        End If
                    End If
                Else
                    ' For other rows, SubItems(1).Tag "7" is the disabled marker that the Disable
                    ' handler writes and the Enable handler clears.
                    If ListView4.Items(ListView4.SelectedItems(0).Index).SubItems(1).Tag = "7" Then
                        With EnableToolStripMenuItem
                            .Visible = True
                        End With
                        With DisableToolStripMenuItem
                            .Visible = False
                        End With
                    Else
                        With EnableToolStripMenuItem
                            .Visible = False
                        End With
                        With DisableToolStripMenuItem
                            .Visible = True
                        End With
                    End If
                End If
                ' For scheduler locations, GetDscT receives the name, the location and
                ' SubItems(1).Tag. Otherwise it receives the name, an empty location and the
                ' command text from SubItems(3). Its Boolean result enables or disables
                ' Description.
                If ListView4.SelectedItems(0).SubItems(4).Text.IndexOf("Task Scheduler") >= 0 Then
                    If GetDscT(ListView4.SelectedItems(0).Text, ListView4.SelectedItems(0).SubItems(4).Text, ListView4.SelectedItems(0).SubItems(1).Tag, True) Then
                        With DescriptionToolStripMenuItem
                            .Enabled = True
                        End With
                    Else
                        With DescriptionToolStripMenuItem
                            .Enabled = False
                        End With
                    End If
                Else
                    If GetDscT(ListView4.SelectedItems(0).Text, "", ListView4.SelectedItems(0).SubItems(3).Text, True) Then
                        With DescriptionToolStripMenuItem
                            .Enabled = True
                        End With
                    Else
                        With DescriptionToolStripMenuItem
                            .Enabled = False
                        End With
                    End If
                End If
                ContextMenuStrip2.Show(ListView4, New Point(e.X, e.Y))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disables the single selected startup entry, either through WTask for scheduled tasks or
    ''' through the backup-then-delete path for the rest.
    ''' </summary>
    Private Sub DisableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisableToolStripMenuItem.Click
        On Error Resume Next
        If ListView4.SelectedItems.Count = 1 Then
            If ListView4.SelectedItems(0).Tag = "9" Then
                ' After EnableTask(False), InitTask is queried again, and the row is greyed and
                ' relabelled only when it reports False. A task that stays on keeps its
                ' appearance.
                WTask.EnableTask(ListView4.SelectedItems(0).Text, False, ListView4.Items(ListView4.SelectedItems(0).Index).SubItems(4).Text.Replace("Task Scheduler", "\"))
                If Not WTask.InitTask(ListView4.SelectedItems(0).Text, ListView4.Items(ListView4.SelectedItems(0).Index).SubItems(4).Text.Replace("Task Scheduler", "\")) Then
                    ListView4.SelectedItems(0).ForeColor = Color.DimGray
                    ListView4.SelectedItems(0).SubItems(1).Text = LanguageBD(236)
                End If
            Else
                ' vBackUPpath is set first, and CreateBackupStartUP(1) runs while the entry still
                ' exists, before DeleteStartUPS(1) is called.
                vBackUPpath = AppPath(False) & "Backup\StartUP Manager.Backup"
                CreateBackupStartUP(1)
                DeleteStartUPS(1)
                ' The row is marked disabled: text 236, SubItems(1).Tag "7" (which MouseUp reads
                ' to offer Enable), and DimGray text.
                ListView4.Items.Item(ListView4.SelectedItems(0).Index).SubItems(1).Text = LanguageBD(236)
                ListView4.Items.Item(ListView4.SelectedItems(0).Index).SubItems(1).Tag = "7"
                ListView4.Items.Item(ListView4.SelectedItems(0).Index).ForeColor = Color.DimGray
                Dim iindx As Integer = ListView4.SelectedItems(0).Index
                ' Only rows with an empty Tag get this record. Fields are joined by "‡¦‡", the
                ' date is day.month.year, the hour has no leading zero, and the last field is
                ' always "1".
                If ListView4.Items.Item(iindx).Tag = "" Then
                    'Name + ¦ + EXE + ¦ + Path + ¦ +Date+ ¦+ Time + ¦ + UserName + ¦ + En/Dis
                    ListView4.Items.Item(iindx).SubItems(3).Tag = ListView4.Items.Item(iindx).Text & "‡¦‡" & _
                                ListView4.Items.Item(iindx).SubItems(3).Text & _
                                "‡¦‡" & ListView4.Items.Item(iindx).SubItems(4).Text & "‡¦‡" & _
                                Format(Now, "dd.MM.yyyy") & "‡¦‡" & Format(Now, "H:mm:ss") & "‡¦‡" & _
                                My.User.Name.ToString & "‡¦‡" & "1"
                End If
                ' The label is rebuilt here because disabling does not change check states, so
                ' ListView4_ItemChecked does not fire.
                If ListView4.CheckedItems.Count > 0 Then
                    ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count & " | " & LanguageBD(162) & " " & ListView4.CheckedItems.Count
                Else
                    ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables the selected entry again: scheduled tasks through WTask, and others by writing back
    ''' a shortcut or a registry string built from the row's name and command.
    ''' </summary>
    Private Sub EnableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableToolStripMenuItem.Click
        On Error Resume Next
        Dim icIco As Icon = Nothing
        Dim fName, sPath As String
        Dim regHive As RegistryHive
        If ListView4.SelectedItems.Count = 1 Then
            If ListView4.SelectedItems(0).Tag = "9" Then
                WTask.EnableTask(ListView4.SelectedItems(0).Text, True, ListView4.Items(ListView4.SelectedItems(0).Index).SubItems(4).Text.Replace("Task Scheduler", "\"))
                ' The row is shown as enabled only if InitTask now reports True.
                If WTask.InitTask(ListView4.SelectedItems(0).Text, ListView4.Items(ListView4.SelectedItems(0).Index).SubItems(4).Text.Replace("Task Scheduler", "\")) Then
                    ListView4.SelectedItems(0).ForeColor = Me.ListView4.ForeColor
                    ListView4.SelectedItems(0).SubItems(1).Text = LanguageBD(235)
                End If
            Else
                sPath = ""
                Dim sPathRegK As String = ""
                vBackUPpath = AppPath(False) & "Backup\StartUP Manager.Backup"
                ' The location text is normalised for matching: trimmed and lowercased, one
                ' leading line feed (code 10) and then one leading '?' (code 63) dropped, and any
                ' remaining line feeds removed. The case labels are lowercased too, so "HKCU\Run"
                ' matches in any letter case.
                fName = Trim(LCase(ListView4.SelectedItems(0).SubItems(4).Text))
                If AscW(Mid(fName, 1, 1)) = 10 Then fName = Microsoft.VisualBasic.Right(fName, Len(fName) - 1)
                If AscW(Mid(fName, 1, 1)) = 63 Then fName = Microsoft.VisualBasic.Right(fName, Len(fName) - 1)
                fName = Replace(fName, vbLf, "")
                Select Case fName
                    Case LCase("HKLM\Run")
                        ' The full path in sPath serves only as a non-empty flag below; the write
                        ' itself uses regHive and sPathRegK. The "32 Bit" cases name the
                        ' Wow6432Node subkey explicitly.
                        sPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
                        sPathRegK = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
                        regHive = RegistryHive.LocalMachine
                    Case LCase("HKLM\Run*32 Bit")
                        sPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run"
                        sPathRegK = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run"
                        regHive = RegistryHive.LocalMachine
                    Case LCase("HKLM\RunOnce")
                        sPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
                        sPathRegK = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
                        regHive = RegistryHive.LocalMachine
                    Case LCase("HKLM\RunOnce*32 Bit")
                        sPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce"
                        sPathRegK = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce"
                        regHive = RegistryHive.LocalMachine
                    Case LCase("HKCU\Run")
                        sPath = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
                        sPathRegK = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
                        regHive = RegistryHive.CurrentUser
                    Case LCase("HKCU\RunOnce")
                        sPath = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
                        sPathRegK = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
                        regHive = RegistryHive.CurrentUser
                    Case LCase("StartUP Folder\All User")
                        ' Startup folders come from shell special-folder IDs. regHive stays unset
                        ' for them because only the shortcut branch runs for folder paths.
                        sPath = GetSpecialFolderPath(Folder.CSIDL_COMMON_STARTUP)
                    Case LCase("StartUP Folder\Current User")
                        sPath = GetSpecialFolderPath(Folder.CSIDL_STARTUP)
                    Case Else
                        ' Any other location containing ":\" is treated as a file path and its
                        ' parent folder is used, so "c:\tools\app.lnk" gives "c:\tools". Any other
                        ' text leaves sPath empty.
                        If InStr(fName, ":\") <> 0 Then sPath = My.Computer.FileSystem.GetParentPath(Replace(fName, vbLf, ""))
                End Select
                ' A ":\" path gets a shortcut named after the row plus ".lnk", pointing at the
                ' trimmed command in SubItems(3). A registry location gets a string value named
                ' after the row. An empty sPath writes nothing, yet the row below is still marked
                ' enabled.
                If InStr(sPath, ":\") <> 0 Then
                    CreateLink(sPath, ListView4.SelectedItems(0).Text & ".lnk", Trim(ListView4.SelectedItems(0).SubItems(3).Text), "", 1)
                Else
                    If sPath <> "" Then
                        SetRegValue(regHive, sPathRegK, ListView4.SelectedItems(0).Text, Trim(ListView4.SelectedItems(0).SubItems(3).Text), RegistryValueKind.String)
                    End If
                End If
                ' The row shows text 235, the "7" marker is cleared so MouseUp offers Disable next
                ' time, and the default colour is restored before ReCreateStartUpBackUp runs.
                ListView4.Items.Item(ListView4.SelectedItems(0).Index).SubItems(1).Text = LanguageBD(235)
                ListView4.Items.Item(ListView4.SelectedItems(0).Index).SubItems(1).Tag = ""
                ListView4.Items.Item(ListView4.SelectedItems(0).Index).ForeColor = Me.ListView4.ForeColor
                ReCreateStartUpBackUp()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same modal-then-dispose pattern as Form4, so each click gets a fresh Form9 instance.
    ''' </summary>
    Private Sub LinkLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.Click
        Form9.ShowDialog(Me)
        Form9.Dispose()
    End Sub

End Class
