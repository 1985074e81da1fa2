' Runs the main form's drop-down menus, its start-up option items, a settings panel that can be
' shown inside the current tab, a one-time start-up scan trigger, a chain of registry searches and
' a description lookup for start-up entries. ToolStripButton7 moves one of Form14's group boxes
' into the selected tab page and shows Button9 over it. Button9, or ToolStripButton7 pressed
' again, returns the box to Form14 and brings back the tab's list view. The three registry
' searchers feed each other through their SearchFound events, each passing the found key on to the
' next. Much of the flow depends on shared state: SettingAPP(100), TabControl1.SelectedIndex,
' ErrLShow, CurrentSubScan and the Tag values of the menu items.
Imports System.Threading
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Runtime.Serialization.Formatters.Binary
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works like a radio group. Every item whose Tag differs from the clicked item's Tag loses its
    ''' check mark. Val then turns the clicked Tag into the view number, so a Tag of "2" calls
    ''' SetManualView(2). The clicked item's own Checked state is not set here.
    ''' </summary>
    Private Sub ToolStripDropDownButton3_DropDownItemClicked(ByVal sender As System.Object, _
     ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) _
     Handles ToolStripDropDownButton3.DropDownItemClicked
        ' The Tag comparison is late-bound on Object values, so items that share a Tag with the
        ' clicked one keep their check marks.
        For Each i As ToolStripMenuItem In ToolStripDropDownButton3.DropDownItems
            If i.Tag = e.ClickedItem.Tag Then
            Else
                i.Checked = False
            End If
        Next
        SetManualView(Val(e.ClickedItem.Tag))
    End Sub
    Private Sub ToolStripDropDownButton3_DropDownClosed(ByVal sender As Object, _
                      ByVal e As System.EventArgs) Handles ToolStripDropDownButton3.DropDownClosed
        ' Moves focus back to the toolbar once the menu closes, so the drop-down button does not
        ' keep it.
        ToolStrip1.Focus()
    End Sub

    ''' <summary>
    ''' This and the handlers below it only force their own item to checked. Clicking a checked item
    ''' again never clears it; only other code can uncheck it.
    ''' </summary>
    Private Sub ToolStripMenuItem30_Click(ByVal sender As System.Object, _
                   ByVal e As System.EventArgs) Handles ToolStripMenuItem30.Click
        ToolStripMenuItem30.Checked = True

    End Sub
    Private Sub ToolStripMenuItem31_Click(ByVal sender As System.Object, _
                   ByVal e As System.EventArgs) Handles ToolStripMenuItem31.Click
        ToolStripMenuItem31.Checked = True
    End Sub
    Private Sub ToolStripMenuItem33_Click(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) Handles ToolStripMenuItem33.Click
        ToolStripMenuItem33.Checked = True
    End Sub

    Private Sub ToolStripMenuItem17_Click(ByVal sender As System.Object, _
                   ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click
        ToolStripMenuItem17.Checked = True

    End Sub
    Private Sub ToolStripMenuItem18_Click(ByVal sender As System.Object, _
                   ByVal e As System.EventArgs) Handles ToolStripMenuItem18.Click
        ToolStripMenuItem18.Checked = True
    End Sub
    Private Sub ToolStripMenuItem19_Click(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) Handles ToolStripMenuItem19.Click
        ToolStripMenuItem19.Checked = True
    End Sub

    Private Sub ToolStripMenuItem20_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles ToolStripMenuItem20.Click
        ToolStripMenuItem20.Checked = True

    End Sub
    Private Sub ToolStripMenuItem21_Click(ByVal sender As System.Object, _
                   ByVal e As System.EventArgs) Handles ToolStripMenuItem21.Click
        ToolStripMenuItem21.Checked = True
    End Sub
    Private Sub ToolStripMenuItem22_Click(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) Handles ToolStripMenuItem22.Click
        ToolStripMenuItem22.Checked = True
    End Sub

    Private Sub ToolStripMenuItem23_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles ToolStripMenuItem23.Click
        ToolStripMenuItem23.Checked = True

    End Sub
    Private Sub ToolStripMenuItem24_Click(ByVal sender As System.Object, _
                   ByVal e As System.EventArgs) Handles ToolStripMenuItem24.Click
        ToolStripMenuItem24.Checked = True
    End Sub
    Private Sub ToolStripMenuItem25_Click(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) Handles ToolStripMenuItem25.Click
        ToolStripMenuItem25.Checked = True
    End Sub

    Private Sub ToolStripMenuItem26_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles ToolStripMenuItem26.Click
        ToolStripMenuItem26.Checked = True

    End Sub
    Private Sub ToolStripMenuItem27_Click(ByVal sender As System.Object, _
                   ByVal e As System.EventArgs) Handles ToolStripMenuItem27.Click
        ToolStripMenuItem27.Checked = True
    End Sub
    Private Sub ToolStripMenuItem28_Click(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) Handles ToolStripMenuItem28.Click
        ToolStripMenuItem28.Checked = True
    End Sub

    Private Sub ToolStripMenuItem29_Click(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles ToolStripMenuItem29.Click
        ToolStripMenuItem29.Checked = True

    End Sub
    ''' <summary>
    ''' Closes the settings panel. With On Error Resume Next, a failing step is skipped and the rest
    ''' still runs, so Button9 is hidden in every case.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        On Error Resume Next
        ' Moves focus off Button9 before it is hidden or reparented.
        TabPage1.Focus()
        ' Layout used when the boxes go back to Form14. GroupBox4 spans x 12 to 225, so the other
        ' boxes start at 224, beside it, and share its 452 height.
        Dim Ploc As New Point(224, 12)
        Dim Psiz As New Size(668, 452)
        ' When SettingAPP(100) is not "1", nothing is moved back and the method only hides
        ' Button9.
        If SettingAPP(100) = "1" Then
            ' GroupBox4 having this form as its parent marks the case where the whole set of
            ' settings boxes is hosted here. This branch returns every box to Form14 and restores
            ' the tab control and toolbar.
            If Form14.GroupBox4.Parent Is Me Then
                Form14.GroupBox4.Parent = Form14
                Form14.GroupBox2.Parent = Form14
                ' GroupBox2 is raised at this point, before the others are placed on top of it at
                ' the same bounds.
                Form14.GroupBox2.BringToFront()
                Form14.GroupBox5.Parent = Form14
                Form14.GroupBox6.Parent = Form14
                Form14.GroupBox7.Parent = Form14
                Form14.GroupBox11.Parent = Form14
                Form14.GroupBox1.Parent = Form14
                Form14.GroupBox4.Location = New Point(12, 12)
                Form14.GroupBox4.Size = New Size(213, 452)
                Form14.GroupBox2.Location = Ploc
                Form14.GroupBox2.Size = Psiz
                Form14.GroupBox5.Location = Ploc
                Form14.GroupBox5.Size = Psiz
                Form14.GroupBox6.Location = Ploc
                Form14.GroupBox6.Size = Psiz
                Form14.GroupBox7.Location = Ploc
                Form14.GroupBox7.Size = Psiz
                Form14.GroupBox11.Location = Ploc
                Form14.GroupBox11.Size = Psiz
                Form14.GroupBox1.Location = Ploc
                Form14.GroupBox1.Size = Psiz
                TabControl1.Visible = True
                ToolStrip1.Visible = True
                ' Shows again the toolbar label that belongs to the selected tab. On tab 0,
                ' ErrLShow decides whether ToolStripLabel1 or Label1 comes back.
                Select Case TabControl1.SelectedIndex
                    Case 0
                        If ErrLShow = True Then
                            ToolStripLabel1.Visible = True
                        Else
                            Label1.Visible = True
                        End If
                    Case 1
                        ToolStripLabel2.Visible = True
                    Case 2
                        ToolStripLabel3.Visible = True
                    Case 3
                        ToolStripLabel4.Visible = True
                    Case 4
                        ToolStripLabel5.Visible = True
                    Case 5
                        ToolStripLabel6.Visible = True
                End Select
                ' Form14 is relaid out first and then SaveSet stores its settings, so the saved
                ' state matches the restored layout.
                Form14.ResizeFrm()
                Form14.SaveSet()
            Else
                ' Otherwise only the box embedded for the current tab goes back: GroupBox5 for tab
                ' 0, GroupBox6 for tab 1 and GroupBox7 for tab 2. It copies GroupBox2's bounds in
                ' Form14, and the tab's list view is shown again.
                Select Case TabControl1.SelectedIndex
                    Case 0
                        Form14.GroupBox5.Parent = Form14
                        ' On tab 0, ListView1 and the ToolStripDropDownButton2 items are restored
                        ' only when ErrLShow is True; otherwise they stay hidden.
                        If ErrLShow = True Then
                            ListView1.Visible = True
                            For Each i As ToolStripMenuItem In ToolStripDropDownButton2.DropDownItems
                                i.Visible = True
                            Next
                        End If
                        Form14.GroupBox5.Left = Form14.GroupBox2.Left
                        Form14.GroupBox5.Top = Form14.GroupBox2.Top
                        Form14.GroupBox5.Width = Form14.GroupBox2.Width
                        Form14.GroupBox5.Height = Form14.GroupBox2.Height
                    Case 1
                        Form14.GroupBox6.Parent = Form14
                        ListView9.Visible = True
                        Form14.GroupBox6.Left = Form14.GroupBox2.Left
                        Form14.GroupBox6.Top = Form14.GroupBox2.Top
                        Form14.GroupBox6.Width = Form14.GroupBox2.Width
                        Form14.GroupBox6.Height = Form14.GroupBox2.Height
                        If ScanDeleteItemThisList = -1 Then
                        Else
                            If BackupTyped > 96.847 And BackupTyped < 96.8507 Then
                            Else
                                ListView1.Left = 25750
                            End If
                        End If

                    Case 2


                        Form14.GroupBox7.Parent = Form14
                        ListView7.Visible = True
                        Form14.GroupBox7.Left = Form14.GroupBox2.Left
                        Form14.GroupBox7.Top = Form14.GroupBox2.Top
                        Form14.GroupBox7.Width = Form14.GroupBox2.Width
                        Form14.GroupBox7.Height = Form14.GroupBox2.Height
                End Select
                ' Relays out Form14 after its box has come back; unlike the other branch, nothing
                ' is saved here.
                Form14.ResizeFrm()

                If Form14.GroupBox5.Parent Is My.Forms.m_Form14 And Form14.GroupBox6.Parent Is My.Forms.m_Form14 And Form14.GroupBox7.Parent Is My.Forms.m_Form14 Then
                End If

            End If
        End If

        Button9.Visible = False


    End Sub

    ''' <summary>
    ''' Button9 shows close3 while pressed or hovered and close2 once the pointer leaves.
    ''' </summary>
    Private Sub Button9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseDown
        Button9.BackgroundImage = My.Resources.close3

    End Sub
    Private Sub Button9_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.MouseHover
        Button9.BackgroundImage = My.Resources.close3

    End Sub
    Private Sub Button9_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.MouseLeave
        Button9.BackgroundImage = My.Resources.close2

    End Sub
    Private Sub Button9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseMove
        ' Only swaps the image on a move with no mouse button held, so dragging over the button
        ' leaves the pressed image alone.
        If MouseButtons = Windows.Forms.MouseButtons.None Then
            Button9.BackgroundImage = My.Resources.close3
        End If

    End Sub
    Private Sub Button9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.GotFocus
        ' Hands focus straight to TabPage1, so Button9 never keeps keyboard focus.
        TabPage1.Focus()
    End Sub

    ''' <summary>
    ''' Toggles the in-tab settings panel. If Button9 is already showing, the panel is open and this
    ''' acts as its close. Otherwise the matching Form14 box is embedded in the selected tab. Only
    ''' tabs 0 to 2 have a panel.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click

        On Error Resume Next

        If Button9.Visible = True Then
            Button9_Click(Me, EventArgs.Empty)
        Else
            ' Hides the ToolStripDropDownButton2 items while a panel covers the list.
            ' Button9_Click makes them visible again only on tab 0 when ErrLShow is True.
            For Each i As ToolStripMenuItem In ToolStripDropDownButton2.DropDownItems
                i.Visible = False
            Next
            Select Case TabControl1.SelectedIndex
                Case 0
                    ' Form14 is loaded here only when SettingAPP(100) is not "1". The GetSetting
                    ' index is 1, 2 or 3 for tabs 0, 1 and 2.
                    If SettingAPP(100) <> "1" Then Form14.LoadForm()
                    Form14.GroupBox5.Text = LanguageBD(80)
                    Form14.GetSetting(1)
                    Form14.GroupBox5.Visible = True
                    Form14.ResizeFrm()
                    ListView1.Visible = False
                    Form14.GroupBox5.Parent = TabPage1
                    ' The box fills the tab page with a 15-pixel margin, starting 15 pixels below
                    ' the list view's top. For a tab page 700 wide and 500 high, with the list at
                    ' top 30, the box is 669 by 439, placed at (15, 45).
                    Form14.GroupBox5.Width = TabPage1.Width - 31
                    Form14.GroupBox5.Height = TabPage1.Height - 31 - ListView1.Top
                    Form14.GroupBox5.Left = 15
                    Form14.GroupBox5.Top = ListView1.Top + 15
                    Form14.GroupBox5.BringToFront()
                    ' Button9 moves into the same tab page and is raised above the box. It sits 4
                    ' pixels above the box's top edge and 65 pixels in from the right, so it is at
                    ' left 635 on a 700-wide page.
                    Button9.Parent = TabPage1
                    Button9.BringToFront()
                    Button9.Top = ListView1.Top + 11
                    Button9.Left = TabPage1.Width - 65

                    Button9.Visible = True

                Case 1
                    ' Same layout as tab 0, but using GroupBox6, ListView9 and GetSetting(2).
                    ' ResizeFrm runs again after Button9 is placed.
                    If SettingAPP(100) <> "1" Then Form14.LoadForm()
                    Form14.GroupBox6.Text = LanguageBD(80)
                    Form14.GetSetting(2)
                    Form14.GroupBox6.Visible = True
                    Form14.ResizeFrm()
                    ListView9.Visible = False
                    Form14.GroupBox6.Parent = TabPage2
                    Form14.GroupBox6.Width = TabPage2.Width - 31
                    Form14.GroupBox6.Height = TabPage2.Height - 31 - ListView9.Top
                    Form14.GroupBox6.Left = 15
                    Form14.GroupBox6.Top = ListView9.Top + 15
                    Form14.GroupBox6.BringToFront()
                    Button9.Parent = TabPage2
                    Button9.BringToFront()
                    Button9.Top = ListView9.Top + 11
                    Button9.Left = TabPage2.Width - 65

                    Button9.Visible = True
                    Form14.ResizeFrm()

                Case 2
                    ' Same layout as tab 0, but using GroupBox7, ListView7 and GetSetting(3).
                    If SettingAPP(100) <> "1" Then Form14.LoadForm()
                    Form14.GroupBox7.Text = LanguageBD(80)
                    Form14.GetSetting(3)
                    Form14.GroupBox7.Visible = True
                    Form14.ResizeFrm()
                    ListView7.Visible = False
                    Form14.GroupBox7.Parent = TabPage3
                    Form14.GroupBox7.Width = TabPage3.Width - 31
                    Form14.GroupBox7.Height = TabPage3.Height - 31 - ListView7.Top
                    Form14.GroupBox7.Left = 15
                    Form14.GroupBox7.Top = ListView7.Top + 15
                    Form14.GroupBox7.BringToFront()
                    Button9.Parent = TabPage3
                    Button9.BringToFront()
                    Button9.Top = ListView7.Top + 11
                    Button9.Left = TabPage3.Width - 65

                    Button9.Visible = True
                    Form14.ResizeFrm()
            End Select


        End If

    End Sub

    ''' <summary>
    ''' When SettingAPP(100) is "1", Form14's settings are saved as this form closes.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If SettingAPP(100) = "1" Then Form14.SaveSet()

    End Sub

    ''' <summary>
    ''' Starts the start-up scans once. TStop is set before any scan runs, so a tick that arrives
    ''' while a scan is working returns at once. The timer is disabled afterwards.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If TStop = True Then Exit Sub
        If FstartS = True Then
            TStop = True
            FstartSOk = True
            ' RegOrDr picks the scans. A value of 1 runs ScanButton_Click, 2 runs Button39_Click,
            ' and 3 runs both in that order. Any other value runs no scan, but the timer still
            ' stops.
            Select Case RegOrDr
                Case 1
                    ScanButton_Click(Me, EventArgs.Empty)
                Case 2
                    Button39_Click(Me, EventArgs.Empty)
                Case 3
                    ScanButton_Click(Me, EventArgs.Empty)
                    Button39_Click(Me, EventArgs.Empty)
            End Select
            Timer1.Enabled = False

        End If
    End Sub


    ''' <summary>
    ''' First link of the registry chain. Only while CurrentSubScan is 142 and RegErrorScannStatus
    ''' is set, each key found starts VMRegDeepScan3 on that key under HKEY_LOCAL_MACHINE. That
    ''' search matches key names, does not recurse and uses CountCore threads.
    ''' </summary>
    Private Sub VMRegDeepScan2_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As WindowsApplication1.VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegDeepScan2.SearchFound
        On Error Resume Next
        Select Case CurrentSubScan
            Case 142
                If RegErrorScannStatus Then
                    VMRegDeepScan3.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                    VMRegDeepScan3.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMRegDeepScan3.SubKey = sKey
                    VMRegDeepScan3.SearchString = ""
                    VMRegDeepScan3.RecurseSearch = False
                    VMRegDeepScan3.SearchWithoutKeys = False
                    VMRegDeepScan3.SearchWithoutValue = True
                    VMRegDeepScan3.SearchThreadCount = CountCore
                    VMRegDeepScan3.DoSearch()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Second link of the chain. For CurrentSubScan 142 or 143, each key found starts a recursive
    ''' VMRegDeepScan1 search of names and values under that key in HKEY_LOCAL_MACHINE. On Error
    ''' Resume Next skips a failing search without stopping the event.
    ''' </summary>
    Private Sub VMRegDeepScan3_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As WindowsApplication1.VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegDeepScan3.SearchFound
        On Error Resume Next
        Select Case CurrentSubScan
            Case 142, 143

                VMRegDeepScan1.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                VMRegDeepScan1.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME Or VReg.SEARCH_FLAGS.KEY_VALUE
                VMRegDeepScan1.SubKey = sKey
                VMRegDeepScan1.SearchString = ""
                VMRegDeepScan1.RecurseSearch = True
                VMRegDeepScan1.SearchWithoutKeys = False
                VMRegDeepScan1.SearchWithoutValue = False
                VMRegDeepScan1.DoSearch()

        End Select
    End Sub
    ''' <summary>
    ''' Finds a description for a start-up entry. sType set to True makes it a test that returns
    ''' True when a description differs from the name; with False it shows that description in a
    ''' message box. It does nothing unless ListView4 has a selection. When no Return is reached,
    ''' the function returns False, which is the default for Boolean.
    ''' </summary>
    Private Function GetDscT(ByVal sName As String, ByVal sPath As String, ByVal sFileP As String, ByVal sType As Boolean) As Boolean
        Dim sbind As String = ""
        Dim sDisc As String = ""
        Dim sAut As String = ""
        Dim sDat As String = ""
        Try
            If ListView4.SelectedIndices.Count > 0 Then
                ' Task paths are shown under a "Task Scheduler" prefix, and that prefix is
                ' replaced with "\" before the lookup. The description comes back through the
                ' sDisc ByRef argument.
                WTask.GetTaskInf(sName, sPath.Replace("Task Scheduler", "\"), sbind, sDisc, sAut, sDat)
                ' Comparing a String to Nothing is also True for an empty string, so an empty task
                ' description falls back to the file's version info.
                If sDisc = Nothing Then
                    sFileP = CorectStr(sFileP)
                    ' The file is read only when ":\" appears after the first character, as in
                    ' "C:\app.exe", where it is at index 1. Relative paths and paths starting with
                    ' ":" are skipped.
                    If sFileP.IndexOf(":\") > 0 Then
                        Dim oFv As FileVersionInfo = FileVersionInfo.GetVersionInfo(sFileP)
                        ' An empty FileDescription falls back to the Comments field. Neither is
                        ' reported when it matches the entry name, ignoring case. For example, a
                        ' name "Updater" with a description "updater" gives no message and no
                        ' True.
                        If oFv.FileDescription = Nothing Then
                            If sName.ToLower = oFv.Comments.ToLower Then

                            Else

                                If oFv.Comments <> Nothing Then
                                    If sType Then
                                        Return True

                                    Else
                                        MessageBox.Show(sName + vbNewLine + vbNewLine + oFv.Comments, LanguageBD(87), MessageBoxButtons.OK, MessageBoxIcon.None)
                                    End If
                                End If
                            End If

                        Else
                            If sName.ToLower = oFv.FileDescription.ToLower Then

                            Else
                                If sType Then
                                    Return True
                                Else
                                    MessageBox.Show(sName + vbNewLine + vbNewLine + oFv.FileDescription, LanguageBD(87), MessageBoxButtons.OK, MessageBoxIcon.None)
                                End If
                            End If
                        End If
                    End If
                Else
                    If sName.ToLower = sDisc.ToLower Then
                    Else
                        If sType Then
                            Return True
                        Else
                            MessageBox.Show(sName + vbNewLine + vbNewLine + sDisc, LanguageBD(87), MessageBoxButtons.OK, MessageBoxIcon.None)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' AutoClose is turned off while the item is pressed and back on when the button is released,
    ''' so clicking these check items does not close ToolStripDropDownButton4's menu.
    ''' </summary>
    Private Sub ToolStripMenuItem13_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMenuItem13.MouseDown
        ToolStripDropDownButton4.DropDown.AutoClose = False
    End Sub
    Private Sub ToolStripMenuItem13_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMenuItem13.MouseUp
        ToolStripDropDownButton4.DropDown.AutoClose = True
    End Sub
    Private Sub ToolStripMenuItem14_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMenuItem14.MouseDown
        ToolStripDropDownButton4.DropDown.AutoClose = False
    End Sub
    Private Sub ToolStripMenuItem14_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMenuItem14.MouseUp
        ToolStripDropDownButton4.DropDown.AutoClose = True
    End Sub
    Private Sub ToolStripMenuItem15_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMenuItem15.MouseDown
        ToolStripDropDownButton4.DropDown.AutoClose = False
    End Sub
    Private Sub ToolStripMenuItem15_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMenuItem15.MouseUp
        ToolStripDropDownButton4.DropDown.AutoClose = True
    End Sub
    ''' <summary>
    ''' Tag acts as a guard. While the handler is working, Tag is "1", so any Click that arrives
    ''' then only flips the check mark; it does not rewrite the INI file or call
    ''' ToolStripButton3_Click again. Tag goes back to "0" at the end.
    ''' </summary>
    Private Sub ToolStripMenuItem13_Click(ByVal sender As System.Object, _
         ByVal e As System.EventArgs) Handles ToolStripMenuItem13.Click
        If ToolStripMenuItem13.Tag = "1" Then
            If ToolStripMenuItem13.Checked = True Then
                ToolStripMenuItem13.Checked = False
            Else
                ToolStripMenuItem13.Checked = True
            End If
        Else
            ToolStripMenuItem13.Tag = "1"
            ' Items 14 and 15 depend on item 13. Checking 13 writes TS=1 and re-enables 14, and 15
            ' too if 14 is checked. Unchecking 13 disables and clears both and writes TS=0 and
            ' AM=0 under StartUP.
            If ToolStripMenuItem13.Checked = True Then
                ToolStripMenuItem14.Enabled = True
                If ToolStripMenuItem14.Checked = True Then
                    ToolStripMenuItem15.Enabled = True
                End If
                writeINI(AppPath(False) & ConfPatch, "StartUP", "TS", "1", False)
            Else
                ToolStripMenuItem14.Enabled = False
                ToolStripMenuItem15.Enabled = False
                ToolStripMenuItem14.Checked = False
                ToolStripMenuItem15.Checked = False
                writeINI(AppPath(False) & ConfPatch, "StartUP", "TS", "0", False)
                writeINI(AppPath(False) & ConfPatch, "StartUP", "AM", "0", False)
            End If
            ' Runs ToolStripButton3's handler after the INI write, so whatever it does sees the
            ' new StartUP values.
            ToolStripButton3_Click(sender, e)
            ToolStripMenuItem13.Tag = "0"
        End If

    End Sub
    Private Sub ToolStripMenuItem14_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ToolStripMenuItem14.Click
        If ToolStripMenuItem14.Tag = "1" Then
            If ToolStripMenuItem14.Checked = True Then
                ToolStripMenuItem14.Checked = False
            Else
                ToolStripMenuItem14.Checked = True
            End If
        Else
            ToolStripMenuItem14.Tag = "1"
            ' Checking item 14 enables item 15 and writes AM=1. Unchecking it disables and clears
            ' 15 and writes AM=0. The same Tag guard as item 13 applies.
            If ToolStripMenuItem14.Checked = True Then
                ToolStripMenuItem15.Enabled = True
                writeINI(AppPath(False) & ConfPatch, "StartUP", "AM", "1", False)
            Else
                ToolStripMenuItem15.Enabled = False
                ToolStripMenuItem15.Checked = False
                writeINI(AppPath(False) & ConfPatch, "StartUP", "AM", "0", False)
            End If
            ToolStripButton3_Click(sender, e)
            ToolStripMenuItem14.Tag = "0"
        End If

    End Sub
    Private Sub ToolStripMenuItem15_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ToolStripMenuItem15.Click
        If ToolStripMenuItem15.Tag = "1" Then
            If ToolStripMenuItem15.Checked = True Then
                ToolStripMenuItem15.Checked = False
            Else
                ToolStripMenuItem15.Checked = True
            End If
        Else
            ' Item 15 writes no INI key here; it only runs ToolStripButton3's handler under the
            ' Tag guard.
            ToolStripMenuItem15.Tag = "1"
            ToolStripButton3_Click(sender, e)
            ToolStripMenuItem15.Tag = "0"
        End If

    End Sub
    ''' <summary>
    ''' Shows the selected start-up entry's description. Rows whose column 4 holds "Task Scheduler"
    ''' are tasks: the task path comes from column 4 and the file from column 1's Tag. Other rows
    ''' pass an empty task path and the file from column 3. With no selection, SelectedItems(0)
    ''' throws and the error is swallowed.
    ''' </summary>
    Private Sub DescriptionToolStripMenuItem_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles DescriptionToolStripMenuItem.Click
        Try
            If ListView4.SelectedItems(0).SubItems(4).Text.IndexOf("Task Scheduler") >= 0 Then
                GetDscT(ListView4.SelectedItems(0).Text, ListView4.SelectedItems(0).SubItems(4).Text, CStr(ListView4.SelectedItems(0).SubItems(1).Tag), False)
            Else
                GetDscT(ListView4.SelectedItems(0).Text, "", ListView4.SelectedItems(0).SubItems(3).Text, False)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
