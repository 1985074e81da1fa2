''' <summary>The main window: Form1 started as the program starts it, its tabs, lists and toolbar.</summary>
Public Class MainWindowTests

    ''' <summary>
    ''' A test key under HKCU\Software, removed in the Finally block.
    ''' </summary>
    Private Const TestKey As String = "Software\JCTest_main5_History"

    ''' <summary>Shows Form1 as the program does, runs Job on it, and disposes it (closing it would
    ''' end the process: Form1_FormClosing kills it).</summary>
    Private Sub WithMainWindow(ByVal Job As Action(Of Form1))
        UiThread.Run(Sub()
                         Dim f As Form1 = Global.WindowsApplication1.My.MyProject.Forms.Form1
                         ' Show runs Form1_Load; the one-second loop pumps messages so Timer4 can
                         ' tick before Job runs.
                         f.Show()
                         ' Timer4 (the deferred start-up) ticks once the messages are pumped.
                         Dim t As Date = Now.AddSeconds(1)
                         Do While Now < t
                             Application.DoEvents()
                             Threading.Thread.Sleep(20)
                         Loop
                         Try
                             Job(f)
                         Finally
                             f.Dispose()
                             Application.DoEvents()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub MainWindowStartsOnTheFirstTabAndEveryTabCanBeSelected()
        WithMainWindow(Sub(f)
                           Assert.True(f.Visible)
                           Assert.Equal(0, f.TabControl1.SelectedIndex)
                           ' Pages follows the tab order. Only the first six pages each hold a
                           ' list, so the parent check stops at index 5.
                           Dim Pages() As TabPage = {f.TabPage1, f.TabPage2, f.TabPage3, f.TabPage12, f.TabPage7, f.TabPage8, f.TabPage10}
                           Dim Lists() As ListView = {f.ListView1, f.ListView9, f.ListView7, f.ListView3, f.ListView4, f.ListView5}
                           Assert.Equal(7, f.TabControl1.TabPages.Count)
                           For i As Integer = 0 To 6
                               Assert.Same(Pages(i), f.TabControl1.TabPages(i))
                               If i < 6 Then Assert.Same(Pages(i), Lists(i).Parent)
                           Next
                           ' And, not AndAlso, evaluates every list; any one without check boxes
                           ' fails the assert.
                           Assert.True(f.ListView1.CheckBoxes And f.ListView9.CheckBoxes And f.ListView7.CheckBoxes And f.ListView3.CheckBoxes And f.ListView4.CheckBoxes)
                           Assert.False(f.ListView5.MultiSelect)
                           ' Form1_Load built the columns and put the Scan host on the toolbar;
                           ' Timer4 gave the scan button its icon.
                           Assert.Equal(4, f.ListView1.Columns.Count)
                           Assert.IsType(Of ColHeader)(f.ListView1.Columns(0))
                           Assert.True(f.ToolStrip1.Items.OfType(Of ToolStripControlHost)().Any(Function(h) h.Control Is f.ScanButton AndAlso h.Visible))
                           Assert.True(f.ToolStripButton1.Visible)
                           Assert.NotNull(f.ScanButton.Image)
                           ' ImageListTab holds nine images once the window is up.
                           Assert.Equal(9, f.ImageListTab.Images.Count)
                           Assert.NotNull(f.Icon)
                           ' Each tab brings its own toolbar (SetCTRL through SelectedIndexChanged).
                           For i As Integer = 0 To 6
                               f.TabControl1.SelectedIndex = i
                               Application.DoEvents()
                               Assert.Same(Pages(i), f.TabControl1.SelectedTab)
                               Assert.Equal(i = 5, f.ToolStripDropDownButton1.Visible)
                           Next
                           Assert.True(f.ToolStripLabel7.Visible)
                           Assert.False(f.ToolStripButton1.Visible)
                       End Sub)
    End Sub

    <Fact>
    Public Sub DeleteButtonOnTheHistoryTabRemovesTheCheckedEntriesOnly()
        ' Gone gets a value and Kept is left empty; only the checked Gone row may be deleted.
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(TestKey & "\Gone")
            k.SetValue("a", "1")
        End Using
        Registry.CurrentUser.CreateSubKey(TestKey & "\Kept").Close()
        ' SettingAPP(23) is saved and then set to "0", so no history backup file is written.
        Dim Backup As String = GlobalVar.SettingAPP(23)
        Try
            WithMainWindow(Sub(f)
                               f.TabControl1.SelectedIndex = 2
                               f.ListView7.Items.Clear()
                               For Each s As String In {"Gone", "Kept"}
                                   ' The rows copy the history scan's shape: the key path is in
                                   ' SubItems(3) and the Tag is the number 65.
                                   Dim it As ListViewItem = f.ListView7.Items.Add("Test")
                                   it.SubItems.Add("")
                                   it.SubItems.Add("")
                                   it.SubItems.Add("HKEY_CURRENT_USER\" & TestKey & "\" & s)
                                   it.Tag = 65
                                   it.Checked = (s = "Gone")
                               Next
                               GlobalVar.SettingAPP(23) = "0"
                               f.ToolStripButton1.PerformClick()
                               Assert.Equal(1, f.ListView7.Items.Count)
                               Assert.EndsWith("\Kept", f.ListView7.Items(0).SubItems(3).Text)
                               ' The status label ends with the count of remaining rows: " 1".
                               Assert.EndsWith(" 1", f.ToolStripLabel3.Text)
                           End Sub)
            ' The registry checks run after the form is disposed.
            Assert.Null(Registry.CurrentUser.OpenSubKey(TestKey & "\Gone"))
            Assert.NotNull(Registry.CurrentUser.OpenSubKey(TestKey & "\Kept"))
        Finally
            GlobalVar.SettingAPP(23) = Backup
            Registry.CurrentUser.DeleteSubKeyTree(TestKey, False)
        End Try
    End Sub

    <Fact>
    Public Sub SelectAllForOneClickLeavesGuardedRegistryRowsUnchecked()
        WithMainWindow(Sub(f)
                           ' A throwaway list with check boxes replaces AutoScanErrInitCheck, so
                           ' only these four rows are checked.
                           f.AutoScanErrInitCheck = New ListView With {.CheckBoxes = True}
                           For Each t As String In {"9", "21", "111", "10"}
                               f.AutoScanErrInitCheck.Items.Add("k").Tag = t
                           Next
                           f.SellAllVirtualListReg()
                           ' Of the tags 9, 21, 111 and 10, only 9 and 10 are checked, joined in
                           ' item order; the rows tagged 21 and 111 stay unchecked.
                           Assert.Equal("9,10", String.Join(",", f.AutoScanErrInitCheck.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Tag)))
                       End Sub)
    End Sub

End Class
