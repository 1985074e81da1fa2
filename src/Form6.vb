' Drives a one-click scan-and-clean window that sits over a minimised, transparent Form1 and hands
' the real work to it. StarScan runs Form1's full scan and then checks every item found in the
' registry-error, history and disk lists (ListView1, ListView7, ListView9); OneClickAutoDelete and
' three per-category links run Form1's backup and delete routines. Progress is not computed here:
' Timer1 and Timer4 copy maximum and value from bars on Form1 and Form2 into this form's bars,
' with CurDeleteA choosing the source, and Timer3 animates dots after the status text held in
' templbl. NowIsScanProcess, CurAutoOperation and Timer2's countdown together gate the delete
' button and most links, so an action is refused while a scan, countdown or other delete is under
' way. When the countdown runs out, Timer2 deletes everything found and may rescan the registry
' while NumRescan stays above zero; in schedule mode with SettingAPP(64) set to "1" it shows
' running totals before revealing the form.
Imports System.Runtime.InteropServices

Public Class Form6
    ''' <summary>
    ''' Set True from the start of StarScan until its results are in, and left True afterwards while
    ''' Timer2's countdown runs. The detail links and the per-category deletes refuse to start while
    ''' it is set, and Button15 treats it as a running countdown that it must cancel before
    ''' deleting.
    ''' </summary>
    Dim NowIsScanProcess As Boolean = False
    ''' <summary>
    ''' Step counter for Timer3's dot animation, cycling through 0 to 3.
    ''' </summary>
    Dim CurDot As Integer
    ''' <summary>
    ''' Chooses which source bar Timer4 mirrors: 1 registry errors from Form2, 2 disk cleaning from
    ''' Form1.ProgressBar6, 3 history from Form1.ProgressBar5, and 4 whichever per-category bar is
    ''' visible. 0 matches no case, so ticks then do nothing.
    ''' </summary>
    Dim CurDeleteA As Integer
    ''' <summary>
    ''' Win32 non-client left-button-down message. Sent with HTCAPTION, it makes a press on a
    ''' control act like a press on the title bar, so the window can be dragged.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN = &HA1
    Private Const HTCAPTION = 2
    ''' <summary>
    ''' Summary totals shown when a scheduled hidden run finishes. AllDelErr adds the error count at
    ''' each countdown expiry, while AllDelHis and AllDelTmp keep the first history count that is
    ''' not zero and the first size recorded. StarScan resets all three.
    ''' </summary>
    Dim AllDelErr As Integer = 0
    Dim AllDelHis As Integer = 0
    Dim AllDelTmp As String = ""

    ''' <summary>
    ''' P/Invoke declarations for the window-drag behaviour used by the MouseDown handlers of
    ''' Panel1, Label2 and Label3. ReleaseCapture drops the mouse capture the control took on button
    ''' press, then SendMessage delivers the caption-press message to this form.
    ''' </summary>
    <DllImport("User32", EntryPoint:="SendMessageA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Object) As Integer
    End Function
    <DllImport("User32", EntryPoint:="ReleaseCapture", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Sub ReleaseCapture()
    End Sub

    ''' <summary>
    ''' Delete-now button. It does nothing while ProgressBar1, ProgressBar2 or ProgressBar7 is
    ''' showing, when the last scan found nothing (NoFoundAll not 0), when ProgressBar3 still holds
    ''' a non-zero value from a finished full delete, or while CurAutoOperation is 0 or 2. Otherwise
    ''' it deletes at once, or, if the countdown is running, stops it first.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' A run-time error raised anywhere in OneClickAutoDelete or the Form1 routines it calls
        ' returns here, and execution resumes at the statement after the call, so Button15 is
        ' still hidden.
        On Error Resume Next
        Button15.Focus()
        If ProgressBar1.Visible = True Or ProgressBar2.Visible = True Or ProgressBar7.Visible = True Then Exit Sub
        If NoFoundAll = 0 Then
            If ProgressBar3.Value = 0 Then
                If CurAutoOperation = 2 Or CurAutoOperation = 0 Then Exit Sub

                If NowIsScanProcess = False Then
                    OneClickAutoDelete()
                Else
                    ' Stopping Timer2 before deleting keeps its next tick from reaching zero and
                    ' running OneClickAutoDelete a second time. CurAutoOperation 3 is the finished
                    ' value that the other handlers test against 0, 1 and 2.
                    If Timer2.Enabled = True Then
                        Timer2.Enabled = False
                        Button10.Visible = False
                        Label3.Visible = False
                        Label2.Text = LanguageBD(241)
                        NowIsScanProcess = False
                        CurAutoOperation = 3
                        OneClickAutoDelete()
                    End If
                End If
                ' The button is hidden after every click that got past the guards;
                ' OneClickAutoDelete hides it too.
                Button15.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing this window, by whatever route reaches FormClosing, stops the one-click scan in
    ''' Form1.
    ''' </summary>
    Private Sub Form6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Form1.StopOneClickAutoScan()
    End Sub

    ''' <summary>
    ''' Form1 is minimised and made transparent, and this form starts at zero opacity, so nothing
    ''' shows while controls are laid out and localised. In schedule mode the scan runs inside Load
    ''' itself, so the whole scan finishes before Load returns.
    ''' </summary>
    Private Sub Form6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors are skipped statement by statement, so a failure in one step does not stop the
        ' rest of Load.
        On Error Resume Next
        Me.Icon = Form1.Icon

        Form1.WindowState = FormWindowState.Minimized
        Form1.Opacity = 0
        HideForm6()
        Me.Refresh()

        ' All four local bars take the colour of Form1's bar so they match the bars they mirror.
        ProgressBar1.ForeColor = Form1.ProgressBar2.ForeColor
        ProgressBar2.ForeColor = Form1.ProgressBar2.ForeColor
        ProgressBar3.ForeColor = Form1.ProgressBar2.ForeColor
        ProgressBar7.ForeColor = Form1.ProgressBar2.ForeColor


        Dim j As Integer
        Dim i As Integer = 0

        ' Panel5 is inset 2 px on every side. Form6_Paint draws a 6 px pen centred on Panel5's
        ' edge, so the outer 3 px of that pen cover this 2 px margin and form the window's dark
        ' frame.
        Panel5.Top = 2
        Panel5.Left = 2
        Panel5.Width = Me.Width - 4
        Panel5.Height = Me.Height - 4

        Panel2.Width = Panel5.Width
        Panel2.Left = Panel5.Left

        ' A value of 0 means no registry backup name has been chosen yet in this window's
        ' lifetime. The first delete picks a name and later deletes reuse it.
        saveBackUpinOneF = 0
        PathForOneBackF = ""


        Me.Text = LanguageBD(220)
        Label2.Text = LanguageBD(228)

        ' Button10 sets this to 1 when the user stops a scan; clearing it here means each window
        ' starts with no stop recorded.
        AutoScanStopUser = 0
        ' Each control whose Tag holds a number gets its text from LanguageBD at that index, and
        ' an entry that is blank after trimming leaves the designer text in place. A Tag of "12"
        ' selects LanguageBD(12); a non-numeric Tag gives Val 0 and so LanguageBD(0).
        For Each MyControl As Control In EnumerateAllControlsOnAForm(Me)
            If MyControl.Tag <> "" Then
                If Trim(LanguageBD(Val(MyControl.Tag))) <> "" Then MyControl.Text = LanguageBD(Val(MyControl.Tag))
            End If
        Next
        ' With OStype 5 the three per-category bars are made 10 px high and raised by 1 px.
        If OStype = 5 Then
            ProgressBar1.Height = 10
            ProgressBar2.Height = 10
            ProgressBar7.Height = 10

            ProgressBar1.Top = ProgressBar1.Top - 1
            ProgressBar2.Top = ProgressBar2.Top - 1
            ProgressBar7.Top = ProgressBar7.Top - 1
        End If

        NeedRescanReg = 0
        ' The category names end in ": ", and StarScan appends the counts later.
        LinkLabel31.Text = LanguageBD(202) & ": "
        LinkLabel33.Text = LanguageBD(204) & ": "
        LinkLabel32.Text = LanguageBD(203) & ": "

        ' Each link area starts at 0 and spans only the name, so the appended count is plain text.
        ' With a 6-character name followed by ": 12", only characters 0 to 5 are clickable.
        ' LinkArea is a structure, so each assignment copies the variable's current values.
        Dim space As LinkArea
        space.Length = Len(LanguageBD(202))
        space.Start = 0
        LinkLabel31.LinkArea = space
        space.Length = Len(LanguageBD(204))
        space.Start = 0
        LinkLabel33.LinkArea = space
        space.Length = Len(LanguageBD(203))
        space.Start = 0
        LinkLabel32.LinkArea = space

        ' The three action links share one area sized to LanguageBD(195).
        space.Length = Len(LanguageBD(195))
        space.Start = 0
        LinkLabel43.LinkArea = space
        LinkLabel1.LinkArea = space
        LinkLabel2.LinkArea = space

        ' Right alignment: each link's right edge sits 31 px in from the form's right edge,
        ' whatever its localised width.
        LinkLabel43.Left = Me.Width - LinkLabel43.Width - 31
        LinkLabel1.Left = Me.Width - LinkLabel1.Width - 31
        LinkLabel2.Left = Me.Width - LinkLabel2.Width - 31
        Button10.Visible = True
        Button15.Visible = False

        ' The search type comes from the OneClick section of the INI file in normal runs, and from
        ' SettingAPP(63) in schedule mode.
        If ScheduleMode = False Then
            j = Val(sGetINI(AppPath(False) & ConfPatch, "OneClick", "SearchType", "0"))
        Else
            j = Val(SettingAPP(63))
        End If

        ' Only 1 is kept. 0, 2, negative values and text that Val reads as 0 are all stored as
        ' "0"; for example, a stored "2" fails j < 2 and becomes "0".
        If j > 0 And j < 2 Then
            SettingAPP(85) = j.ToString
        Else
            SettingAPP(85) = "0"
        End If

        ' Integer division centres each control: a 400 px form and a 120 px button give Left = 200
        ' - 60 = 140.
        Button15.Left = (Me.Width \ 2) - (Button15.Width \ 2)
        Button10.Left = (Me.Width \ 2) - (Button10.Width \ 2)
        LinkLabel39.Left = (Me.Width \ 2) - (LinkLabel39.Width \ 2)
        Button41.Left = (Me.Width \ 2) - (Button41.Width \ 2)
        Me.Refresh()

        ' In schedule mode the status becomes LanguageBD(156), also saved in templbl for Timer3.
        ' The window is shown or kept transparent according to SettingAPP(64), and StarScan then
        ' runs at once.
        If ScheduleMode = True Then
            Label2.Text = LanguageBD(156)
            templbl = Label2.Text
            If SettingAPP(64) = "1" Then
                HideForm6()
                ' Form1 is already minimised and transparent. Hiding it here, inside its own
                ' Load (this runs from Form1_Load's switches), leaves every later show of Form1
                ' waiting forever under Mono, so it stays as it is.
                'Form1.Visible = False
            Else
                Me.Update()
                ShowForm6()

                ' Switching TopMost on and straight off brings the window to the front once
                ' without leaving it pinned above other windows.
                Me.TopMost = True
                Me.TopMost = False
            End If

            StarScan()
            ' After a hidden scheduled scan, Form1 is made visible again while staying transparent
            ' and minimised from earlier in Load.
            If SettingAPP(64) = "1" Then
                Form1.Visible = True
            End If
        End If
        ' In a normal run, Panel2 is hidden and the scan starts immediately only when
        ' SettingAPP(67) is "1"; otherwise the window waits for Button41.
        If ScheduleMode = False Then
            If SettingAPP(67) = "1" Then
                Panel2.Visible = False
                Label2.Text = LanguageBD(156)
                templbl = Label2.Text

            End If
            ShowForm6()
            Me.Activate()
            Me.Refresh()

            Me.TopMost = True
            Me.TopMost = False

            If SettingAPP(67) = "1" Then
                StarScan()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Repeats the localised texts, link areas and right alignment that Load applies, so they can
    ''' be set again after LanguageBD changes. Like Load, it also clears AutoScanStopUser.
    ''' </summary>
    Sub SetLanguage()
        On Error Resume Next
        Me.Text = LanguageBD(220)
        Label2.Text = LanguageBD(228)
        AutoScanStopUser = 0
        For Each MyControl As Control In EnumerateAllControlsOnAForm(Me)
            If MyControl.Tag <> "" Then
                If Trim(LanguageBD(Val(MyControl.Tag))) <> "" Then MyControl.Text = LanguageBD(Val(MyControl.Tag))
            End If
        Next
        LinkLabel31.Text = LanguageBD(202) & ": "
        LinkLabel33.Text = LanguageBD(204) & ": "
        LinkLabel32.Text = LanguageBD(203) & ": "

        Dim space As LinkArea
        space.Length = Len(LanguageBD(202))
        space.Start = 0
        LinkLabel31.LinkArea = space
        space.Length = Len(LanguageBD(204))
        space.Start = 0
        LinkLabel33.LinkArea = space
        space.Length = Len(LanguageBD(203))
        space.Start = 0
        LinkLabel32.LinkArea = space

        space.Length = Len(LanguageBD(195))
        space.Start = 0
        LinkLabel43.LinkArea = space
        LinkLabel1.LinkArea = space
        LinkLabel2.LinkArea = space

        LinkLabel43.Left = Me.Width - LinkLabel43.Width - 31
        LinkLabel1.Left = Me.Width - LinkLabel1.Width - 31
        LinkLabel2.Left = Me.Width - LinkLabel2.Width - 31
    End Sub

    ''' <summary>
    ''' Opens Form8 on its first tab for the registry error list. It is refused when the list is
    ''' empty, while a scan or countdown is running, or while ProgressBar7 is showing. Form1's two
    ''' status labels are refreshed first, and the size total here adds every ListView9 item,
    ''' checked or not.
    ''' </summary>
    Private Sub LinkLabel31_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel31.LinkClicked
        If Form1.ListView1.Items.Count > 0 Then
            If NowIsScanProcess = False Then
                If Timer2.Enabled = False Then
                    If ProgressBar7.Visible = False Then
                        Me.Focus()
                        Form1.ToolStripLabel1.Text = LanguageBD(161) & " " & Form1.ListView1.Items.Count & " | " & LanguageBD(162) & " " & Form1.ListView1.CheckedItems.Count
                        DiskClrAllSelSize = 0
                        ' Val reads each Tag's text as a number, so a Tag that is not numeric adds
                        ' 0. Items tagged "100" and "250" give 350.
                        For i As Integer = 0 To Form1.ListView9.Items.Count - 1
                            DiskClrAllSelSize = DiskClrAllSelSize + Val(Form1.ListView9.Items(i).Tag)
                        Next
                        Form1.ToolStripLabel2.Text = LanguageBD(164) & " " & Form1.ListView9.Items.Count & " | " & GetSize(DiskClrAllSelSize)
                        Form1.ListView1.Visible = True
                        ErrLShow = True

                        Form1.Panel1.Visible = False
                        Form1.TabControl1.SelectedIndex = 0
                        ListNotChangeIfLoad = 0
                        ' A form closed from ShowDialog is hidden, not disposed, so it is disposed
                        ' here; the next use of the default Form8 then gets a fresh instance.
                        Form8.ShowDialog(Me)
                        Form8.Dispose()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors progress: ProgressBar7 follows Form1.ProgressBar2, and ProgressBar1 follows
    ''' Form1.ProgressBar6 while ScanDRvOneC is True. Maximum is copied before Value so the value
    ''' always falls inside the range. The other order raises ArgumentOutOfRangeException when the
    ''' source value exceeds the old maximum, and this handler has no error trap.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If ProgressBar7.Visible = True Then
            ProgressBar7.Maximum = Form1.ProgressBar2.Maximum
            ProgressBar7.Value = Form1.ProgressBar2.Value
        End If
        If ScanDRvOneC = True Then
            If ProgressBar1.Visible = True Then
                ProgressBar1.Maximum = Form1.ProgressBar6.Maximum
                ProgressBar1.Value = Form1.ProgressBar6.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands focus straight on to Label4, so this button never keeps keyboard focus.
    ''' </summary>
    Private Sub Button15_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.GotFocus
        Label4.Focus()
    End Sub

    ''' <summary>
    ''' The pressed state shows the normal image; hover and move set BtnMove, and leaving restores
    ''' BtnNormal.
    ''' </summary>
    Private Sub Button15_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button15.MouseDown
        Button15.BackgroundImage = BtnNormal
    End Sub

    ''' <summary>
    ''' Highlights only when a click could act: nothing found-state set, no finished full delete
    ''' left in ProgressBar3, and either no scan running or the countdown (CurAutoOperation 1) in
    ''' progress.
    ''' </summary>
    Private Sub Button15_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.MouseHover
        If ProgressBar3.Value = 0 Then
            If NoFoundAll = 0 Then
                If NowIsScanProcess = False Then
                    Button15.BackgroundImage = BtnMove
                Else
                    If CurAutoOperation = 1 Then
                        Button15.BackgroundImage = BtnMove
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Button15_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.MouseLeave
        Button15.BackgroundImage = BtnNormal
    End Sub

    ''' <summary>
    ''' Same test as the hover handler, but applied only while no mouse button is held, so
    ''' MouseDown's pressed image is not replaced during a press.
    ''' </summary>
    Private Sub Button15_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button15.MouseMove
        If ProgressBar3.Value = 0 Then
            If NoFoundAll = 0 Then
                If NowIsScanProcess = False Then
                    If Control.MouseButtons = MouseButtons.None Then Button15.BackgroundImage = BtnMove
                Else
                    If CurAutoOperation = 1 Then
                        If Control.MouseButtons = MouseButtons.None Then Button15.BackgroundImage = BtnMove
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens Form8 on its second tab for the disk list, refused under the same conditions as
    ''' LinkLabel31 but with ProgressBar1 as the category bar. Unlike the other two links, it keeps
    ''' the checked size apart from the total: tags "100" checked and "250" unchecked give
    ''' DiskClrAllSelSize 100 and Form1.DiskClrAllsize 350.
    ''' </summary>
    Private Sub LinkLabel32_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel32.LinkClicked
        If Form1.ListView9.Items.Count > 0 Then
            If NowIsScanProcess = False Then
                If Timer2.Enabled = False Then
                    If ProgressBar1.Visible = False Then
                        Me.Focus()
                        DiskClrAllSelSize = 0
                        Form1.DiskClrAllsize = 0
                        For i As Integer = 0 To Form1.ListView9.Items.Count - 1
                            If Form1.ListView9.Items(i).Checked = True Then
                                DiskClrAllSelSize = DiskClrAllSelSize + Val(Form1.ListView9.Items(i).Tag)
                            End If
                            Form1.DiskClrAllsize = Form1.DiskClrAllsize + Val(Form1.ListView9.Items(i).Tag)
                        Next
                        Form1.ToolStripLabel2.Text = LanguageBD(164) & " " & Form1.ListView9.Items.Count & " | " & GetSize(Form1.DiskClrAllsize)
                        Form1.ToolStripLabel1.Text = LanguageBD(161) & " " & Form1.ListView1.Items.Count & " | " & LanguageBD(162) & " " & Form1.ListView1.CheckedItems.Count
                        Form1.ListView1.Visible = True
                        ErrLShow = True
                        Form1.Panel1.Visible = False
                        Form1.TabControl1.SelectedIndex = 1
                        ListNotChangeIfLoad = 0
                        Form8.ShowDialog(Me)
                        Form8.Dispose()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens Form8 on its third tab for the history list (ListView7), with ProgressBar2 as the
    ''' category bar. As in LinkLabel31, the disk size label is rebuilt from every ListView9 item.
    ''' </summary>
    Private Sub LinkLabel33_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel33.LinkClicked
        If Form1.ListView7.Items.Count > 0 Then
            If NowIsScanProcess = False Then
                If Timer2.Enabled = False Then
                    If ProgressBar2.Visible = False Then
                        Me.Focus()
                        Form1.ToolStripLabel1.Text = LanguageBD(161) & " " & Form1.ListView1.Items.Count & " | " & LanguageBD(162) & " " & Form1.ListView1.CheckedItems.Count
                        DiskClrAllSelSize = 0
                        For i As Integer = 0 To Form1.ListView9.Items.Count - 1
                            DiskClrAllSelSize = DiskClrAllSelSize + Val(Form1.ListView9.Items(i).Tag)
                        Next
                        Form1.ToolStripLabel2.Text = LanguageBD(164) & " " & Form1.ListView9.Items.Count & " | " & GetSize(DiskClrAllSelSize)
                        Form1.ListView1.Visible = True
                        ErrLShow = True
                        Form1.Panel1.Visible = False
                        Form1.TabControl1.SelectedIndex = 2
                        ListNotChangeIfLoad = 0
                        Form8.ShowDialog(Me)
                        Form8.Dispose()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Full delete of whatever is checked in the three lists, in the fixed order registry errors,
    ''' disk cleaning, history. ProgressBar3 covers the whole run, and Timer4, steered by CurDeleteA
    ''' 1, 2 and 3, copies the matching source bar into it. If nothing is checked, only the status
    ''' text changes. Everything runs on the UI thread, so Timer3 and Timer4 tick only if the Form1
    ''' routines pump messages while they work.
    ''' </summary>
    Sub OneClickAutoDelete()
        If Form1.ListView1.CheckedItems.Count > 0 Or Form1.ListView7.CheckedItems.Count > 0 Or Form1.ListView9.CheckedItems.Count > 0 Then
            Button10.Visible = False
            Label3.Visible = False


            'progresbar
            ProgressBar3.Visible = True
            ProgressBar3.Refresh()
            ProgressBar3.Style = ProgressBarStyle.Marquee
            ProgressBar3.Minimum = 0
            ProgressBar3.Maximum = 100
            ProgressBar3.Value = 0

            'clear err
            templbl = LanguageBD(243)
            Timer3.Enabled = True
            Label2.Text = LanguageBD(243)

            ProgressBar1.Value = 0
            CurDeleteA = 1

            ' Form2's bar gets two steps per checked entry in Form1.AutoScanErrInitCheck, so 5
            ' checked entries give a maximum of 10. Timer4 phase 1 copies this range into
            ' ProgressBar3.
            Form2.ProgressBar1.Maximum = Form1.AutoScanErrInitCheck.CheckedItems.Count * 2
            Form2.ProgressBar1.Minimum = 0

            Timer4.Enabled = True
            ' The backup name is chosen once per window: the first delete sets saveBackUpinOneF to
            ' 7 and stores the path, later deletes here or in LinkLabel43 reuse it, and Load
            ' clears both. The ID uses the time format "Hmmss", whose hour has no leading zero, so
            ' 9:05:03 gives 90503 and 19:05:03 gives 190503.
            If saveBackUpinOneF = 0 Then
                saveBackUpinOneF = 7
                vBackUPpath = AppPath(False) & "Backup\Registry Cleaner [ID " & Format(Now, "ddMMyyyy") & Format(Now, "Hmmss") & "].Backup"
                PathForOneBackF = vBackUPpath
            Else
                vBackUPpath = PathForOneBackF
            End If

            templbl = LanguageBD(244)
            Timer3.Enabled = True
            Label2.Text = LanguageBD(244)
            ' The registry backup is made only when the error list has items, and always before
            ' DeleteErrors runs.
            If Form1.ListView1.Items.Count > 0 Then Form1.CreateBackupAutomatic()

            ' Cleared before DeleteErrors, so a value of 1 that Timer2 sees afterwards was set
            ' during these delete calls.
            NeedRescanReg = 0

            templbl = LanguageBD(243)
            Timer3.Enabled = True
            Label2.Text = LanguageBD(243)

            Form1.DeleteErrors()

            'progresbar bar 2
            Timer4.Enabled = False

            ' Timer4 is stopped while CurDeleteA moves to the next phase and then restarted, which
            ' also restarts its interval.
            CurDeleteA = 2
            Timer4.Enabled = True


            templbl = LanguageBD(243)
            Timer3.Enabled = True
            Label2.Text = LanguageBD(243)

            ' After ClearDiskJ, Form1's disk bar is forced to its end and hidden before the
            ' history phase begins.
            Form1.ClearDiskJ()
            Form1.ProgressBar6.Value = Form1.ProgressBar6.Maximum
            Form1.ProgressBar6.PerformStep()
            Form1.ProgressBar6.Visible = False
            'progresbar bar 3

            Timer4.Enabled = False

            CurDeleteA = 3
            Timer4.Enabled = True
            ' History is cleaned only when items are checked. vBackUPpath is pointed at the Backup
            ' folder, and a history backup is made only when SettingAPP(23) is "1".
            If Form1.ListView7.CheckedItems.Count > 0 Then
                vBackUPpath = AppPath(False) & "Backup"
                If SettingAPP(23) = "1" Then
                    templbl = LanguageBD(244)
                    Timer3.Enabled = True
                    Label2.Text = LanguageBD(244)
                    Form1.CreateBackupHistoryV()
                End If

                templbl = LanguageBD(243)
                Timer3.Enabled = True
                Label2.Text = LanguageBD(243)

                Form1.DeleteHistorySearch()

                Form1.ProgressBar5.Value = Form1.ProgressBar5.Maximum
                Form1.ProgressBar5.PerformStep()
                Form1.ProgressBar5.Visible = False
            End If
            Timer4.Enabled = False


            ' Finishes with ProgressBar3 at its Maximum. Button15's click and hover guards require
            ' Value 0, so after this Button15 no longer reacts.
            Timer3.Enabled = False
            Label2.Text = LanguageBD(242)
            ProgressBar3.Value = ProgressBar3.Maximum
            ProgressBar3.Style = ProgressBarStyle.Blocks
            ProgressBar3.Visible = False
        Else
            ' With nothing checked, no backup, delete or timer phase runs.
            Timer3.Enabled = False
            Label2.Text = LanguageBD(241)
        End If
        Button15.Visible = False
    End Sub
    ''' <summary>
    ''' Countdown tick: it marks CurAutoOperation 1, decrements TimeToDel and shows the number in
    ''' Label3, and stops Timer3 so its dots cannot overwrite the countdown text. When TimeToDel
    ''' reaches 0 or below, the timer stops and everything found is checked and deleted. Starting
    ''' from 3, the ticks show 2, then 1, and the third tick deletes.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        Dim i As Integer

        Timer3.Enabled = False

        CurAutoOperation = 1

        TimeToDel = TimeToDel - 1
        Label2.Text = LanguageBD(189)
        ' Label3 overlaps Label2's right end by 5 px so the number reads as part of the message.
        Label3.Left = Label2.Left + Label2.Width - 5

        Label3.Text = TimeToDel

        If TimeToDel <= 0 Then
            Timer2.Enabled = False
            Button10.Visible = False
            Label3.Visible = False

            templbl = LanguageBD(243)
            Timer3.Enabled = True
            Label2.Text = LanguageBD(243)

            ' Every item in all three lists is checked, so the timed delete removes everything
            ' found rather than the user's earlier selection.
            For i = 0 To Form1.ListView1.Items.Count - 1
                Form1.ListView1.Items(i).Checked = True
            Next
            For i = 0 To Form1.ListView9.Items.Count - 1
                Form1.ListView9.Items(i).Checked = True
            Next
            For i = 0 To Form1.ListView7.Items.Count - 1
                Form1.ListView7.Items(i).Checked = True
            Next

            Form1.SellAllVirtualListReg()

            ' The temp size comes from DiskClrAllSelSize as last set by StarScan or a detail link.
            AllDelErr = AllDelErr + Form1.ListView1.CheckedItems.Count
            If AllDelHis = 0 Then AllDelHis = Form1.ListView7.CheckedItems.Count
            If AllDelTmp = "" Then AllDelTmp = GetSize(DiskClrAllSelSize)


            OneClickAutoDelete()

            ' A value of 1 after the delete asks for a registry rescan, and each rescan uses up
            ' one NumRescan. CurAutoOperation 2 lets Button10 stop it and makes Button15 ignore
            ' clicks. No new countdown is started here; the rescan's findings are checked and left
            ' for the user.
            If NeedRescanReg = 1 Then
                CurAutoOperation = 2

                If NumRescan > 0 Then
                    NumRescan = NumRescan - 1
                    ListNotChangeIfLoad = 0
                    LinkLabel31.Text = LanguageBD(202) & ": "
                    LinkLabel43.Visible = False
                    ProgressBar7.Value = 0
                    ProgressBar7.Visible = True


                    ' DoEvents lets the label and bar repaint before the blocking rescan. The
                    ' links lose their underline while it runs and get hover underline back
                    ' afterwards.
                    Application.DoEvents()
                    LinkLabel31.LinkBehavior = LinkBehavior.NeverUnderline
                    LinkLabel32.LinkBehavior = LinkBehavior.NeverUnderline
                    LinkLabel33.LinkBehavior = LinkBehavior.NeverUnderline

                    LinkLabel43.LinkBehavior = LinkBehavior.NeverUnderline
                    LinkLabel2.LinkBehavior = LinkBehavior.NeverUnderline
                    LinkLabel1.LinkBehavior = LinkBehavior.NeverUnderline

                    AutoScanOk = 0
                    NowIsScanProcess = True
                    Button10.Visible = False
                    Label3.Visible = False

                    Timer3.Enabled = True
                    ' Timer3 animates only during the synchronous rescan and is stopped, along
                    ' with Timer1, as soon as it returns.
                    Form1.OneClickAutoRescanReg()
                    ListNotChangeIfLoad = 1
                    Timer1.Enabled = False
                    Timer3.Enabled = False
                    AutoScanOk = 1
                    ProgressBar7.Visible = False
                    ProgressBar1.Visible = False
                    ProgressBar2.Visible = False
                    LinkLabel43.Visible = True

                    For i = 0 To Form1.ListView1.Items.Count - 1
                        Form1.ListView1.Items(i).Checked = True
                    Next
                    If ProgressBar7.Visible = False Then LinkLabel31.Text = LanguageBD(202) & ": " & Form1.ListView1.CheckedItems.Count & " " & LanguageBD(196)
                    NowIsScanProcess = False

                    LinkLabel31.LinkBehavior = LinkBehavior.HoverUnderline
                    LinkLabel32.LinkBehavior = LinkBehavior.HoverUnderline
                    LinkLabel33.LinkBehavior = LinkBehavior.HoverUnderline

                    LinkLabel43.LinkBehavior = LinkBehavior.HoverUnderline
                    LinkLabel2.LinkBehavior = LinkBehavior.HoverUnderline
                    LinkLabel1.LinkBehavior = LinkBehavior.HoverUnderline
                    Label2.Text = LanguageBD(241)
                    ' A hidden scheduled run becomes visible once the rescan is done.
                    If ScheduleMode = True And SettingAPP(64) = "1" Then ShowForm6()
                Else
                    ' With no rescans left, a hidden scheduled run shows the accumulated totals in
                    ' place of the counts, removes the links' underline, hides the three action
                    ' links, and then becomes visible.
                    If ScheduleMode = True Then
                        If SettingAPP(64) = "1" Then
                            LinkLabel31.Text = LanguageBD(202) & ": " & AllDelErr & " " & LanguageBD(196)
                            LinkLabel33.Text = LanguageBD(204) & ": " & AllDelHis & " " & LanguageBD(197)
                            LinkLabel32.Text = LanguageBD(203) & ": " & AllDelTmp

                            LinkLabel31.LinkBehavior = LinkBehavior.NeverUnderline
                            LinkLabel32.LinkBehavior = LinkBehavior.NeverUnderline
                            LinkLabel33.LinkBehavior = LinkBehavior.NeverUnderline

                            LinkLabel43.Visible = False
                            LinkLabel1.Visible = False
                            LinkLabel2.Visible = False
                            ShowForm6()

                        End If
                    End If
                End If
            Else
                ' The same summary display applies when no rescan was requested.
                If ScheduleMode = True Then
                    If SettingAPP(64) = "1" Then
                        LinkLabel31.Text = LanguageBD(202) & ": " & AllDelErr & " " & LanguageBD(196)
                        LinkLabel33.Text = LanguageBD(204) & ": " & AllDelHis & " " & LanguageBD(197)
                        LinkLabel32.Text = LanguageBD(203) & ": " & AllDelTmp

                        LinkLabel31.LinkBehavior = LinkBehavior.NeverUnderline
                        LinkLabel32.LinkBehavior = LinkBehavior.NeverUnderline
                        LinkLabel33.LinkBehavior = LinkBehavior.NeverUnderline

                        LinkLabel43.Visible = False
                        LinkLabel1.Visible = False
                        LinkLabel2.Visible = False
                        ShowForm6()

                    End If
                End If
            End If
            ' The countdown is over, so the scan, link and Button15 checks no longer see a scan or
            ' countdown in progress.
            CurAutoOperation = 3
            NowIsScanProcess = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes only the checked registry errors. It is refused while ProgressBar3 is visible, while
    ''' a scan or countdown is running, or when nothing is checked. It follows OneClickAutoDelete's
    ''' first phase, with the same backup-name reuse, the same Form2 range and the backup before
    ''' DeleteErrors, but shows progress in ProgressBar7 through Timer4 phase 4.
    ''' </summary>
    Private Sub LinkLabel43_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel43.LinkClicked
        If ProgressBar3.Visible = True Then Exit Sub


        If NowIsScanProcess = False Then
            If Form1.ListView1.CheckedItems.Count > 0 Then
                If Timer2.Enabled = False Then
                    If CurAutoOperation <> 1 Then
                        If Form1.ListView1.CheckedItems.Count > 0 Then


                            LinkLabel31.Text = LanguageBD(202) & ": "
                            LinkLabel43.Visible = False
                            ProgressBar7.Visible = True

                            'progresbar
                            ProgressBar7.Refresh()
                            ProgressBar7.Style = ProgressBarStyle.Marquee
                            ProgressBar7.Minimum = 0
                            ProgressBar7.Maximum = 100
                            ProgressBar7.Value = 0

                            CurDeleteA = 4


                            Timer4.Enabled = True
                            templbl = LanguageBD(243)
                            Timer3.Enabled = True
                            Label2.Text = LanguageBD(243)

                            Form2.ProgressBar1.Maximum = Form1.AutoScanErrInitCheck.CheckedItems.Count * 2
                            Form2.ProgressBar1.Minimum = 0

                            If saveBackUpinOneF = 0 Then
                                saveBackUpinOneF = 7
                                vBackUPpath = AppPath(False) & "Backup\Registry Cleaner [ID " & Format(Now, "ddMMyyyy") & Format(Now, "Hmmss") & "].Backup"
                                PathForOneBackF = vBackUPpath
                            Else
                                vBackUPpath = PathForOneBackF
                            End If

                            templbl = LanguageBD(244)
                            Timer3.Enabled = True
                            Label2.Text = LanguageBD(244)

                            Form1.CreateBackupAutomatic()

                            templbl = LanguageBD(243)
                            Timer3.Enabled = True
                            Label2.Text = LanguageBD(243)
                            Form1.DeleteErrors()

                            Timer3.Enabled = False
                            Label2.Text = LanguageBD(242)
                            ProgressBar7.Value = ProgressBar7.Maximum
                            ProgressBar7.Style = ProgressBarStyle.Blocks
                            ProgressBar7.Visible = False
                            LinkLabel43.Visible = True

                            Timer4.Enabled = False
                            CurDeleteA = 0
                            ' Button15 is hidden once all three lists are empty; otherwise it
                            ' keeps its current visibility.
                            If Form1.ListView1.Items.Count = 0 And Form1.ListView7.Items.Count = 0 And Form1.ListView9.Items.Count = 0 Then Button15.Visible = False
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes only the checked disk items through Form1.ClearDiskJ, with ProgressBar1 as its bar,
    ''' under the same refusals as LinkLabel43. No backup is made on this path, and Form1's disk bar
    ''' is left full and hidden, as in OneClickAutoDelete.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        If ProgressBar3.Visible = True Then Exit Sub

        If NowIsScanProcess = False Then
            If Form1.ListView9.CheckedItems.Count > 0 Then
                If Timer2.Enabled = False Then
                    If CurAutoOperation <> 1 Then
                        If Form1.ListView9.CheckedItems.Count > 0 Then

                            LinkLabel32.Text = LanguageBD(203) & ": "
                            LinkLabel2.Visible = False
                            ProgressBar1.Visible = True


                            'progresbar
                            ProgressBar1.Refresh()
                            ProgressBar1.Style = ProgressBarStyle.Marquee
                            ProgressBar1.Minimum = 0
                            ProgressBar1.Maximum = 100
                            ProgressBar1.Value = 0

                            CurDeleteA = 4

                            Timer4.Enabled = True
                            templbl = LanguageBD(243)
                            Timer3.Enabled = True
                            Label2.Text = LanguageBD(243)
                            Form1.ClearDiskJ()
                            Timer3.Enabled = False
                            Label2.Text = LanguageBD(242)
                            Form1.ProgressBar6.Value = Form1.ProgressBar6.Maximum
                            Form1.ProgressBar6.PerformStep()
                            Form1.ProgressBar6.Visible = False
                            ProgressBar1.Value = ProgressBar1.Maximum
                            ProgressBar1.Style = ProgressBarStyle.Blocks
                            ProgressBar1.Visible = False
                            LinkLabel2.Visible = True

                            Timer4.Enabled = False
                            CurDeleteA = 0
                            If Form1.ListView1.Items.Count = 0 And Form1.ListView7.Items.Count = 0 And Form1.ListView9.Items.Count = 0 Then Button15.Visible = False
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes only the checked history items, with ProgressBar2 as its bar. vBackUPpath is set to
    ''' the Backup folder, and a history backup is made first only when SettingAPP(23) is "1". The
    ''' DoEvents before each long call lets the status label repaint with its new text.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        If ProgressBar3.Visible = True Then Exit Sub

        If NowIsScanProcess = False Then
            If Form1.ListView7.CheckedItems.Count > 0 Then
                If Timer2.Enabled = False Then
                    If CurAutoOperation <> 1 Then
                        If Form1.ListView7.CheckedItems.Count > 0 Then

                            LinkLabel33.Text = LanguageBD(204) & ": "
                            LinkLabel1.Visible = False


                            'progresbar
                            ProgressBar2.Visible = True
                            ProgressBar2.Refresh()
                            ProgressBar2.Style = ProgressBarStyle.Marquee
                            ProgressBar2.Minimum = 0
                            ProgressBar2.Maximum = 100
                            ProgressBar2.Value = 0

                            CurDeleteA = 4
                            Timer4.Enabled = True

                            vBackUPpath = AppPath(False) & "Backup"
                            templbl = LanguageBD(243)
                            Timer3.Enabled = True
                            Label2.Text = LanguageBD(243)
                            If SettingAPP(23) = "1" Then
                                templbl = LanguageBD(244)
                                Timer3.Enabled = True
                                Label2.Text = LanguageBD(244)
                                Application.DoEvents()
                                Form1.CreateBackupHistoryV()
                            End If

                            templbl = LanguageBD(243)
                            Timer3.Enabled = True
                            Label2.Text = LanguageBD(243)
                            Application.DoEvents()
                            Form1.DeleteHistorySearch()

                            Form1.ProgressBar5.Value = Form1.ProgressBar5.Maximum
                            Form1.ProgressBar5.PerformStep()
                            Form1.ProgressBar5.Visible = False

                            LinkLabel1.Visible = True

                            Timer4.Enabled = False
                            CurDeleteA = 0


                            Timer3.Enabled = False
                            Label2.Text = LanguageBD(242)
                            ProgressBar2.Value = ProgressBar2.Maximum
                            ProgressBar2.Style = ProgressBarStyle.Blocks
                            ProgressBar2.Visible = False
                            If Form1.ListView1.Items.Count = 0 And Form1.ListView7.Items.Count = 0 And Form1.ListView9.Items.Count = 0 Then Button15.Visible = False
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each tick shows templbl followed by CurDot dots and then advances CurDot, wrapping at 4.
    ''' Starting from 0, four ticks show the text with 0, 1, 2 and 3 dots, then the cycle repeats.
    ''' Callers set templbl and Label2.Text together so the text is right before the first tick.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        If CurDot >= 4 Then CurDot = 0

        Select Case CurDot
            Case 0
                Label2.Text = templbl
            Case 1
                Label2.Text = templbl & "."
            Case 2
                Label2.Text = templbl & ".."
            Case 3
                Label2.Text = templbl & "..."
        End Select
        CurDot = CurDot + 1
    End Sub

    ''' <summary>
    ''' Draws the window's frame on the form surface, around Panel5 only. The pen is created for
    ''' each paint and disposed at the end.
    ''' </summary>
    Private Sub Form6_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Get graphics context
        Dim g As Graphics = e.Graphics
        Dim myPen As New Pen(System.Drawing.Color.FromArgb(64, 64, 64), 6)
        ' Redraw panels with a sharp border
        For Each MyControl As Control In Me.Controls
            If TypeOf MyControl Is Panel Then
                If CType(MyControl, Panel).Name = "Panel5" Then
                    g.DrawRectangle(myPen, New Rectangle(MyControl.Location, MyControl.Size()))
                End If
            End If
        Next MyControl
        ' Clean up.
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' Pressing Panel1 moves the window: mouse capture is released and the form is told its title
    ''' bar was pressed, so Windows runs its normal move loop.
    ''' </summary>
    Private Sub Panel1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        Dim r As Boolean
        Dim t As Integer
        r = True
        ReleaseCapture()
        t = SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0&)
    End Sub
    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    ''' <summary>
    ''' Same drag behaviour as Panel1, so the status text can also be used to move the window.
    ''' </summary>
    Private Sub Label2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        Dim r As Boolean
        Dim t As Integer
        r = True
        ReleaseCapture()
        t = SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0&)
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    ''' <summary>
    ''' Same drag behaviour for the countdown number.
    ''' </summary>
    Private Sub Label3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        Dim r As Boolean
        Dim t As Integer
        r = True
        ReleaseCapture()
        t = SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0&)
    End Sub

    ''' <summary>
    ''' Close button. In schedule mode the form is made transparent and End stops the program
    ''' immediately, so no further code of this form, such as FormClosing, runs. Otherwise a running
    ''' scan is first stopped through Button10, then the window closes and FormClosing stops Form1's
    ''' auto scan as well.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        If ScheduleMode = True Then
            Me.Opacity = 0
            End
        Else
            If NowIsScanProcess = True Then
                Me.Opacity = 0
                Button10.PerformClick()
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Starts a fresh scan through StarScan.
    ''' </summary>
    Private Sub Button41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button41.Click
        StarScan()
    End Sub
    ''' <summary>
    ''' Full scan. It clears the summary totals and then, only when the window is visible, hides
    ''' Panel2, runs Form1.StartFullOneClik synchronously, checks every item found in all three
    ''' lists and writes the counts and disk size into the category links. NoFoundAll becomes 0 when
    ''' anything is checked and 7 otherwise, which disables Button15. NowIsScanProcess stays True
    ''' when Timer2 is enabled at this point, so the countdown keeps the links blocked.
    ''' </summary>
    Private Sub StarScan()
        On Error Resume Next

        Button41.Focus()
        ProgressBar7.Visible = False
        ProgressBar1.Visible = False
        ProgressBar2.Visible = False
        Dim i As Integer
        Dim RRv As Integer = 0
        AllDelErr = 0
        AllDelHis = 0

        AllDelTmp = ""

        ' Tests Visible, not Opacity. HideForm6 only sets Opacity to 0, so a transparent window
        ' still passes and a hidden scheduled run still scans.
        If Me.Visible = True Then
            Panel2.Visible = False
            Me.Refresh()
            Me.Focus()
            LinkLabel31.LinkBehavior = LinkBehavior.NeverUnderline
            LinkLabel32.LinkBehavior = LinkBehavior.NeverUnderline
            LinkLabel33.LinkBehavior = LinkBehavior.NeverUnderline

            LinkLabel43.LinkBehavior = LinkBehavior.NeverUnderline
            LinkLabel2.LinkBehavior = LinkBehavior.NeverUnderline
            LinkLabel1.LinkBehavior = LinkBehavior.NeverUnderline

            AutoScanOk = 0
            NowIsScanProcess = True
            DiskClrAllSelSize = 0
            ListNotChangeIfLoad = 0

            Timer3.Enabled = True
            Form1.StartFullOneClik()
            Timer3.Enabled = False

            AutoScanOk = 1
            ProgressBar7.Visible = False
            ProgressBar1.Visible = False
            ProgressBar2.Visible = False
            For i = 0 To Form1.ListView1.Items.Count - 1
                Form1.ListView1.Items(i).Checked = True
            Next
            For i = 0 To Form1.ListView9.Items.Count - 1
                Form1.ListView9.Items(i).Checked = True
            Next
            For i = 0 To Form1.ListView7.Items.Count - 1
                Form1.ListView7.Items(i).Checked = True
            Next
            Form1.SellAllVirtualListReg()
            ListNotChangeIfLoad = 1
            If ProgressBar7.Visible = False Then LinkLabel31.Text = LanguageBD(202) & ": " & Form1.ListView1.CheckedItems.Count & " " & LanguageBD(196)

            LinkLabel33.Text = LanguageBD(204) & ": " & Form1.ListView7.CheckedItems.Count & " " & LanguageBD(197)
            ' Sums every ListView9 Tag; since all items were just checked, this equals the checked
            ' size. Tags "100" and "250" give 350, shown through GetSize.
            For i = 0 To Form1.ListView9.Items.Count - 1
                RRv = RRv + Val(Form1.ListView9.Items(i).Tag)
            Next
            DiskClrAllSelSize = RRv
            LinkLabel32.Text = LanguageBD(203) & ": " & GetSize(RRv)

            If Timer2.Enabled = False Then
                NowIsScanProcess = False
            End If
            LinkLabel31.LinkBehavior = LinkBehavior.HoverUnderline
            LinkLabel32.LinkBehavior = LinkBehavior.HoverUnderline
            LinkLabel33.LinkBehavior = LinkBehavior.HoverUnderline

            ' The action links stay without underline while CurAutoOperation is 1, the countdown.
            If CurAutoOperation <> 1 Then
                LinkLabel43.LinkBehavior = LinkBehavior.HoverUnderline
                LinkLabel2.LinkBehavior = LinkBehavior.HoverUnderline
                LinkLabel1.LinkBehavior = LinkBehavior.HoverUnderline
            End If

            If Form1.ListView1.CheckedItems.Count > 0 Or Form1.ListView7.CheckedItems.Count > 0 Or Form1.ListView9.CheckedItems.Count > 0 Then
                NoFoundAll = 0
            Else
                NoFoundAll = 7
                Button15.Visible = False
            End If
            LinkLabel43.Visible = True
            LinkLabel1.Visible = True
            LinkLabel2.Visible = True
        End If

        Me.Focus()
    End Sub
    ''' <summary>
    ''' Stop button, driven by CurAutoOperation. During a scan or rescan (0 or 2), it records a user
    ''' stop, tells Form1 to stop the auto scan, and shows Button15 when any list has items. During
    ''' the countdown (1), it only cancels the countdown and leaves the results for Button15 or the
    ''' links. Both cases end in state 3.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        On Error Resume Next
        Button10.Focus()
        Timer3.Enabled = False
        Button10.Visible = False
        Select Case CurAutoOperation
            Case 0, 2
                AutoScanOk = 1
                AutoScanStopUser = 1
                Timer2.Enabled = False
                Button10.Visible = False
                Label3.Visible = False
                Label2.Text = LanguageBD(187)

                Form1.StopOneClickAutoScan()
                CurAutoOperation = 3

                ProgressBar3.Visible = False

                If Form1.ListView1.Items.Count > 0 Or Form1.ListView7.Items.Count > 0 Or Form1.ListView9.Items.Count > 0 Then
                    Button15.Visible = True
                Else
                    Button15.Visible = False
                End If
            Case 1 'scan ok must delete
                Timer2.Enabled = False
                Button10.Visible = False
                Label3.Visible = False
                Button15.Visible = True
                ProgressBar3.Visible = False
                Label2.Text = LanguageBD(241)
                NowIsScanProcess = False

                CurAutoOperation = 3


                LinkLabel43.LinkBehavior = LinkBehavior.HoverUnderline
                LinkLabel2.LinkBehavior = LinkBehavior.HoverUnderline
                LinkLabel1.LinkBehavior = LinkBehavior.HoverUnderline
        End Select
    End Sub
    ''' <summary>
    ''' Hands focus on to Label4, as Button15 does.
    ''' </summary>
    Private Sub Button10_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.GotFocus
        Label4.Focus()
    End Sub
    ''' <summary>
    ''' Shows the stop image while hovering with no mouse button held.
    ''' </summary>
    Private Sub Button10_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button10.MouseMove
        If Control.MouseButtons = MouseButtons.None Then
            Button10.Image = My.Resources.stop_34
        End If
    End Sub
    ''' <summary>
    ''' Close button images: close2 when pressed, hovered or moved over without a button held,
    ''' close3 on leaving.
    ''' </summary>
    Private Sub Button1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseDown
        Button1.BackgroundImage = My.Resources.close2
    End Sub
    Private Sub Button1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.MouseHover
        Button1.BackgroundImage = My.Resources.close2
    End Sub
    Private Sub Button1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave
        Button1.BackgroundImage = My.Resources.close3
    End Sub
    Private Sub Button1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        If Control.MouseButtons = MouseButtons.None Then
            Button1.BackgroundImage = My.Resources.close2
        End If
    End Sub

    ''' <summary>
    ''' SelSettingMenu is 7 only for the lifetime of the modal Form14, which is disposed and the
    ''' value reset to 0 afterwards.
    ''' </summary>
    Private Sub LinkLabel39_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel39.LinkClicked
        SelSettingMenu = 7
        Form14.ShowDialog(Me)
        Form14.Dispose()
        SelSettingMenu = 0

    End Sub

    ''' <summary>
    ''' Same image scheme as Button15, but without any state test.
    ''' </summary>
    Private Sub Button41_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button41.MouseDown
        Button41.BackgroundImage = BtnNormal
    End Sub

    Private Sub Button41_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button41.MouseHover
        Button41.BackgroundImage = BtnMove
    End Sub

    Private Sub Button41_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button41.MouseLeave
        Button41.BackgroundImage = BtnNormal
    End Sub

    Private Sub Button41_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button41.MouseMove
        If Control.MouseButtons = MouseButtons.None Then
            Button41.BackgroundImage = BtnMove
        End If
    End Sub

    Private Sub Button41_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button41.GotFocus
        Label4.Focus()
    End Sub

    ''' <summary>
    ''' Showing and hiding go through Opacity only, so the window stays visible as far as Windows
    ''' and Me.Visible are concerned.
    ''' </summary>
    Public Sub ShowForm6()
        Me.Opacity = 1
    End Sub

    Public Sub HideForm6()
        Me.Opacity = 0
    End Sub

    ''' <summary>
    ''' Copies progress into this form's bars according to CurDeleteA. Phases 1 to 3 feed
    ''' ProgressBar3 from the source of the step OneClickAutoDelete is running, and phase 4 feeds
    ''' whichever per-category bar is visible. As in Timer1, Maximum is set before Value so the
    ''' copied value fits.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick

        Select Case CurDeleteA
            Case 1 'delete errors
                If ProgressBar3.Visible = True Then
                    ProgressBar3.Maximum = Form2.ProgressBar1.Maximum
                    ProgressBar3.Value = Form2.ProgressBar1.Value
                End If
            Case 2 'diskclear
                If ProgressBar3.Visible = True Then
                    ProgressBar3.Maximum = Form1.ProgressBar6.Maximum
                    ProgressBar3.Value = Form1.ProgressBar6.Value
                End If
            Case 3 'history
                If ProgressBar3.Visible = True Then
                    ProgressBar3.Maximum = Form1.ProgressBar5.Maximum
                    ProgressBar3.Value = Form1.ProgressBar5.Value
                End If
            Case 4
                If ProgressBar7.Visible = True Then
                    ProgressBar7.Maximum = Form2.ProgressBar1.Maximum
                    ProgressBar7.Value = Form2.ProgressBar1.Value
                End If
                If ProgressBar1.Visible = True Then
                    ProgressBar1.Maximum = Form1.ProgressBar6.Maximum
                    ProgressBar1.Value = Form1.ProgressBar6.Value
                End If
                If ProgressBar2.Visible = True Then
                    ProgressBar2.Maximum = Form1.ProgressBar5.Maximum
                    ProgressBar2.Value = Form1.ProgressBar5.Value
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Minimising also makes the window transparent; Form6_Activated restores both.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Opacity = 0
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub Button2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        If Control.MouseButtons = MouseButtons.None Then
            Button2.BackgroundImage = My.Resources.min2
        End If
    End Sub

    Private Sub Button2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
        Button2.BackgroundImage = My.Resources.min2
    End Sub

    Private Sub Button2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseHover
        Button2.BackgroundImage = My.Resources.min2
    End Sub

    Private Sub Button2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseLeave
        Button2.BackgroundImage = My.Resources.min
    End Sub

    ''' <summary>
    ''' Activation while minimised returns the window to normal and makes it opaque again, undoing
    ''' Button2.
    ''' </summary>
    Private Sub Form6_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
            Me.Opacity = 1
        End If
    End Sub
End Class
