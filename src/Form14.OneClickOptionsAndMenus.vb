' Edits one-click and scheduled scan options, scan-history selections, tree check patterns and
' header colour settings. Each change is written both into the shared SettingAPP array and into
' the INI file at AppPath(False) & ConfPatch through writeINI. Whether LinkLabel6 is visible
' decides which set the shared controls edit: hidden sends them to the OneClick section and one
' group of SettingAPP slots, and visible sends them to the Schedule section and another group.
' Most handlers return early while LoadCopleteV is 0, so values filled in during loading are not
' written back. The header colour path couples the three trackbars with ComboBox1 through
' IsSlideCng and PrevSelItem, and SaveSet flushes the final colour values when the form closes.
Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Persists the auto-delete switch and enables its dependent controls. NumericUpDown2 and
    ''' Label62 are re-enabled only when the matching auto-rescan slot (32 for OneClick, 60 for
    ''' Schedule) already holds "1", so turning auto-delete back on does not unlock the rescan count
    ''' while auto-rescan is off. Unchecking disables all five controls regardless.
    ''' </summary>
    Private Sub CheckBox32_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox32.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        ' When LinkLabel6 is hidden, the OneClick set is used: slots 31 and 32 and the OneClick
        ' section. The Else branch mirrors it for Schedule with slots 59 and 60.
        If LinkLabel6.Visible = False Then
            If CheckBox32.CheckState = CheckState.Checked Then
                SettingAPP(31) = "1"
                writeINI(AppPath(False) & ConfPatch, "OneClick", "AutoDel", "1", False)
                NumericUpDown1.Enabled = True
                Label59.Enabled = True
                CheckBox36.Enabled = True
                If SettingAPP(32) = "1" Then
                    NumericUpDown2.Enabled = True
                    Label62.Enabled = True
                End If
            Else
                SettingAPP(31) = "0"
                writeINI(AppPath(False) & ConfPatch, "OneClick", "AutoDel", "0", False)
                NumericUpDown1.Enabled = False
                Label59.Enabled = False
                CheckBox36.Enabled = False
                NumericUpDown2.Enabled = False
                Label62.Enabled = False
            End If
        Else
            If CheckBox32.CheckState = CheckState.Checked Then
                SettingAPP(59) = "1"
                writeINI(AppPath(False) & ConfPatch, "Schedule", "AutoDel", "1", False)
                NumericUpDown1.Enabled = True
                Label59.Enabled = True
                CheckBox36.Enabled = True
                If SettingAPP(60) = "1" Then
                    NumericUpDown2.Enabled = True
                    Label62.Enabled = True
                End If
            Else
                SettingAPP(59) = "0"
                writeINI(AppPath(False) & ConfPatch, "Schedule", "AutoDel", "0", False)
                NumericUpDown1.Enabled = False
                Label59.Enabled = False
                CheckBox36.Enabled = False
                NumericUpDown2.Enabled = False
                Label62.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the auto-delete seconds as text in slot 33 (OneClick) or 61 (Schedule) and under the
    ''' key SecToADel. Besides LoadCopleteV, it also requires AppLoadComplete to equal
    ''' LoadAppsTask.LoadSmRules, so value changes raised before that load stage are not saved.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        If LoadCopleteV = 1 Then
            If LinkLabel6.Visible = False Then
                If AppLoadComplete = LoadAppsTask.LoadSmRules Then
                    SettingAPP(33) = NumericUpDown1.Value.ToString
                    writeINI(AppPath(False) & ConfPatch, "OneClick", "SecToADel", NumericUpDown1.Value.ToString, False)
                End If
            Else
                If AppLoadComplete = LoadAppsTask.LoadSmRules Then
                    SettingAPP(61) = NumericUpDown1.Value.ToString
                    writeINI(AppPath(False) & ConfPatch, "Schedule", "SecToADel", NumericUpDown1.Value.ToString, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Persists the auto-rescan switch under AutoReScan (slot 32 or 60) and enables or disables
    ''' NumericUpDown2 and Label62 to match. CheckBox32 reads the same slot when it re-enables these
    ''' controls.
    ''' </summary>
    Private Sub CheckBox36_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox36.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        If LinkLabel6.Visible = False Then
            If CheckBox36.CheckState = CheckState.Checked Then
                SettingAPP(32) = "1"
                writeINI(AppPath(False) & ConfPatch, "OneClick", "AutoReScan", "1", False)
                NumericUpDown2.Enabled = True
                Label62.Enabled = True
            Else
                SettingAPP(32) = "0"
                writeINI(AppPath(False) & ConfPatch, "OneClick", "AutoReScan", "0", False)
                NumericUpDown2.Enabled = False
                Label62.Enabled = False
            End If
        Else
            If CheckBox36.CheckState = CheckState.Checked Then
                SettingAPP(60) = "1"
                writeINI(AppPath(False) & ConfPatch, "Schedule", "AutoReScan", "1", False)
                NumericUpDown2.Enabled = True
                Label62.Enabled = True
            Else
                SettingAPP(60) = "0"
                writeINI(AppPath(False) & ConfPatch, "Schedule", "AutoReScan", "0", False)
                NumericUpDown2.Enabled = False
                Label62.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as NumericUpDown1, for the maximum rescan count under MaxReScan in slot 34
    ''' (OneClick) or 62 (Schedule).
    ''' </summary>
    Private Sub NumericUpDown2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        If LoadCopleteV = 1 Then
            If LinkLabel6.Visible = False Then
                If AppLoadComplete = LoadAppsTask.LoadSmRules Then
                    SettingAPP(34) = NumericUpDown2.Value.ToString
                    writeINI(AppPath(False) & ConfPatch, "OneClick", "MaxReScan", NumericUpDown2.Value.ToString, False)
                End If
            Else
                If AppLoadComplete = LoadAppsTask.LoadSmRules Then
                    SettingAPP(62) = NumericUpDown2.Value.ToString
                    writeINI(AppPath(False) & ConfPatch, "Schedule", "MaxReScan", NumericUpDown2.Value.ToString, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's Checked property changes, so e.NewValue is the state being
    ''' applied. It is saved under the History section with the item's index as key and mirrored
    ''' into ScanHistoryCheck at the same index. The menu handlers below that set Checked on items
    ''' therefore persist each item through this handler.
    ''' </summary>
    Private Sub ListView8_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView8.ItemCheck
        If LoadCopleteV = 0 Then Exit Sub
        If AppLoadComplete = LoadAppsTask.LoadSmRules Then
            writeINI(AppPath(False) & ConfPatch, "History", e.Index.ToString, e.NewValue, False)
            ScanHistoryCheck(e.Index) = e.NewValue
        End If
    End Sub

    Private Sub GroupBox7_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles GroupBox7.Paint
    End Sub

    ''' <summary>
    ''' Checks nodes around the selection. A "drive" node checks its parent and every sibling,
    ''' itself included. At level 0 or 1 the node and its children are checked, except children
    ''' named FromDB0, which keep their current state; among grandchildren only FromDB1 nodes are
    ''' checked. At level 2 the parent and any FromDB1 siblings are checked. Any exception, such as
    ''' no selected node or a drive node with no parent, ends the handler with nothing reported.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem5.Click
        Try
            If TreeView1.SelectedNode.Name = "drive" Then
                TreeView1.SelectedNode.Parent.Checked = True
                For Each CF As TreeNode In TreeView1.SelectedNode.Parent.Nodes
                    CF.Checked = True
                Next
            Else
                Select Case TreeView1.SelectedNode.Level
                    Case 0, 1
                        TreeView1.SelectedNode.Checked = True
                        For Each TND As TreeNode In TreeView1.SelectedNode.Nodes
                            Select Case TND.Name
                                Case "FromDB1"
                                    TND.Checked = True
                                Case "FromDB0"
                                    ' Assigning False to a node that is already unchecked leaves
                                    ' it as it is, so this handler does not change FromDB0 nodes.
                                    If TND.Checked = False Then TND.Checked = False
                                Case Else
                                    TND.Checked = True
                            End Select
                            For Each CF As TreeNode In TND.Nodes
                                Select Case CF.Name
                                    Case "FromDB1"
                                        CF.Checked = True
                                    Case "FromDB0"
                                        If CF.Checked = False Then CF.Checked = False
                                    Case Else
                                End Select
                            Next
                        Next
                    Case 2
                        TreeView1.SelectedNode.Parent.Checked = True
                        For Each CF As TreeNode In TreeView1.SelectedNode.Parent.Nodes
                            Select Case CF.Name
                                Case "FromDB1"
                                    CF.Checked = True
                                Case "FromDB0"
                                    If CF.Checked = False Then CF.Checked = False
                                Case Else
                            End Select
                        Next
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unchecks nodes with the same reach as ToolStripMenuItem5: a drive node's parent and
    ''' siblings; or the level 0/1 node with all its children and its FromDB1 and FromDB0
    ''' grandchildren; or a level 2 node's parent with its FromDB1 and FromDB0 siblings.
    ''' Grandchildren and siblings with other names are left untouched. The integer 0 converts to
    ''' False for Checked.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem6.Click
        Try
            If TreeView1.SelectedNode.Name = "drive" Then
                TreeView1.SelectedNode.Parent.Checked = 0
                For Each CF As TreeNode In TreeView1.SelectedNode.Parent.Nodes
                    CF.Checked = 0
                Next
            Else
                Select Case TreeView1.SelectedNode.Level
                    Case 0, 1
                        TreeView1.SelectedNode.Checked = 0
                        For Each TND As TreeNode In TreeView1.SelectedNode.Nodes
                            Select Case TND.Name
                                Case "FromDB1"
                                    TND.Checked = 0
                                Case "FromDB0"
                                    TND.Checked = 0
                                Case Else
                                    TND.Checked = 0
                            End Select
                            For Each CF As TreeNode In TND.Nodes
                                Select Case CF.Name
                                    Case "FromDB1"
                                        CF.Checked = 0
                                    Case "FromDB0"
                                        CF.Checked = 0
                                    Case Else
                                End Select
                            Next
                        Next
                    Case 2
                        TreeView1.SelectedNode.Parent.Checked = 0
                        For Each CF As TreeNode In TreeView1.SelectedNode.Parent.Nodes
                            Select Case CF.Name
                                Case "FromDB1"
                                    CF.Checked = 0
                                Case "FromDB0"
                                    CF.Checked = 0
                                Case Else
                            End Select
                        Next
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies a fixed pattern based on node names rather than one uniform state. A drive node
    ''' unchecks its parent and siblings. At level 0 or 1, FromDB1 nodes end checked and FromDB0
    ''' nodes end unchecked at every depth, other children end unchecked, and other grandchildren
    ''' are untouched.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem7.Click
        Try
            If TreeView1.SelectedNode.Name = "drive" Then
                TreeView1.SelectedNode.Parent.Checked = False
                For Each CF As TreeNode In TreeView1.SelectedNode.Parent.Nodes
                    CF.Checked = 0
                Next
            Else
                Select Case TreeView1.SelectedNode.Level
                    Case 0, 1
                        Select Case TreeView1.SelectedNode.Name
                            Case "FromDB1"
                                TreeView1.SelectedNode.Checked = True
                            Case "FromDB0"
                                TreeView1.SelectedNode.Checked = 0
                            Case Else
                                ' A selected node with neither name is checked only when it is the
                                ' first among its siblings: Index 0 gives True, and Index 2 gives
                                ' False.
                                If TreeView1.SelectedNode.Index = 0 Then
                                    TreeView1.SelectedNode.Checked = True
                                Else
                                    TreeView1.SelectedNode.Checked = 0
                                End If
                        End Select

                        For Each TND As TreeNode In TreeView1.SelectedNode.Nodes
                            Select Case TND.Name
                                Case "FromDB1"
                                    TND.Checked = True
                                Case "FromDB0"
                                    TND.Checked = 0
                                Case Else
                                    TND.Checked = 0
                            End Select
                            For Each CF As TreeNode In TND.Nodes
                                Select Case CF.Name
                                    Case "FromDB1"
                                        CF.Checked = True
                                    Case "FromDB0"
                                        CF.Checked = 0
                                    Case Else
                                End Select
                            Next
                        Next
                    ' At level 2 the parent is checked unless it is named FromDB0. Siblings follow
                    ' the same rule, FromDB1 checked and FromDB0 unchecked, and others are left
                    ' unchanged.
                    Case 2

                        Select Case TreeView1.SelectedNode.Parent.Name
                            Case "FromDB1"
                                TreeView1.SelectedNode.Parent.Checked = True
                            Case "FromDB0"
                                TreeView1.SelectedNode.Parent.Checked = 0
                            Case Else
                                TreeView1.SelectedNode.Parent.Checked = True
                        End Select

                        For Each CF As TreeNode In TreeView1.SelectedNode.Parent.Nodes
                            Select Case CF.Name
                                Case "FromDB1"
                                    CF.Checked = True
                                Case "FromDB0"
                                    CF.Checked = 0
                                Case Else
                            End Select
                        Next
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks every history item, and each change is saved through ListView8_ItemCheck. On an empty
    ''' list the loop runs zero times.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Dim i As Integer
        For i = 0 To ListView8.Items.Count - 1
            ListView8.Items(i).Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Unchecks every history item, and each change is saved through ListView8_ItemCheck.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem2.Click
        Dim i As Integer
        For i = 0 To ListView8.Items.Count - 1
            ListView8.Items(i).Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Checks every item except those at positions 2, 3 and 6; with eight items, 0, 1, 4, 5 and 7
    ''' end checked. The positions are fixed, so the result depends on item order. A list with fewer
    ''' than seven items simply never reaches the missing indexes.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Dim i As Integer
        For i = 0 To ListView8.Items.Count - 1
            Select Case i
                Case 2, 3, 6
                    ListView8.Items(i).Checked = False
                Case Else
                    ListView8.Items(i).Checked = True
            End Select
        Next
    End Sub

    ''' <summary>
    ''' After GetSetting(9), switches the visible area to GroupBox1, hides the other five group
    ''' boxes and marks LinkLabel3 through SetLeftBTN. Button1 shows only when ComboBox4 has index 4
    ''' selected.
    ''' </summary>
    Private Sub LinkLabel3_Click(sender As System.Object, e As System.EventArgs) Handles LinkLabel3.Click
        GetSetting(9)
        If ComboBox4.SelectedIndex = 4 Then
            Button1.Visible = True
        Else
            Button1.Visible = False
        End If
        GroupBox1.Visible = True
        GroupBox11.Visible = False
        GroupBox5.Visible = False
        GroupBox6.Visible = False
        GroupBox7.Visible = False
        GroupBox2.Visible = False
        SetLeftBTN("LinkLabel3")
        ' Places TrackBar7 right after Label4, then Label7 right after TrackBar7. The second line
        ' uses the new TrackBar7.Left, so the order matters. With Label4 at 10 and 60 wide and
        ' TrackBar7 100 wide, TrackBar7 starts at 70 and Label7 at 170.
        TrackBar7.Left = Label4.Left + Label4.Width
        Label7.Left = TrackBar7.Left + TrackBar7.Width
    End Sub

    Private Sub LinkLabel4_Click(sender As System.Object, e As System.EventArgs) Handles LinkLabel4.Click
        Try
            ' Shows Form17 modally, owned by GroupBox2's parent, then disposes it. The Catch
            ' discards any error from showing or disposing the dialog.
            Form17.ShowDialog(GroupBox2.Parent)
            Form17.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves the header image choice as ImageH in slot 50. On Error Resume Next skips a failing
    ''' statement and runs the rest, for example a trackbar assignment whose stored value lies
    ''' outside the trackbar's range.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        On Error Resume Next
        If LoadCopleteV = 0 Then Exit Sub
        SettingAPP(50) = ComboBox1.SelectedIndex.ToString
        writeINI(AppPath(False) & ConfPatch, "UI", "ImageH", ComboBox1.SelectedIndex.ToString, False)
        ' PrevSelItem still holds the selection from before this change. When leaving index 4, the
        ' current trackbar values are saved to slots 75 to 77 and to HH, HS and HL; moving from 4
        ' to 0 with all sliders at zero writes 0, 0 and 0.
        If PrevSelItem = 4 Then
            SettingAPP(75) = TrackBar1.Value
            SettingAPP(76) = TrackBar2.Value
            SettingAPP(77) = TrackBar3.Value
            writeINI(AppPath(False) & ConfPatch, "UI", "HH", TrackBar1.Value.ToString, False)
            writeINI(AppPath(False) & ConfPatch, "UI", "HS", TrackBar2.Value.ToString, False)
            writeINI(AppPath(False) & ConfPatch, "UI", "HL", TrackBar3.Value.ToString, False)
        End If
        PrevSelItem = ComboBox1.SelectedIndex
        ' IsSlideCng is 1 while a trackbar handler sets SelectedIndex. The handler stops here so
        ' it does not call SetHeaders and reload the trackbars from slots 68 to 70 in the middle
        ' of a drag.
        If IsSlideCng = 1 Then Exit Sub
        Form1.SetHeaders(ComboBox1.SelectedIndex.ToString)
        ' These read slots 68 to 70 after SetHeaders has run; the trackbar handlers write the same
        ' slots. Label5 then shows the three values.
        TrackBar1.Value = Val(SettingAPP(68))
        TrackBar2.Value = Val(SettingAPP(69))
        TrackBar3.Value = Val(SettingAPP(70))
        Label5.Text = "H: " & TrackBar1.Value.ToString & ";  S: " & TrackBar2.Value.ToString & ";  L: " & TrackBar3.Value.ToString & ";"
    End Sub

    ''' <summary>
    ''' Saves the ignored-log-path option as IgnoredLogPathDS in slot 55 and mirrors it into the
    ''' numeric IgnLogFPATH flag.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        If CheckBox3.CheckState = CheckState.Checked Then
            SettingAPP(55) = "1"
            IgnLogFPATH = 1
            writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "IgnoredLogPathDS", "1", False)
        Else
            SettingAPP(55) = "0"
            IgnLogFPATH = 0
            writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "IgnoredLogPathDS", "0", False)
        End If
    End Sub

    Private Sub LinkLabel5_Click(sender As System.Object, e As System.EventArgs) Handles LinkLabel5.Click
        ShowOneClickMenu(1)
    End Sub

    ''' <summary>
    ''' The LinkLabel6 test here is the reverse of most handlers above. When visible, the selected
    ''' index is stored as the Schedule ScanMode in slot 63; when hidden, it is stored as the
    ''' OneClick SearchType in slot 85, for example "2" for the third entry.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        If LoadCopleteV = 1 Then
            If AppLoadComplete = LoadAppsTask.LoadSmRules Then
                If LinkLabel6.Visible Then
                    SettingAPP(63) = ComboBox3.SelectedIndex.ToString
                    writeINI(AppPath(False) & ConfPatch, "Schedule", "ScanMode", ComboBox3.SelectedIndex.ToString, False)
                Else
                    SettingAPP(85) = ComboBox3.SelectedIndex.ToString
                    writeINI(AppPath(False) & ConfPatch, "OneClick", "SearchType", ComboBox3.SelectedIndex.ToString, False)
                End If
            End If
        End If
    End Sub

    Private Sub LinkLabel6_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        On Error Resume Next
        ' Shows Form19 modally, owned by GroupBox11's parent, and disposes it. On Error Resume
        ' Next lets Dispose still run if showing fails.
        Form19.ShowDialog(GroupBox11.Parent)
        Form19.Dispose()
    End Sub

    ''' <summary>
    ''' One checkbox serves two different settings. With LinkLabel6 visible it is the Schedule
    ''' ShowWindow flag in slot 64; otherwise it is the OneClick StartPerform flag in slot 67.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        If LinkLabel6.Visible Then
            If CheckBox4.CheckState = CheckState.Checked Then
                SettingAPP(64) = "1"
                writeINI(AppPath(False) & ConfPatch, "Schedule", "ShowWindow", "1", False)
            Else
                SettingAPP(64) = "0"
                writeINI(AppPath(False) & ConfPatch, "Schedule", "ShowWindow", "0", False)
            End If
        Else
            If CheckBox4.CheckState = CheckState.Checked Then
                SettingAPP(67) = "1"
                writeINI(AppPath(False) & ConfPatch, "OneClick", "StartPerform", "1", False)
            Else
                SettingAPP(67) = "0"
                writeINI(AppPath(False) & ConfPatch, "OneClick", "StartPerform", "0", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as CheckBox3, for IgnoredWFullPath in slot 65 and the IgnWFullPath flag.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        If CheckBox5.CheckState = CheckState.Checked Then
            SettingAPP(65) = "1"
            IgnWFullPath = 1
            writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "IgnoredWFullPath", "1", False)
        Else
            SettingAPP(65) = "0"
            IgnWFullPath = 0
            writeINI(AppPath(False) & ConfPatch, "ScanRegSetting", "IgnoredWFullPath", "0", False)
        End If
    End Sub

    ''' <summary>
    ''' Saves DisableAStretchCol in slot 66 and applies it at once on Form1: checked calls
    ''' SetDefColumNoAuto, and unchecked calls ResizedForm.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        If CheckBox6.CheckState = CheckState.Checked Then
            SettingAPP(66) = "1"
            writeINI(AppPath(False) & ConfPatch, "UI", "DisableAStretchCol", "1", False)
            Form1.SetDefColumNoAuto()
        Else
            SettingAPP(66) = "0"
            writeINI(AppPath(False) & ConfPatch, "UI", "DisableAStretchCol", "0", False)
            Form1.ResizedForm()
        End If
    End Sub

    ''' <summary>
    ''' Runs on every resize so the column width keeps following the list's width.
    ''' </summary>
    Private Sub Form14_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ResizeFrm()
    End Sub

    ''' <summary>
    ''' Makes column 0 twice the list's width; a 300-pixel list gets a 600-pixel column.
    ''' </summary>
    Public Sub ResizeFrm()
        ListView8.Columns(0).Width = (ListView8.Width * 2)
    End Sub

    ''' <summary>
    ''' Updates the HSL readout and slot 68, then selects ComboBox1 index 0 when all three sliders
    ''' are zero and index 4 otherwise. IsSlideCng brackets the SelectedIndex change so ComboBox1's
    ''' handler skips its reload; setting the index it already has raises no event. SetHeaderColor
    ''' then applies the colour.
    ''' </summary>
    Private Sub TrackBar1_Scroll(sender As Object, e As System.EventArgs) Handles TrackBar1.Scroll
        If LoadCopleteV = 0 Then Exit Sub
        Label5.Text = "H: " & TrackBar1.Value.ToString & ";  S: " & TrackBar2.Value.ToString & ";  L: " & TrackBar3.Value.ToString & ";"
        SettingAPP(68) = TrackBar1.Value.ToString
        IsSlideCng = 1
        ' And evaluates all three comparisons, so sliders at 0, 0 and 5 give index 4.
        If TrackBar1.Value = 0 And TrackBar2.Value = 0 And TrackBar3.Value = 0 Then
            ComboBox1.SelectedIndex = 0
        Else
            ComboBox1.SelectedIndex = 4
        End If
        IsSlideCng = 0
        SetHeaderColor()
    End Sub

    ''' <summary>
    ''' Same as TrackBar1_Scroll, for the second slider and slot 69.
    ''' </summary>
    Private Sub TrackBar2_Scroll(sender As Object, e As System.EventArgs) Handles TrackBar2.Scroll
        If LoadCopleteV = 0 Then Exit Sub
        Label5.Text = "H: " & TrackBar1.Value.ToString & ";  S: " & TrackBar2.Value.ToString & ";  L: " & TrackBar3.Value.ToString & ";"
        SettingAPP(69) = TrackBar2.Value.ToString
        IsSlideCng = 1
        If TrackBar1.Value = 0 And TrackBar2.Value = 0 And TrackBar3.Value = 0 Then
            ComboBox1.SelectedIndex = 0
        Else
            ComboBox1.SelectedIndex = 4
        End If
        IsSlideCng = 0
        SetHeaderColor()
    End Sub

    ''' <summary>
    ''' Same as TrackBar1_Scroll, for the third slider and slot 70.
    ''' </summary>
    Private Sub TrackBar3_Scroll(sender As Object, e As System.EventArgs) Handles TrackBar3.Scroll
        If LoadCopleteV = 0 Then Exit Sub
        Label5.Text = "H: " & TrackBar1.Value.ToString & ";  S: " & TrackBar2.Value.ToString & ";  L: " & TrackBar3.Value.ToString & ";"
        SettingAPP(70) = TrackBar3.Value.ToString
        IsSlideCng = 1
        If TrackBar1.Value = 0 And TrackBar2.Value = 0 And TrackBar3.Value = 0 Then
            ComboBox1.SelectedIndex = 0
        Else
            ComboBox1.SelectedIndex = 4
        End If
        IsSlideCng = 0
        SetHeaderColor()
    End Sub

    ''' <summary>
    ''' Writes the header colour and the TrackBar7 value only when PageSetIsLoad(7) is 1; otherwise
    ''' nothing is written. With ComboBox1 at index 4, the slider values go to slots 68 to 70 and to
    ''' HH, HS and HL. They are also copied to slots 75 to 77, the same slots ComboBox1's handler
    ''' fills when leaving index 4.
    ''' </summary>
    Public Sub SaveSet()
        If LoadCopleteV = 0 Then Exit Sub
        If PageSetIsLoad(7) = 1 Then
            'save header color
            If ComboBox1.SelectedIndex = 4 Then
                SettingAPP(68) = TrackBar1.Value.ToString
                writeINI(AppPath(False) & ConfPatch, "UI", "HH", TrackBar1.Value.ToString, False)
                SettingAPP(69) = TrackBar2.Value.ToString
                writeINI(AppPath(False) & ConfPatch, "UI", "HS", TrackBar2.Value.ToString, False)
                SettingAPP(70) = TrackBar3.Value.ToString
                writeINI(AppPath(False) & ConfPatch, "UI", "HL", TrackBar3.Value.ToString, False)
                SettingAPP(75) = TrackBar1.Value.ToString
                SettingAPP(76) = TrackBar2.Value.ToString
                SettingAPP(77) = TrackBar3.Value.ToString
            End If
            ' TrackBar7 is saved as IX in slot 74 whatever the header selection is.
            SettingAPP(74) = TrackBar7.Value.ToString
            writeINI(AppPath(False) & ConfPatch, "UI", "IX", TrackBar7.Value.ToString, False)
        End If
    End Sub

    ''' <summary>
    ''' Flushes pending values through SaveSet, then sets slot 100 to "0".
    ''' </summary>
    Private Sub Form14_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSet()
        SettingAPP(100) = "0"
    End Sub
End Class
