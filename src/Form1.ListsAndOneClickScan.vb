' Fills and filters the form's list views and drives the automatic one-click scan. The uninstall
' list is rebuilt from delimited text records in VirtualLVUninstallM, filtered by the search box
' and by one of four view modes whose choice is saved to the configuration file. The error list is
' rebuilt from the rows of AutoScanErrInitCheck, optionally narrowed to one type.
' ListNotChangeIfLoad is 0 during that rebuild, and ListView7_ItemChecked does nothing unless it
' is 1. StartFullOneClik temporarily overrides scan settings, runs the enabled scan stages in a
' fixed order, restores the settings and then puts Form6 into a delete countdown or a finished
' state.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Collections.ObjectModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Program remover"
    ''' <summary>
    ''' Rebuilds ListView5 from VirtualLVUninstallM according to views. 0 shows every record; 1
    ''' hides records flagged in field 8 and records mentioning microsoft in name or publisher; 2
    ''' hides only the field-8 records; 3 hides only the microsoft ones. Any other value leaves the
    ''' current items, yet the status, saved setting and selection reset below still run. Nothing
    ''' happens until loading has reached LoadSmRules and the collection exists.
    ''' </summary>
    Private Function SetShowAppUnistall(ByVal views As Integer) As Integer
        If AppLoadComplete = LoadAppsTask.LoadSmRules Then
            If VirtualLVUninstallM IsNot Nothing Then
                ' Suspending layout and batching updates keeps the control from repainting after
                ' each Add; both are undone after the Select.
                ListView5.SuspendLayout()
                ListView5.BeginUpdate()
                Dim CountVirtual As Integer
                Dim TempLine() As String
                Select Case views
                    Case 0 ' Покажем все
                        ListView5.Items.Clear()
                        ' The collection is read from 1 to Count, so it is indexed from 1. Each
                        ' record must split into at least 12 fields: 0 is the image index and must
                        ' parse as an integer or Convert.ToInt32 throws; 1 is the name; 2 is the
                        ' publisher; 3 to 6 are further columns; 7, 10 and 11 become sub-item
                        ' tags; 8 is the flag tested by views 1 and 2; 9 becomes the item Name.
                        For CountVirtual = 1 To VirtualLVUninstallM.Count
                            TempLine = Split(VirtualLVUninstallM(CountVirtual), "-.-+/‡¦‡\+-.-")
                            ' InStr returns the 1-based match position, so any match counts as
                            ' true, and LCase makes the test case-insensitive. An empty search box
                            ' matches every record because InStr returns 1 for an empty search
                            ' string.
                            If InStr(LCase(TempLine(1)), LCase(TextBox2.Text)) Then
                                ListView5.Items.Add(TempLine(1), Convert.ToInt32(TempLine(0)))
                                ' Columns are filled from fields 2, 4, 5, 6 and 3 in that order,
                                ' so column order differs from field order. SubItems.Add(n)
                                ' creates a sub-item with text n, which is overwritten at once.
                                ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(1).Text = TempLine(2)
                                ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(2).Text = TempLine(4)
                                ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(3).Text = TempLine(5)
                                ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(4).Text = TempLine(6)
                                ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(5).Text = TempLine(3)
                                ListView5.Items(ListView5.Items.Count - 1).Name = TempLine(9)
                                ListView5.Items(ListView5.Items.Count - 1).SubItems(3).Tag = TempLine(7)
                                ListView5.Items(ListView5.Items.Count - 1).SubItems(0).Tag = TempLine(10)
                                ListView5.Items(ListView5.Items.Count - 1).SubItems(4).Tag = TempLine(11)
                                ListView5.Items(ListView5.Items.Count - 1).IndentCount = 1
                            End If
                        Next
                        ' The two menu check marks mirror the current filter. The first is checked
                        ' when field-8 records are shown, the second when microsoft records are
                        ' shown, and cases 1 to 3 set them to match.
                        SystemComponentsToolStripMenuItem.Checked = True
                        MicrosoftSoftwareToolStripMenuItem1.Checked = True
                    Case 1
                        ListView5.Items.Clear()
                        For CountVirtual = 1 To VirtualLVUninstallM.Count
                            TempLine = Split(VirtualLVUninstallM(CountVirtual), "-.-+/‡¦‡\+-.-")
                            If InStr(LCase(TempLine(1)), LCase(TextBox2.Text)) Then

                                Dim Fnden As Integer

                                ' Publisher text containing the Russian form of the company name
                                ' is rewritten to the English form, so the microsoft test below
                                ' also catches it. Replace works on the lower-cased publisher, so
                                ' such a record's displayed publisher is lower-case apart from the
                                ' inserted English name.
                                Fnden = InStr(1, TempLine(2).ToLower, ("Корпорация Майкрософт").ToLower)
                                If Fnden Then
                                    TempLine(2) = Replace(TempLine(2).ToLower, ("Корпорация" & " " & "Майкрософт").ToLower, ("Microsoft Corporation"))
                                End If

                                ' Field 8 is tested for containing "1", not for equality. The
                                ' empty Then branch is the exclusion; only records failing all
                                ' three tests reach Else and are added.
                                If InStr(LCase(TempLine(8)), LCase("1")) Or InStr(LCase(TempLine(1)), LCase("microsoft")) Or InStr(LCase(TempLine(2)), LCase("microsoft")) Then

                                Else
                                    ListView5.Items.Add(TempLine(1), Convert.ToInt32(TempLine(0)))
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(1).Text = TempLine(2)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(2).Text = TempLine(4)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(3).Text = TempLine(5)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(4).Text = TempLine(6)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(5).Text = TempLine(3)
                                    ListView5.Items(ListView5.Items.Count - 1).Name = TempLine(9)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(3).Tag = TempLine(7)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(0).Tag = TempLine(10)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(4).Tag = TempLine(11)
                                    ListView5.Items(ListView5.Items.Count - 1).IndentCount = 1
                                End If
                            End If
                        Next
                        SystemComponentsToolStripMenuItem.Checked = False
                        MicrosoftSoftwareToolStripMenuItem1.Checked = False
                    Case 2
                        ListView5.Items.Clear()
                        For CountVirtual = 1 To VirtualLVUninstallM.Count
                            TempLine = Split(VirtualLVUninstallM(CountVirtual), "-.-+/‡¦‡\+-.-")
                            If InStr(LCase(TempLine(1)), LCase(TextBox2.Text)) Then
                                ' View 2 applies only the field-8 exclusion, so
                                ' microsoft-published records stay visible and no publisher
                                ' rewrite is needed.
                                If InStr(LCase(TempLine(8)), LCase("1")) Then
                                Else
                                    ListView5.Items.Add(TempLine(1), Convert.ToInt32(TempLine(0)))
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(1).Text = TempLine(2)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(2).Text = TempLine(4)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(3).Text = TempLine(5)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(4).Text = TempLine(6)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(5).Text = TempLine(3)
                                    ListView5.Items(ListView5.Items.Count - 1).Name = TempLine(9)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(3).Tag = TempLine(7)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(0).Tag = TempLine(10)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(4).Tag = TempLine(11)
                                    ListView5.Items(ListView5.Items.Count - 1).IndentCount = 1
                                End If
                            End If
                        Next
                        SystemComponentsToolStripMenuItem.Checked = False
                        MicrosoftSoftwareToolStripMenuItem1.Checked = True
                    Case 3
                        ListView5.Items.Clear()
                        For CountVirtual = 1 To VirtualLVUninstallM.Count
                            TempLine = Split(VirtualLVUninstallM(CountVirtual), "-.-+/‡¦‡\+-.-")
                            If InStr(LCase(TempLine(1)), LCase(TextBox2.Text)) Then


                                Dim Fnden As Integer


                                ' This view still filters on microsoft, so the same publisher
                                ' rewrite as view 1 is required here.
                                Fnden = InStr(1, TempLine(2).ToLower, ("Корпорация Майкрософт").ToLower)
                                If Fnden Then
                                    TempLine(2) = Replace(TempLine(2).ToLower, ("Корпорация" & " " & "Майкрософт").ToLower, ("Microsoft Corporation"))
                                End If

                                ' Without the field-8 test, flagged records are shown unless they
                                ' mention microsoft.
                                If InStr(LCase(TempLine(1)), LCase("microsoft")) Or InStr(LCase(TempLine(2)), LCase("microsoft")) Then
                                Else
                                    ListView5.Items.Add(TempLine(1), Convert.ToInt32(TempLine(0)))
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(1).Text = TempLine(2)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(2).Text = TempLine(4)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(3).Text = TempLine(5)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(4).Text = TempLine(6)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems.Add(5).Text = TempLine(3)
                                    ListView5.Items(ListView5.Items.Count - 1).Name = TempLine(9)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(3).Tag = TempLine(7)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(0).Tag = TempLine(10)
                                    ListView5.Items(ListView5.Items.Count - 1).SubItems(4).Tag = TempLine(11)
                                    ListView5.Items(ListView5.Items.Count - 1).IndentCount = 1
                                End If
                            End If
                        Next
                        SystemComponentsToolStripMenuItem.Checked = True
                        MicrosoftSoftwareToolStripMenuItem1.Checked = False
                End Select
                ListView5.EndUpdate()
                ListView5.ResumeLayout()
                ' Shows visible over total; for example, 12 matching records out of 80 gives the
                ' LanguageBD(391) text followed by "12 / 80".
                ToolStripLabel6.Text = LanguageBD(391) & " " & ListView5.Items.Count & " / " & VirtualLVUninstallM.Count
                ' The view number is saved under Uninstall/ShowItems, including values outside 0
                ' to 3.
                writeINI(AppPath(False) & ConfPatch, "Uninstall", "ShowItems", views.ToString, False)
                ' The rebuilt list has no selection, so the label and the stored current uninstall
                ' entry and name are cleared rather than left pointing at a row that may be gone.
                Label31.Text = ""
                CurentUninstallS = ""
                CurentUninstallNameS = ""
                ' SetWinStyle gets 4 plus whether any row is visible; UninstalllCheckSel runs only
                ' after the list and cleared selection state are final.
                If ListView5.Items.Count > 0 Then
                    SetWinStyle(4, True)
                Else
                    SetWinStyle(4, False)

                End If
                UninstalllCheckSel()
            End If
        End If
    End Function
#End Region

#Region "Select and update"

    ''' <summary>
    ''' Rebuilds ListView1 from AutoScanErrInitCheck. x = 0 copies every row; any other x copies
    ''' only rows whose fifth column, which is also the image index, equals x + 1, so x = 2 keeps
    ''' rows with "3". AutoScanErrListLoadCoplete is 1 throughout and 0 on return.
    ''' </summary>
    Private Sub SelErrType(ByVal x As Integer)
        Dim CountS As Integer
        Dim TempLine(5) As String
        AutoScanErrListLoadCoplete = 1
        If AutoScanErrInitCheck IsNot Nothing Then
            If AppLoadComplete = LoadAppsTask.LoadSmRules Then
                ' The list is cleared before layout is suspended. Handlers that test
                ' ListNotChangeIfLoad, such as ListView7_ItemChecked, do nothing while it is 0,
                ' and it returns to 1 once all rows and their checked states are copied.
                ListView1.Items.Clear()
                ListView1.SuspendLayout()
                ListView1.BeginUpdate()
                ListNotChangeIfLoad = 0
                If x = 0 Then
                    For CountS = 0 To AutoScanErrInitCheck.Items.Count - 1
                        TempLine(0) = AutoScanErrInitCheck.Items(CountS).SubItems(4).Text
                        TempLine(1) = AutoScanErrInitCheck.Items(CountS).Text
                        TempLine(2) = AutoScanErrInitCheck.Items(CountS).SubItems(1).Text
                        TempLine(3) = AutoScanErrInitCheck.Items(CountS).SubItems(2).Text
                        TempLine(4) = AutoScanErrInitCheck.Items(CountS).SubItems(3).Text
                        ' Tag.ToString throws if a source row has no Tag, so every source row must
                        ' carry one.
                        TempLine(5) = AutoScanErrInitCheck.Items(CountS).Tag.ToString
                        ListView1.Items.Add(TempLine(1), Convert.ToInt32(TempLine(0)))
                        ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(1).Text = TempLine(2)
                        ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(2).Text = TempLine(3)
                        ' The fourth column is also added with Add(2); the text assigned straight
                        ' after is what shows.
                        ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(2).Text = TempLine(4)
                        ListView1.Items(ListView1.Items.Count - 1).Tag = TempLine(5)
                        ListView1.Items(ListView1.Items.Count - 1).Checked = AutoScanErrInitCheck.Items(CountS).Checked
                        ListView1.Items(ListView1.Items.Count - 1).Name = AutoScanErrInitCheck.Items(CountS).Name
                        ListView1.Items(ListView1.Items.Count - 1).IndentCount = 1
                    Next
                Else

                    For CountS = 0 To AutoScanErrInitCheck.Items.Count - 1
                        TempLine(0) = AutoScanErrInitCheck.Items(CountS).SubItems(4).Text
                        TempLine(1) = AutoScanErrInitCheck.Items(CountS).Text
                        TempLine(2) = AutoScanErrInitCheck.Items(CountS).SubItems(1).Text
                        TempLine(3) = AutoScanErrInitCheck.Items(CountS).SubItems(2).Text
                        TempLine(4) = AutoScanErrInitCheck.Items(CountS).SubItems(3).Text
                        TempLine(5) = AutoScanErrInitCheck.Items(CountS).Tag.ToString
                        ' Compares the string form of x + 1 with the column text, so a value
                        ' stored as "03" would not match 3.
                        If LCase(x + 1) = LCase(TempLine(0)) Then
                            ListView1.Items.Add(TempLine(1), Convert.ToInt32(TempLine(0)))
                            ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(1).Text = TempLine(2)
                            ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(2).Text = TempLine(3)
                            ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(2).Text = TempLine(4)
                            ListView1.Items(ListView1.Items.Count - 1).Tag = TempLine(5)
                            ListView1.Items(ListView1.Items.Count - 1).Checked = AutoScanErrInitCheck.Items(CountS).Checked
                            ListView1.Items(ListView1.Items.Count - 1).Name = AutoScanErrInitCheck.Items(CountS).Name
                            ListView1.Items(ListView1.Items.Count - 1).IndentCount = 1
                        End If
                    Next
                End If
                ListView1.EndUpdate()
                ListView1.ResumeLayout()
                ListNotChangeIfLoad = 1
            End If
        End If
        ' This runs even when the guards skip the rebuild, so SetWinStyle(0, ...) always follows
        ' ListView1's current row count.
        If ListView1.Items.Count = 0 Then
            SetWinStyle(0, False)
        Else
            SetWinStyle(0, True)
        End If
        AutoScanErrListLoadCoplete = 0
    End Sub

#End Region

#Region "Выбор элементов из текущих"
    ''' <summary>
    ''' Shows the total row count and, when any rows are checked, the checked count. It mirrors the
    ''' checked count on Form6 while that form is visible.
    ''' </summary>
    Private Sub ListView7_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView7.ItemChecked
        If ListNotChangeIfLoad = 1 Then

            If ListView7.CheckedItems.Count > 0 Then
                ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count & " | " & LanguageBD(162) & " " & ListView7.CheckedItems.Count
            Else
                ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count
            End If
            If Form6.Visible Then
                Form6.LinkLabel33.Text = LanguageBD(204) & ": " & ListView7.CheckedItems.Count & " " & LanguageBD(197)
            End If

        End If
    End Sub
#End Region

#Region "AutoFix"
    Public Sub StartFullOneClik()
        ' Any failing statement is skipped and the sequence continues, so an error in one stage
        ' does not stop later stages or the settings restore.
        On Error Resume Next
        Dim TempSet(11) As String
        Dim UserParam(60) As String
        Dim UserParam1(33) As String
        Dim TempArrayP(0) As String
        Dim CountVC As Integer
        TempArrayP(0) = ""

        ' GetENV runs before the visibility check, so it runs even when the routine then exits
        ' because Form6 is hidden.
        GetENV()

        If Form6.Visible = False Then
            Exit Sub
        End If
        Form6.Timer1.Enabled = True
        ' Uses the number in SettingAPP(34) only when SettingAPP(32) is "1", otherwise 0; Val
        ' gives 0 for non-numeric text.
        NumRescan = IIf(SettingAPP(32) = "1", Val(SettingAPP(34)), 0)
        ' Saves SettingAPP(4..15) into TempSet(0..11) and ScanHistoryCheck(0..33) into UserParam1,
        ' so the preset below is only temporary.
        For CountVC = 4 To 15
            TempSet(CountVC - 4) = SettingAPP(CountVC)
        Next


        For CountVC = 0 To 33
            UserParam1(CountVC) = ScanHistoryCheck(CountVC)
        Next

        ' With "0", every option is forced on except SettingAPP 4, 5 and 15 and history item 2,
        ' which are forced off. Any other value keeps the user's own selection.
        Select Case SettingAPP(85)
            Case "0" ' Всё
                For CountVC = 4 To 15
                    If CountVC = 4 Or CountVC = 5 Or CountVC = 15 Then
                        SettingAPP(CountVC) = "0"
                    Else
                        SettingAPP(CountVC) = "1"
                    End If
                Next
                For CountVC = 0 To 33
                    If CountVC = 2 Then
                        ScanHistoryCheck(CountVC) = "0"
                    Else
                        ScanHistoryCheck(CountVC) = "1"
                    End If
                Next
            Case "1" ' Что выбрали
            Case Else
        End Select


        ' Stages run in the order registry, disk, history. Each is gated by its own setting (28,
        ' 29, 30) and by AutoScanOk being 0, which is retested before every stage, so a change to
        ' it during an earlier stage skips the later ones. Each stage shows only its own progress
        ' bar.
        If SettingAPP(28) = "1" Then
            If AutoScanOk = 0 Then

                Form6.ProgressBar7.Visible = True
                Form6.ProgressBar2.Visible = False
                Form6.ProgressBar1.Visible = False
                StartRegScans()
            End If
        End If

        If SettingAPP(29) = "1" Then
            If AutoScanOk = 0 Then
                Form6.ProgressBar1.Visible = True
                Form6.ProgressBar7.Visible = False
                Form6.ProgressBar2.Visible = False
                StartDiskCScans()
            End If
        End If
        ' Timer1 runs only during the registry and disk stages and is stopped before the history
        ' stage.
        Form6.Timer1.Enabled = False


        If SettingAPP(30) = "1" Then
            If AutoScanOk = 0 Then
                Form6.ProgressBar2.Visible = True
                Form6.ProgressBar1.Visible = False
                Form6.ProgressBar7.Visible = False
                StartHistoryScans()
            End If
        End If



        ' The restore must follow all stages, so the stages see the preset while the user's saved
        ' choices end up unchanged.
        For CountVC = 4 To 15
            SettingAPP(CountVC) = TempSet(CountVC - 4)
        Next


        For CountVC = 0 To 33
            ScanHistoryCheck(CountVC) = UserParam1(CountVC)
        Next

        UpdateDCInfo(1)

        Form6.Timer3.Enabled = False


        ' When AutoScanStopUser is nonzero, nothing further is shown. Otherwise, if SettingAPP(31)
        ' is "1" and ListView1, ListView7 or ListView9 has rows, a countdown of SettingAPP(33)
        ' starts through Timer2 with CurAutoOperation = 1. With no rows, or with SettingAPP(31)
        ' not "1", the finished text is shown and CurAutoOperation becomes 3.
        If AutoScanStopUser = 0 Then
            If SettingAPP(31) = "1" Then

                If ListView1.Items.Count > 0 Or ListView7.Items.Count > 0 Or ListView9.Items.Count > 0 Then
                    TimeToDel = Val(SettingAPP(33))
                    Form6.Label2.Text = LanguageBD(189)
                    Form6.Label3.Text = TimeToDel
                    ' Places the countdown number just after the prompt text, overlapping it by 5
                    ' pixels.
                    Form6.Label3.Left = Form6.Label2.Left + Form6.Label2.Width - 5
                    Form6.Label3.Visible = True
                    Form6.Button10.Text = LanguageBD(240)
                    CurAutoOperation = 1
                    Form6.Button10.Visible = True
                    Form6.Label3.Visible = True
                    Form6.Timer2.Enabled = True
                    Form6.ProgressBar3.Visible = False

                    ' In command-line mode, ShowForm6 is called for the countdown only when
                    ' TimeToDel > 0, ScheduleMode, SettingAPP(64) = "1" and UserEnterCMDTimeToDel
                    ' all hold.
                    If UserCMDMode Then
                        If TimeToDel > 0 Then
                            If ScheduleMode Then
                                If SettingAPP(64) = "1" Then
                                    If UserEnterCMDTimeToDel Then
                                        Form6.ShowForm6()
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else

                    Form6.Label2.Text = LanguageBD(241)
                    Form6.Button10.Visible = False
                    CurAutoOperation = 3
                    ' In the finished branches, ShowForm6 depends only on ScheduleMode and
                    ' SettingAPP(64) = "1", not on UserCMDMode.
                    If ScheduleMode Then
                        If SettingAPP(64) = "1" Then
                            Form6.ShowForm6()
                        End If
                    End If
                End If
            Else

                Form6.Label2.Text = LanguageBD(241)
                Form6.Button10.Visible = False
                Form6.ProgressBar3.Visible = False
                ' Only this branch hides ProgressBar3 and shows Button15; the no-rows branch above
                ' leaves both as they were.
                Form6.Button15.Visible = True
                CurAutoOperation = 3
                If ScheduleMode Then
                    If SettingAPP(64) = "1" Then
                        Form6.ShowForm6()
                    End If
                End If

            End If
        End If
    End Sub
#End Region

#Region "Программы для удаления"
    ''' <summary>
    ''' Opens Registry Editor at the key text in the fourth column of the first selected row of
    ''' ListView7.
    ''' </summary>
    Private Sub ListView7_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView7.MouseDoubleClick

        ' With no row selected, SelectedIndices(0) fails, so the LastKey write is skipped but
        ' Registry Editor still starts.
        On Error Resume Next

        ' Registry Editor reads LastKey when it starts, so a running instance is closed first.
        ' Only the first instance found is killed.
        For Each p As Process In Process.GetProcessesByName("regedit")
            If LCase(p.ProcessName) = LCase("regedit") Then
                p.Kill()
                Exit For
            End If
        Next

        ' Val takes the leading number of the GetOSv string; for example, "6.1" gives 6. Below 6,
        ' the path is prefixed with the "My Computer" root name that Registry Editor uses on those
        ' systems.
        If Convert.ToInt32(Val(GetOSv())) >= 6 Then
            SetRegValue(RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey", _
                        ListView7.Items(ListView7.SelectedIndices(0)).SubItems(3).Text, RegistryValueKind.String)
        Else
            SetRegValue(RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey", _
                        "My Computer" & "\" & ListView7.Items(ListView7.SelectedIndices(0)).SubItems(3).Text, RegistryValueKind.String)
        End If
        Process.Start("regedit.exe")
    End Sub
#End Region

End Class
