' Manages a settings form's look-and-feel controls and a tree of items that can be picked for
' cleaning. Each handler copies a control's state into the shared SettingAPP array and usually
' writes the matching key to the INI file at AppPath(False) & ConfPatch, often calling Form1
' methods so the main window updates at once. Most handlers exit until LoadCopleteV shows loading
' has finished, so filling the controls does not write settings back. Tree check, expand and
' collapse events store per-item choices in AppSearchDB.theAPP or ScanDiskList and persist them.
' Mouse-down picks which context menu items appear for the clicked node.
Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel

    Private Sub TrackBar7_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar7.Scroll
        If LoadCopleteV = 0 Then Exit Sub

        If Form1.LinkLabel2.Visible = True Then
            ' While Form1's LinkLabel2 is shown the slider is capped; dragging to 20 snaps back to
            ' 15 before the value is stored.
            If TrackBar7.Value > 15 Then
                TrackBar7.Value = 15
            End If
        End If
        ' The value goes only into SettingAPP(74); unlike the other handlers, nothing is written
        ' to the INI file here.
        SettingAPP(74) = TrackBar7.Value.ToString
        Label7.Text = TrackBar7.Value.ToString & " px"
        SetPosIX()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any failure, such as SettingAPP(83) not converting with CInt, skips that line and the
        ' handler carries on.
        On Error Resume Next
        GroupBox1.Focus()
        ColorDialog1.Color = Color.FromArgb(CInt(SettingAPP(83)))
        ColorDialog1.ShowDialog()
        ' ShowDialog's result is not checked; after Cancel the dialog still holds the color seeded
        ' above, so the stored value stays the same.
        SettingAPP(83) = ColorDialog1.Color.ToArgb
        writeINI(AppPath(False) & ConfPatch, "UI", "PBc", SettingAPP(83), False)
        Form1.SetPB(ComboBox4.SelectedIndex.ToString)
        ' The preview bar copies the color that SetPB has just applied to Form1's ProgressBar2.
        PBar1.ForeColor = Form1.ProgressBar2.ForeColor
        Console.WriteLine(SettingAPP(83))
    End Sub
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        On Error Resume Next

        If LoadCopleteV = 1 Then
            SettingAPP(82) = ComboBox4.SelectedIndex.ToString
            writeINI(AppPath(False) & ConfPatch, "UI", "PB", ComboBox4.SelectedIndex.ToString, False)
            ' Only style index 4 shows Button1, the picker that fills SettingAPP(83).
            If ComboBox4.SelectedIndex = 4 Then
                Button1.Visible = True
            Else
                Button1.Visible = False
            End If

            Form1.SetPB(ComboBox4.SelectedIndex.ToString)
        End If
        ' This runs even before loading completes, so the preview matches Form1 from the start.
        PBar1.ForeColor = Form1.ProgressBar2.ForeColor
    End Sub

    Private Sub Form14_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        SettingAPP(100) = "0"
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        If CheckBox1.CheckState = CheckState.Checked Then
            SettingAPP(46) = "1"
        Else
            SettingAPP(46) = "0"
        End If
        writeINI(AppPath(False) & ConfPatch, "UI", "SaveWinS", SettingAPP(46), False)
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub
        If CheckBox2.CheckState = CheckState.Checked Then
            Form1.PictureBox1.Visible = True
            ' Top grows and Height shrinks by the same 35, so the bottom edge stays put; Top 24
            ' and Height 400 become 59 and 365, both ending at 424. The two branches are relative
            ' moves and must stay paired.
            Form1.TabControl1.Top += 35
            Form1.TabControl1.Height -= 35
            Form1.MenuStrip1.Visible = False
            SettingAPP(47) = "1"
        Else
            Form1.MenuStrip1.Visible = True
            Form1.PictureBox1.Visible = False
            Form1.TabControl1.Top -= 35
            Form1.TabControl1.Height += 35
            SettingAPP(47) = "0"
        End If
        ' SetSettingPos is called only while GroupBox4 is hosted on Form1.
        If GroupBox4.Parent Is Form1 Then Form1.SetSettingPos()
        Form1.SetBtnPos()
        Form1.SetCTRL(Form1.TabControl1.SelectedIndex)
        writeINI(AppPath(False) & ConfPatch, "UI", "ShowTitle", SettingAPP(47), False)
        Form1.ResizedForm()
    End Sub

    Private Sub CheckBox13_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox13.CheckedChanged
        If LoadCopleteV = 0 Then Exit Sub

        ' Six SettingAPP entries change together, but only the single CreateBackup key is
        ' persisted.
        If CheckBox13.CheckState = CheckState.Checked Then
            SettingAPP(19) = "1"
            SettingAPP(23) = "1"
            SettingAPP(24) = "1"
            SettingAPP(25) = "1"
            SettingAPP(26) = "1"
            SettingAPP(27) = "1"
            writeINI(AppPath(False) & ConfPatch, "Backup", "CreateBackup", "1", False)
        Else
            SettingAPP(19) = "0"
            SettingAPP(23) = "0"
            SettingAPP(24) = "0"
            SettingAPP(25) = "0"
            SettingAPP(26) = "0"
            SettingAPP(27) = "0"
            writeINI(AppPath(False) & ConfPatch, "Backup", "CreateBackup", "0", False)
        End If
    End Sub

    Private Sub SettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingToolStripMenuItem.Click
        CurentIgnoreType = 2
        ' Form7 opens modally, owned by GroupBox6's parent, reading CurentIgnoreType set just
        ' above; it is disposed once closed.
        Form7.ShowDialog(GroupBox6.Parent)
        Form7.Dispose()
    End Sub

    Private Sub TreeView1_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        ' Both load flags must be set, so checks made while the tree is being built are not
        ' written back.
        If AppLoadComplete <> LoadAppsTask.LoadSmRules Then Exit Sub
        If LoadCopleteV <> 1 Then Exit Sub
        ' Nodes named with "FromDB" are application entries whose Tag is App_id, or App_id &
        ' iDataID for child-data apps.
        If InStr(e.Node.Name, "FromDB") <> 0 Then
            Dim PID_old As String = ""
            Dim DID_old As String = ""
            For Each AppDB As AppSearchDB.AppDB In AppSearchDB.theAPP
                With AppDB
                    ' For child-data apps a record matching App_id & iDataID starts a run; later
                    ' records with the same iDataName are matched against App_id & that first
                    ' iDataID. For tag "A7", records (A,7,N) and (A,_,N) are updated, and a
                    ' following (B,_,N) gives "B7" and ends the loop.
                    If .iShowChildData.ToLower = "true" Then
                        If PID_old = .iDataName Then
                            If .App_id & DID_old = e.Node.Tag Then
                                .SelForFind = Convert.ToInt32(e.Node.Checked).ToString
                                PID_old = .iDataName
                            Else
                                Exit For
                            End If
                        Else
                            If .App_id & .iDataID = e.Node.Tag Then
                                .SelForFind = Convert.ToInt32(e.Node.Checked).ToString
                                PID_old = .iDataName
                                DID_old = .iDataID
                            End If
                        End If
                    Else
                        ' Plain apps match on App_id alone, and every matching record is updated.
                        If .App_id = e.Node.Tag Then
                            .SelForFind = Convert.ToInt32(e.Node.Checked).ToString
                        End If
                    End If
                End With
            Next

            ' The node Tag itself is the INI key, with 1 or 0 as its value.
            writeINI(AppPath(False) & ConfPatch, "DBapp", e.Node.Tag, Convert.ToInt32(e.Node.Checked), False)
        Else
            ' Other nodes carry a Tag of the form key|index: ss(0) is the INI key, ss(1) indexes
            ' ScanDiskList.
            Dim ss() As String = Split(e.Node.Tag, "|")
            ' The two Replace calls together set every "|0|" or "|1|" segment to the new state:
            ' checking turns "x|0|y" into "x|1|y" and the second call changes nothing.
            ScanDiskList(Val(ss(1))) = Replace(ScanDiskList(Val(ss(1))), "|0|", "|" & Convert.ToInt32(e.Node.Checked).ToString & "|")
            ScanDiskList(Val(ss(1))) = Replace(ScanDiskList(Val(ss(1))), "|1|", "|" & Convert.ToInt32(e.Node.Checked).ToString & "|")
            writeINI(AppPath(False) & ConfPatch, "DiskCleaner", ss(0), Convert.ToInt32(e.Node.Checked), False)
        End If
    End Sub

    Private Sub TreeView1_BeforeCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        ' Nodes tagged "1", "3" or "4" cannot be collapsed.
        Select Case e.Node.Tag
            Case "1"
                e.Cancel = True
            Case "3"
                e.Cancel = True
            Case "4"
                e.Cancel = True
        End Select

    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        Try

            ' Clicking empty space gives Nothing, so reading SelectedNode.Name throws; the empty
            ' Catch then leaves every optional item hidden as set below.
            Dim CNode As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
            TreeView1.SelectedNode = CNode
            ' All optional items are hidden first, then shown again according to the node's Name.
            ToolStripSeparator5.Visible = False
            SettingToolStripMenuItem.Visible = False
            ExpandAllToolStripMenuItem.Visible = False
            CollapsAllToolStripMenuItem.Visible = False
            ToolStripSeparator2.Visible = False
            If TreeView1.SelectedNode.Name = "soft" Then
                ExpandAllToolStripMenuItem.Visible = True
                CollapsAllToolStripMenuItem.Visible = True
                ToolStripSeparator2.Visible = True
            End If
            If TreeView1.SelectedNode.Name = "drive" Then
                ToolStripMenuItem11.Text = TreeView1.SelectedNode.Parent.Text + ":"
                ToolStripSeparator5.Visible = True
                SettingToolStripMenuItem.Visible = True
            Else
                If TreeView1.SelectedNode.Name = "hdrive" Then
                    ToolStripSeparator5.Visible = True
                    SettingToolStripMenuItem.Visible = True
                End If
                ' Level-2 nodes label the menu item with their parent's text, other nodes with
                ' their own.
                If TreeView1.SelectedNode.Level = 2 Then
                    ToolStripMenuItem11.Text = TreeView1.SelectedNode.Parent.Text + ":"
                Else
                    ToolStripMenuItem11.Text = TreeView1.SelectedNode.Text + ":"
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TreeView1_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand
        On Error Resume Next
        ' Index and Level concatenate to "01" only for index 0 at level 1, the first child of a
        ' root; its expanded state is kept in WinExp.
        If e.Node.Index.ToString & e.Node.Level.ToString = "01" Then writeINI(AppPath(False) & ConfPatch, "DiskCleaner", "WinExp", "1", False)
    End Sub

    Private Sub TreeView1_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCollapse
        On Error Resume Next
        If e.Node.Index.ToString & e.Node.Level.ToString = "01" Then writeINI(AppPath(False) & ConfPatch, "DiskCleaner", "WinExp", "0", False)

    End Sub
    Private Sub ExpandAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllToolStripMenuItem.Click
        On Error Resume Next
        Me.TreeView1.SuspendLayout()
        ' BeginUpdate stops redrawing during the many expand calls, and EndUpdate redraws once.
        Me.TreeView1.BeginUpdate()
        TreeView1.Nodes(0).ExpandAll()
        ' With no node selected this fails, and On Error Resume Next skips it.
        TreeView1.SelectedNode.EnsureVisible()
        Me.TreeView1.EndUpdate()
        Me.TreeView1.PerformLayout()
    End Sub
    Private Sub CollapsAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapsAllToolStripMenuItem.Click
        On Error Resume Next
        If TreeView1.Nodes(0).IsExpanded = False Then Exit Sub
        Me.TreeView1.SuspendLayout()
        Me.TreeView1.BeginUpdate()
        Dim i As Integer
        ' Only the direct children of the first root are collapsed, leaving the root itself open;
        ' collapsing them also hides every deeper level.
        For i = TreeView1.Nodes(0).Nodes.Count - 1 To 0 Step -1
            TreeView1.Nodes(0).Nodes(i).Collapse()
        Next
        TreeView1.SelectedNode.EnsureVisible()
        Me.TreeView1.EndUpdate()
        Me.TreeView1.PerformLayout()
    End Sub


End Class
