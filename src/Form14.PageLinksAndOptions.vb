' Runs the left-hand navigation and several option pages of a settings form: each navigation link
' click shows one page group box, hides the rest, restyles the links through SetLeftBTN and
' resizes the form. ShowOneClickMenu fills the shared GroupBox11 page in either of two modes, and
' LinkLabel6's visibility tells the CheckBox33–35 handlers which mode is active. Every change
' handler mirrors its control into the shared SettingAPP array and the INI file at AppPath(False)
' & ConfPatch. They all exit while the shared LoadCopleteV flag is 0, so the page-filling code
' must set it to 0 before loading controls and back to 1 afterwards, or loading would write
' settings back.
Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds eleven baseline list-view style values, indices 0 to 10; SetWinStyleS reads index 0
    ''' for ListView1 and index 8 for ListView8 and ORs extra bits onto them.
    ''' </summary>
    Private ListLVDefStyle14(10) As Integer
    ''' <summary>
    ''' Holds two strings; ShowOneClickMenu appends index 0 to the schedule page title in brackets
    ''' when WTask.InitTask finds the task, and index 1 when it does not.
    ''' </summary>
    Private LngBD(1) As String

    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel40 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel24 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel22 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel20 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox36 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox35 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox34 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox33 As System.Windows.Forms.CheckBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel5 As System.Windows.Forms.LinkLabel

    ''' <summary>
    ''' Each control in GroupBox4 is cast to LinkLabel, so the group is expected to hold only link
    ''' labels. Each label's icon is reloaded from the resources under the label's own name, so
    ''' every link needs a resource with that exact name. The name match ignores case, so
    ''' "linklabel20" also selects LinkLabel20.
    ''' </summary>
    Public Function SetLeftBTN(ByVal str As String) As Boolean
        Dim l As LinkLabel
        Dim TL As New HSLFilter


        Dim midImage As Image
        For Each ctl As Control In Me.GroupBox4.Controls
            If ctl.Name.ToLower = str.ToLower Then

                ' Selected look: coloured background, white bold text and a permanent underline,
                ' so the current page stands out from the others.
                ctl.BackColor = Color.FromArgb(255, 138, 188, 151)
                l = ctl
                l.LinkBehavior = LinkBehavior.AlwaysUnderline
                l.LinkColor = Color.White
                l.ForeColor = Color.White
                l.LinkColor = Color.White
                l.ActiveLinkColor = Color.White
                l.VisitedLinkColor = Color.White
                l.Font = New Font(l.Font, FontStyle.Bold)

                ' The icon for the selected link goes through the filter with hue 0, saturation 0
                ' and lightness 100. The filter runs twice, the second pass taking the first
                ' pass's output.
                TL.Hue = 0
                TL.Saturation = 0
                TL.Lightness = 100
                midImage = TL.ExecuteFilter(My.Resources.ResourceManager.GetObject(l.Name))

                TL.Lightness = 100

                midImage = TL.ExecuteFilter(midImage)
                l.Image = midImage
            Else
                ' Every non-matching link is reset here, so calling this with one name is enough
                ' to clear the previous selection.
                ctl.BackColor = Color.White
                l = ctl
                l.LinkBehavior = LinkBehavior.HoverUnderline
                l.LinkColor = Color.Black
                l.ForeColor = Color.Black
                l.LinkColor = Color.Black
                l.ActiveLinkColor = Color.Black
                l.VisitedLinkColor = Color.Black
                l.Font = New Font(l.Font, FontStyle.Regular)

                ' Unselected links get hue 310, saturation 15 and lightness 35, also applied in
                ' two passes, starting again from the original resource image.
                TL.Hue = 310
                TL.Saturation = 15

                TL.Lightness = 35
                midImage = TL.ExecuteFilter(My.Resources.ResourceManager.GetObject(l.Name))

                TL.Lightness = 35

                midImage = TL.ExecuteFilter(midImage)
                l.Image = midImage

            End If

        Next
    End Function

    ''' <summary>
    ''' Each navigation handler follows the same order: load the page's settings with GetSetting,
    ''' show its own group box, hide the other five page boxes, highlight its link, then call
    ''' ResizeFrm for the newly visible page.
    ''' </summary>
    Public Sub LinkLabel20_Click(ByVal sender _
                                        As Object, ByVal e As EventArgs) Handles LinkLabel20.Click
        GetSetting(1)

        GroupBox5.Visible = True
        GroupBox2.Visible = False
        GroupBox6.Visible = False
        GroupBox7.Visible = False
        GroupBox11.Visible = False

        GroupBox1.Visible = False
        SetLeftBTN("LinkLabel20")
        ResizeFrm()

    End Sub


    ''' <summary>
    ''' Same pattern as LinkLabel20_Click, with settings group 2 and GroupBox6 as the visible page.
    ''' </summary>
    Public Sub LinkLabel22_Click(ByVal sender _
                                        As Object, ByVal e As EventArgs) Handles LinkLabel22.Click
        GetSetting(2)
        GroupBox6.Visible = True
        GroupBox5.Visible = False
        GroupBox2.Visible = False
        GroupBox7.Visible = False
        GroupBox11.Visible = False
        GroupBox1.Visible = False
        SetLeftBTN("LinkLabel22")
        ResizeFrm()

    End Sub

    ''' <summary>
    ''' Same pattern, with settings group 3 and GroupBox7 as the visible page.
    ''' </summary>
    Public Sub LinkLabel24_Click(ByVal sender _
                                        As Object, ByVal e As EventArgs) Handles LinkLabel24.Click
        GetSetting(3)

        GroupBox7.Visible = True
        GroupBox5.Visible = False
        GroupBox6.Visible = False
        GroupBox2.Visible = False
        GroupBox11.Visible = False
        GroupBox1.Visible = False
        SetLeftBTN("LinkLabel24")
        ResizeFrm()
    End Sub
    ''' <summary>
    ''' Opens the shared GroupBox11 page in mode 0; mode 1 uses the same boxes and controls with
    ''' different settings.
    ''' </summary>
    Private Sub LinkLabel40_Click(ByVal sender _
                                       As Object, ByVal e As EventArgs) Handles LinkLabel40.Click
        ShowOneClickMenu(0)
    End Sub

    ''' <summary>
    ''' Fills the shared GroupBox11 page. Mode 0 reads SettingAPP 28–34 and 67 plus the OneClick
    ''' SearchType INI key. Mode 1 reads SettingAPP 56–64, hides nothing extra, and shows
    ''' LinkLabel6, which the CheckBox33–35 handlers use to pick the Schedule keys. Any other param
    ''' only switches the visible box.
    ''' </summary>
    Private Sub ShowOneClickMenu(ByVal param As Integer)
        ' With On Error Resume Next, a failing line (for example an out-of-range NumericUpDown
        ' value) is skipped, and LoadCopleteV still reaches 1 at the end.
        On Error Resume Next
        ' Setting the flag to 0 first makes every CheckedChanged handler below exit while the
        ' checkboxes are being set, so loading writes nothing back to SettingAPP or the INI.
        LoadCopleteV = 0
        GroupBox11.Visible = True
        GroupBox5.Visible = False
        GroupBox6.Visible = False
        GroupBox7.Visible = False

        GroupBox2.Visible = False

        GroupBox1.Visible = False

        Select Case param
            Case 0
                PictureBox1.Visible = True
                CheckBox4.Visible = True
                CheckBox4.Text = LanguageBD(448)
                ' Hiding LinkLabel6 marks one-click mode; the CheckBox33–35 handlers test exactly
                ' this visibility.
                LinkLabel6.Visible = False
                ComboBox3.Visible = True
                ComboBox3.Items.Clear()
                ComboBox3.Items.Add(LanguageBD(222))
                ComboBox3.Items.Add(LanguageBD(224))
                Dim currClRegNum As Integer
                ' Val turns a missing or non-numeric INI value into 0, and the default "0" covers
                ' a missing key.
                currClRegNum = Val(Iniwork.sGetINI(AppPath(False) & ConfPatch, "OneClick", "SearchType", "0"))
                ' Only the value 1 passes this test. A stored "1" selects the second item; "0",
                ' "2" or "-1" all fall back to index 0, so the index always stays within the two
                ' items added above.
                If (currClRegNum > 0) And (currClRegNum < 2) = True Then
                    ComboBox3.SelectedIndex = currClRegNum
                Else
                    ComboBox3.SelectedIndex = 0
                End If

                SetLeftBTN("LinkLabel40")
                GroupBox11.Text = LanguageBD(228)
                If SettingAPP(28) = "1" Then
                    CheckBox33.CheckState = CheckState.Checked
                Else
                    CheckBox33.CheckState = CheckState.Unchecked
                End If
                If SettingAPP(29) = "1" Then
                    CheckBox34.CheckState = CheckState.Checked
                Else
                    CheckBox34.CheckState = CheckState.Unchecked
                End If
                If SettingAPP(30) = "1" Then
                    CheckBox35.CheckState = CheckState.Checked
                Else
                    CheckBox35.CheckState = CheckState.Unchecked
                End If

                ' CheckBox32 gates its dependants: when off, NumericUpDown1, CheckBox36,
                ' NumericUpDown2 and both labels are disabled.
                If SettingAPP(31) = "1" Then
                    CheckBox32.CheckState = CheckState.Checked
                    Me.NumericUpDown1.Enabled = True
                    CheckBox36.Enabled = True
                    NumericUpDown2.Enabled = True
                    Label59.Enabled = True
                Else
                    CheckBox32.CheckState = CheckState.Unchecked
                    NumericUpDown1.Enabled = False
                    CheckBox36.Enabled = False
                    NumericUpDown2.Enabled = False
                    Label62.Enabled = False
                    Label59.Enabled = False
                End If

                ' NumericUpDown2 and Label62 are enabled only when both flags are "1". For
                ' example, 31="1" and 32="0" leaves CheckBox36 enabled but unchecked and
                ' NumericUpDown2 disabled. With 31="0" and 32="1", the earlier disabling stands.
                If SettingAPP(32) = "1" Then
                    CheckBox36.CheckState = CheckState.Checked
                    If SettingAPP(31) = "1" Then
                        NumericUpDown2.Enabled = True
                        Label62.Enabled = True
                    End If
                Else
                    CheckBox36.CheckState = CheckState.Unchecked
                    NumericUpDown2.Enabled = False
                    Label62.Enabled = False

                End If

                If SettingAPP(67) = "1" Then
                    CheckBox4.CheckState = CheckState.Checked
                Else
                    CheckBox4.CheckState = CheckState.Unchecked
                End If

                ' Val of an empty or non-numeric string gives 0. A value outside the control's
                ' Minimum–Maximum raises an error that On Error Resume Next skips, leaving the
                ' previous value in place.
                NumericUpDown1.Value = Val(SettingAPP(33))
                NumericUpDown2.Value = Val(SettingAPP(34))
            ' Schedule mode repeats the checkbox and gating logic of mode 0, with SettingAPP
            ' indices shifted from 28–34 to 56–62.
            Case 1
                PictureBox1.Visible = True
                CheckBox4.Visible = True
                CheckBox4.Text = LanguageBD(443)
                ' A visible LinkLabel6 is the signal for the CheckBox33–35 handlers to write to
                ' the Schedule section and SettingAPP 56–58.
                LinkLabel6.Visible = True
                GroupBox11.Text = LanguageBD(441)
                SetLeftBTN("LinkLabel5")

                ComboBox3.Visible = True
                ComboBox3.Items.Clear()
                ComboBox3.Items.Add(LanguageBD(222))
                ComboBox3.Items.Add(LanguageBD(224))
                ComboBox3.Enabled = True

                If SettingAPP(56) = "1" Then
                    CheckBox33.CheckState = CheckState.Checked
                Else
                    CheckBox33.CheckState = CheckState.Unchecked
                End If
                If SettingAPP(57) = "1" Then
                    CheckBox34.CheckState = CheckState.Checked
                Else
                    CheckBox34.CheckState = CheckState.Unchecked
                End If
                If SettingAPP(58) = "1" Then
                    CheckBox35.CheckState = CheckState.Checked
                Else
                    CheckBox35.CheckState = CheckState.Unchecked
                End If

                If SettingAPP(59) = "1" Then
                    CheckBox32.CheckState = CheckState.Checked
                    NumericUpDown1.Enabled = True
                    CheckBox36.Enabled = True
                    NumericUpDown2.Enabled = True
                    Label59.Enabled = True
                Else
                    CheckBox32.CheckState = CheckState.Unchecked
                    NumericUpDown1.Enabled = False
                    CheckBox36.Enabled = False
                    NumericUpDown2.Enabled = False
                    Label62.Enabled = False
                    Label59.Enabled = False
                End If

                If SettingAPP(60) = "1" Then
                    CheckBox36.CheckState = CheckState.Checked
                    If SettingAPP(59) = "1" Then
                        NumericUpDown2.Enabled = True
                        Label62.Enabled = True
                    End If
                Else
                    CheckBox36.CheckState = CheckState.Unchecked
                    NumericUpDown2.Enabled = False
                    Label62.Enabled = False

                End If

                NumericUpDown1.Value = Val(SettingAPP(61))
                NumericUpDown2.Value = Val(SettingAPP(62))

                ' Unlike mode 0, this index is not range-checked. A stored value above 1 fails on
                ' assignment, and the error is skipped under On Error Resume Next.
                ComboBox3.SelectedIndex = Val(SettingAPP(63))

                If SettingAPP(64) = "1" Then
                    CheckBox4.CheckState = CheckState.Checked
                Else
                    CheckBox4.CheckState = CheckState.Unchecked
                End If

                ' The title suffix reflects whether WTask.InitTask succeeds for the named task at
                ' the root folder "\". That title text overwrites the plain title set above.
                If WTask.InitTask("JCleaner_schedule", "\") Then
                    GroupBox11.Text = LanguageBD(441) & " [" & LngBD(0) & "]"
                Else
                    GroupBox11.Text = LanguageBD(441) & " [" & LngBD(1) & "]"

                End If

        End Select
        ' Re-arms the change handlers only after every control has been filled.
        LoadCopleteV = 1
    End Sub

    ''' <summary>
    ''' Unchecks the first twelve items. Each change raises ListView1_ItemChecked, which, while
    ''' LoadCopleteV is 1, writes "0" for that item's setting. The list must hold at least twelve
    ''' items.
    ''' </summary>
    Private Sub LinkLabel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel2.Click
        Dim i As Integer
        For i = 0 To 11
            ListView1.Items(i).Checked = False
        Next
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
    End Sub

    ''' <summary>
    ''' Clears the shared ignore-type value before opening Form7 modally, owned by GroupBox5's
    ''' parent. The form is disposed right after ShowDialog returns.
    ''' </summary>
    Private Sub LinkLabel21_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel21.LinkClicked
        CurentIgnoreType = 0
        Form7.ShowDialog(GroupBox5.Parent)
        Form7.Dispose()

    End Sub

    ''' <summary>
    ''' Keeps three copies in step: SettingAPP(18), the IgnRemDrvs global and the
    ''' IgnoredRemovableDrives INI key.
    ''' </summary>
    Private Sub CheckBox31_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox31.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub

        If CheckBox31.CheckState() = CheckState.Checked Then
            SettingAPP(18) = "1"
            IgnRemDrvs = 1
            Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "IgnoredRemovableDrives", "1", False)
        Else
            SettingAPP(18) = "0"
            IgnRemDrvs = 0
            Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "IgnoredRemovableDrives", "0", False)
        End If

    End Sub

    ''' <summary>
    ''' Runs only once application loading has reached LoadSmRules and the page has finished
    ''' loading.
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged


        If Not (AppLoadComplete = LoadAppsTask.LoadSmRules) Then Exit Sub
        If LoadCopleteV = 1 Then

            ' If the file named after the selected item exists under LangPath, CurLang becomes
            ' that name plus ".lng". Otherwise it falls back to "English [Default]".
            CurLang = ComboBox6.Items(ComboBox6.SelectedIndex).ToString
            If InitFileEX(LangPath & "\" & CurLang & ".lng") = True Then
                CurLang = CurLang & ".lng"
            Else
                CurLang = "English [Default]"
            End If

            ' AppLoadComplete is cleared while the language is re-applied, so any re-entry of this
            ' handler during the refresh fails the first guard and exits. It is restored before
            ' the INI write.
            AppLoadComplete = 0
            Form1.SetLanguage()
            Form1.SetLanguageAPP()

            SetLanguage()

            ' Only forms that are currently visible are re-translated here.
            If Form15.Visible Then
                Form15.SetLanguage()
            End If

            If Form6.Visible Then
                Form6.SetLanguage()
            End If


            AppLoadComplete = LoadAppsTask.LoadSmRules
            ' The INI and SettingAPP(0) store the combo item text without the ".lng" suffix,
            ' unlike CurLang.
            Iniwork.writeINI(AppPath(False) & ConfPatch, "Language", "Name", ComboBox6.Items(ComboBox6.SelectedIndex).ToString, False)

            SettingAPP(0) = ComboBox6.Items(ComboBox6.SelectedIndex).ToString
            ' Flags that a list refresh is needed.
            RefreshListAfrerUPD = True

        End If

    End Sub

    ''' <summary>
    ''' CheckBox16 only makes sense with version checking on. Unchecking this box also unchecks
    ''' CheckBox16, which fires CheckBox16_CheckedChanged and writes NewFile "0" as well, and then
    ''' disables CheckBox16.
    ''' </summary>
    Private Sub CheckBox29_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox29.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        If CheckBox29.CheckState() = CheckState.Checked Then
            CheckAutoUPDLastVer = 1
            SettingAPP(2) = "1"
            CheckBox16.Enabled = True
            Iniwork.writeINI(AppPath(False) & ConfPatch, "CheckUPD", "Ver", "1", False)
        Else
            CheckAutoUPDLastVer = 0
            SettingAPP(2) = "0"
            CheckBox16.Checked = False
            CheckBox16.Enabled = False
            Iniwork.writeINI(AppPath(False) & ConfPatch, "CheckUPD", "Ver", "0", False)

        End If
    End Sub

    ''' <summary>
    ''' Mirrors the box into CheckAutoUPDLastFile, SettingAPP(3) and the CheckUPD/NewFile INI key.
    ''' </summary>
    Private Sub CheckBox16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox16.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub

        If CheckBox16.CheckState() = CheckState.Checked Then
            CheckAutoUPDLastFile = 1
            SettingAPP(3) = "1"
            Iniwork.writeINI(AppPath(False) & ConfPatch, "CheckUPD", "NewFile", "1", False)
        Else
            CheckAutoUPDLastFile = 0
            SettingAPP(3) = "0"
            Iniwork.writeINI(AppPath(False) & ConfPatch, "CheckUPD", "NewFile", "0", False)

        End If


    End Sub

    ''' <summary>
    ''' Item index i maps to SettingAPP(i + 4) and one key in ScanRegSetting. For example, item 3
    ''' maps to SettingAPP(7) and StartUP, and item 11 maps to SettingAPP(15) and DeepScan. Indices
    ''' above 11 match no case and change nothing.
    ''' </summary>
    Private Sub ListView1_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        On Error Resume Next
        If LoadCopleteV = 1 Then
            Select Case e.Item.Index

                Case 0

                    If ListView1.Items(0).Checked = True Then
                        SettingAPP(4) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "ActiveX/Com", "1", False)
                    Else
                        SettingAPP(4) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "ActiveX/Com", "0", False)
                    End If
                Case 1

                    If ListView1.Items(1).Checked = True Then
                        SettingAPP(5) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "FileType", "1", False)
                    Else
                        SettingAPP(5) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "FileType", "0", False)
                    End If

                Case 2

                    If ListView1.Items(2).Checked = True Then
                        SettingAPP(6) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "AppPath", "1", False)
                    Else
                        SettingAPP(6) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "AppPath", "0", False)
                    End If
                Case 3

                    If ListView1.Items(3).Checked = True Then
                        SettingAPP(7) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "StartUP", "1", False)
                    Else
                        SettingAPP(7) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "StartUP", "0", False)
                    End If
                Case 4

                    If ListView1.Items(4).Checked = True Then
                        SettingAPP(8) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "SharedDll", "1", False)
                    Else
                        SettingAPP(8) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "SharedDll", "0", False)
                    End If
                Case 5

                    If ListView1.Items(5).Checked = True Then
                        SettingAPP(9) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Uninstall", "1", False)
                    Else
                        SettingAPP(9) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Uninstall", "0", False)
                    End If
                Case 6

                    If ListView1.Items(6).Checked = True Then
                        SettingAPP(10) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "HistoryList", "1", False)
                    Else
                        SettingAPP(10) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "HistoryList", "0", False)
                    End If
                Case 7

                    If ListView1.Items(7).Checked = True Then
                        SettingAPP(11) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "StartMenu", "1", False)
                    Else
                        SettingAPP(11) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "StartMenu", "0", False)
                    End If
                Case 8

                    If ListView1.Items(8).Checked = True Then
                        SettingAPP(12) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Font", "1", False)
                    Else
                        SettingAPP(12) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Font", "0", False)
                    End If
                Case 9

                    If ListView1.Items(9).Checked = True Then
                        SettingAPP(13) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Help", "1", False)
                    Else
                        SettingAPP(13) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Help", "0", False)
                    End If
                Case 10

                    If ListView1.Items(10).Checked = True Then
                        SettingAPP(14) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Sound", "1", False)
                    Else
                        SettingAPP(14) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Sound", "0", False)
                    End If
                Case 11

                    If ListView1.Items(11).Checked = True Then
                        SettingAPP(15) = "1"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "DeepScan", "1", False)
                    Else
                        SettingAPP(15) = "0"
                        Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "DeepScan", "0", False)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The INI write happens only after loading reaches LoadSmRules, while CountCore and
    ''' SettingAPP(20) are always updated.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        If LoadCopleteV = 0 Then Exit Sub
        If AppLoadComplete = LoadAppsTask.LoadSmRules Then
            Iniwork.writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "Thread", ComboBox7.SelectedIndex.ToString, False)
        End If
        ' The count is the index plus one. Index 2 gives 3, while no selection (-1) gives 0. Index
        ' 8 would give 9, which is out of range and also becomes 0.
        CountCore = ComboBox7.SelectedIndex + 1
        If CountCore < 0 Or CountCore > 8 Then
            CountCore = 0
        End If
        SettingAPP(20) = ComboBox7.SelectedIndex.ToString

    End Sub

    ''' <summary>
    ''' Works only when the numeric part of GetOSv is 6 or more. Elements 0 and 8 select ListView1
    ''' and ListView8, 10 selects TreeView1, and any other value does nothing. State False drops the
    ''' theme and restores the stored style.
    ''' </summary>
    Public Function SetWinStyleS(ByVal Elements As Integer, ByVal State As Boolean) As Integer

        Dim bState As Boolean = True
        Dim RetR As Integer
        If Convert.ToInt32(Val(GetOSv)) >= 6 Then

            Select Case Elements

                Case 0
                    Select Case State
                        Case False
                            SetWindowTheme(ListView1.Handle, "", Nothing)
                            RetR = ListLVDefStyle14(0)
                        ' bState is True, so this branch handles State = True.
                        Case bState
                            RetR = ListLVDefStyle14(0)
                            ' The explorer theme and extra style bits are applied only when the
                            ' list has items. An empty list keeps the stored style from
                            ' ListLVDefStyle14(0).
                            If ListView1.Items.Count > 0 Then
                                SetWindowTheme(ListView1.Handle, "explorer", Nothing)
                                RetR = ListLVDefStyle14(0) Or 32 Or 65536
                                SendMessage(ListView1.Handle, 295, MakeLong(1, 1), 0)
                            End If
                    End Select
                    ' Sent for both states, so the computed style is always applied to ListView1,
                    ' whether it is the stored value or the value with extra bits.
                    SendMessage(ListView1.Handle, 4150, 0, RetR)

                Case 8
                    Select Case State
                        Case False
                            SetWindowTheme(ListView8.Handle, "", Nothing)
                            RetR = ListLVDefStyle14(8)
                        Case bState
                            RetR = ListLVDefStyle14(8)
                            If ListView8.Items.Count > 0 Then
                                SetWindowTheme(ListView8.Handle, "explorer", Nothing)
                                ' ListView8 gets only the 65536 bit added, not the 32 bit used for
                                ' ListView1.
                                RetR = ListLVDefStyle14(8) Or 65536
                                SendMessage(ListView8.Handle, 295, MakeLong(1, 1), 0)
                            End If
                    End Select
                    SendMessage(ListView8.Handle, 4150, 0, RetR)

                ' The tree view only switches theme; no style message is sent for it.
                Case 10
                    Select Case State
                        Case False
                            SetWindowTheme(TreeView1.Handle, "", Nothing)
                        Case bState
                            SetWindowTheme(TreeView1.Handle, "explorer", Nothing)
                    End Select


            End Select

        End If

    End Function

    ''' <summary>
    ''' Draws a one-pixel line under each borderless list view in GroupBox5, spanning the full box
    ''' width, only when OStype is above 5. A list at Y=20 with height 100 gets a line at y=120.
    ''' </summary>
    Private Sub GroupBox5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox5.Paint
        If Not OStype > 5 Then Exit Sub
        Dim g As Graphics = e.Graphics

        Dim LvPen As Pen = New Pen(LV_Border_Color, 1)


        Dim ctrl As Control
        For Each ctrl In GroupBox5.Controls
            If TypeOf ctrl Is ListView Then
                If CType(ctrl, ListView).BorderStyle = BorderStyle.None Then

                    g.DrawLine(LvPen, 0, ctrl.Location.Y + ctrl.Size.Height, Me.GroupBox5.Width, ctrl.Location.Y + ctrl.Size.Height)


                End If
            End If
        Next
        ' The pen is created on every paint, so it is disposed here.
        LvPen.Dispose()

    End Sub

    ''' <summary>
    ''' Hidden LinkLabel6 means one-click mode, which writes SettingAPP(28) and OneClick/JRC.
    ''' Visible means schedule mode, which writes SettingAPP(56) and Schedule/JRC.
    ''' </summary>
    Private Sub CheckBox33_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox33.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub

        If Not LinkLabel6.Visible = True Then

            If CheckBox33.CheckState() = CheckState.Checked Then
                SettingAPP(28) = "1"
                Iniwork.writeINI(AppPath(False) & ConfPatch, "OneClick", "JRC", "1", False)
            Else
                SettingAPP(28) = "0"
                Iniwork.writeINI(AppPath(False) & ConfPatch, "OneClick", "JRC", "0", False)

            End If

            Exit Sub
        End If


        If CheckBox33.CheckState() = CheckState.Checked Then
            SettingAPP(56) = "1"
            Iniwork.writeINI(AppPath(False) & ConfPatch, "Schedule", "JRC", "1", False)

        Else
            SettingAPP(56) = "0"
            Iniwork.writeINI(AppPath(False) & ConfPatch, "Schedule", "JRC", "0", False)

        End If

    End Sub

    ''' <summary>
    ''' Same mode switch as CheckBox33: SettingAPP(29) and OneClick/JDC, or SettingAPP(57) and
    ''' Schedule/JDC.
    ''' </summary>
    Private Sub CheckBox34_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox34.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub

        If Not LinkLabel6.Visible = True Then

            If CheckBox34.CheckState() = CheckState.Checked Then
                SettingAPP(29) = "1"
                Iniwork.writeINI(AppPath(False) & ConfPatch, "OneClick", "JDC", "1", False)
            Else
                SettingAPP(29) = "0"
                Iniwork.writeINI(AppPath(False) & ConfPatch, "OneClick", "JDC", "0", False)

            End If

            Exit Sub


        End If
        If CheckBox34.CheckState() = CheckState.Checked Then
            SettingAPP(57) = "1"
            Iniwork.writeINI(AppPath(False) & ConfPatch, "Schedule", "JDC", "1", False)

        Else
            SettingAPP(57) = "0"
            Iniwork.writeINI(AppPath(False) & ConfPatch, "Schedule", "JDC", "0", False)

        End If

    End Sub

    ''' <summary>
    ''' Same mode switch: SettingAPP(30) and OneClick/JHC, or SettingAPP(58) and Schedule/JHC.
    ''' </summary>
    Private Sub CheckBox35_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox35.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub


        If Not LinkLabel6.Visible = True Then

            If CheckBox35.CheckState() = CheckState.Checked Then
                SettingAPP(30) = "1"
                Iniwork.writeINI(AppPath(False) & ConfPatch, "OneClick", "JHC", "1", False)
            Else
                SettingAPP(30) = "0"
                Iniwork.writeINI(AppPath(False) & ConfPatch, "OneClick", "JHC", "0", False)

            End If

            Exit Sub


        End If
        If CheckBox35.CheckState() = CheckState.Checked Then
            SettingAPP(58) = "1"
            Iniwork.writeINI(AppPath(False) & ConfPatch, "Schedule", "JHC", "1", False)

        Else
            SettingAPP(58) = "0"
            Iniwork.writeINI(AppPath(False) & ConfPatch, "Schedule", "JHC", "0", False)

        End If

    End Sub

End Class
