''' <summary>The history (ListView7), software keys (ListView3) and uninstaller (ListView5) tabs of Form1.</summary>
Public Class ListTabsTests
    ''' <summary>
    ''' A root of the test's own under HKCU\Software; its first-level keys become the rows, and its
    ''' name is the vendor column the filter searches.
    ''' </summary>
    Const SoftRoot As String = "Software\JCTest_lists8_Soft"
    ''' <summary>
    ''' The trailing backslash lets an entry name be appended directly.
    ''' </summary>
    Const UnKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"

    ''' <summary>
    ''' Runs a test on Form1 shown as the program shows it (Form1_Load builds the columns and loads
    ''' the settings), then disposes it (closing it would end the process).
    ''' </summary>
    Private Sub OnForm1(ByVal Job As Action(Of Form1))
        ' Show is called only when the default instance is not already visible; DoEvents then
        ' pumps the queued messages before Job runs.
        UiThread.Run(Sub()
                         Dim f As Form1 = Global.WindowsApplication1.My.MyProject.Forms.Form1
                         If Not f.Visible Then f.Show()
                         Application.DoEvents()
                         Try
                             Job(f)
                         Finally
                             ' Dispose sits in Finally, so a failed assert still disposes the
                             ' form; the next use of My.Forms.Form1 then creates a new one.
                             f.Dispose()
                             Application.DoEvents()
                         End Try
                     End Sub)
    End Sub

    Private Sub SelectTab(ByVal f As Form1, ByVal i As Integer)
        ' The messages are pumped after the index changes, so the tab's change handling has run
        ' before the test goes on.
        f.TabControl1.SelectedIndex = i
        Application.DoEvents()
    End Sub

    ''' <summary>The backup files of the program whose names start with sName.</summary>
    Private Function Backups(ByVal sName As String) As String()
        ' An empty array when the Backup folder is missing keeps the Except calls in the tests
        ' working.
        Dim d = AppPath(False) & "Backup"
        If Not Directory.Exists(d) Then Return New String() {}
        ' For example, "History List" matches each "History List*.Backup" file.
        Return Directory.GetFiles(d, sName & "*.Backup")
    End Function

    Private Function ValueNames(ByVal sKey As String) As String()
        Using k = Registry.CurrentUser.OpenSubKey(sKey)
            ' OpenSubKey gives Nothing for a missing key, which becomes an empty array that
            ' Assert.Empty accepts.
            Return If(k Is Nothing, New String() {}, k.GetValueNames())
        End Using
    End Function

    <Fact>
    Public Sub HistoryScanListsRecentFilesAndCleanLeavesABackupAndRemovesThem()
        ' An Open/Save dialog list of the test's own under ComDlg32, searched as the scan searches
        ' every list there (recursive, every value name and data).
        Dim sList = "Software\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU\JCTest_lists8"
        ' Three values: two paths and the MRUList order "ba". The scan lists all three.
        Using k = Registry.CurrentUser.CreateSubKey(sList)
            k.SetValue("a", "C:\JCTest\one.txt")
            k.SetValue("b", "C:\JCTest\two.txt")
            k.SetValue("MRUList", "ba")
        End Using
        ' ScanHistoryCheck is overwritten entry by entry further down, so it is cloned, not just
        ' referenced.
        Dim SavedChecks = CType(ScanHistoryCheck.Clone(), String())
        Dim SavedBackup = SettingAPP(23)
        ' The backups that exist before the clean are listed, so the one the clean makes is the
        ' set difference.
        Dim Before = Backups("History List")
        Try
            OnForm1(Sub(f)
                             SelectTab(f, 2)
                             ' All 35 entries, 0 to 34, are cleared except index 1, so every
                             ' listed row should carry ScanHistoryList(1) as its text.
                             For i As Integer = 0 To 34
                                 ScanHistoryCheck(i) = If(i = 1, "1", "0")
                             Next
                             ' The asserts that follow check that the scan has ended when
                             ' PerformClick returns: the button text is LanguageBD(147) and the
                             ' progress bar is hidden.
                             f.Button40.PerformClick()
                             Assert.Equal(LanguageBD(147), f.Button40.Text)
                             Assert.False(f.ProgressBar5.Visible)
                             Dim Mine As New List(Of ListViewItem)
                             For Each it As ListViewItem In f.ListView7.Items
                                 ' Rows of other lists are unchecked, so the clean touches only
                                 ' the test's key. The key path in SubItems(3) is compared in
                                 ' lower case because the registry ignores case.
                                 If LCase(it.SubItems(3).Text) = LCase("HKEY_CURRENT_USER\" & sList) Then Mine.Add(it) Else it.Checked = False
                             Next
                             ' The ordinal sort puts "MRUList" first, since "M" (77) comes before
                             ' "a" (97).
                             Assert.Equal({"MRUList", "a", "b"}, Mine.Select(Function(it) it.SubItems(1).Text).OrderBy(Function(x) x, StringComparer.Ordinal).ToArray)
                             Assert.All(Mine, Sub(it)
                                                  Assert.Equal(ScanHistoryList(1), it.Text)
                                                  Assert.True(it.Checked)
                                              End Sub)
                             ' SubItems(2) holds the value data.
                             Assert.Equal("C:\JCTest\one.txt", Mine.First(Function(it) it.SubItems(1).Text = "a").SubItems(2).Text)

                             ' Clean, with the history backup on.
                             SettingAPP(23) = "1"
                             f.ToolStripButton1.PerformClick()
                             Assert.Equal(0, f.ListView7.CheckedItems.Count)
                         End Sub)
            ' All three values, MRUList included, are gone after the clean.
            Assert.Empty(ValueNames(sList))
            Dim Made = Backups("History List").Except(Before).ToArray
            Assert.Single(Made)
            Dim Text = File.ReadAllText(Made(0))
            File.Delete(Made(0))
            ' The backup counts the three removed values and keeps each name with its data.
            Assert.Contains("Count=3", Text)
            Assert.Contains("Name=a", Text)
            Assert.Contains("Data=C:\JCTest\two.txt", Text)
        Finally
            ' The global checks and the backup setting are restored even if an assert failed.
            ScanHistoryCheck = SavedChecks
            SettingAPP(23) = SavedBackup
            ' Passing False makes DeleteSubKeyTree do nothing when the key is already gone.
            Registry.CurrentUser.DeleteSubKeyTree(sList, False)
        End Try
    End Sub

    <Fact>
    Public Sub SoftwareKeysAreListedFilteredAndCheckedOnesDeletedWithABackup()
        ' Leftovers from an earlier run are removed, so only the two keys made here exist below
        ' the root.
        Registry.CurrentUser.DeleteSubKeyTree(SoftRoot, False)
        ' Alpha has no values and Beta has one; both must still be listed.
        Registry.CurrentUser.CreateSubKey(SoftRoot & "\AlphaProduct").Close()
        Using k = Registry.CurrentUser.CreateSubKey(SoftRoot & "\BetaProduct")
            k.SetValue("Path", "C:\Beta")
        End Using
        Dim Before = Backups("Software Keys")
        Try
            OnForm1(Sub(f)
                             SelectTab(f, 3)
                             ' ToolStripButton3 fills ListView3 from the registry.
                             f.ToolStripButton3.PerformClick()
                             ' Rows queries the list again on each call, because filtering and
                             ' deleting rebuild the items.
                             Dim Rows = Function() f.ListView3.Items.Cast(Of ListViewItem).Where(Function(it) LCase(it.Text) = "jctest_lists8_soft").ToList
                             ' Vendor, product and root of each first-level key below the vendor.
                             Assert.Equal({"alphaproduct", "betaproduct"}, Rows().Select(Function(it) LCase(it.SubItems(1).Text)).OrderBy(Function(x) x).ToArray)
                             Assert.All(Rows(), Sub(it) Assert.Equal("HKCU", it.SubItems(2).Text))

                             ' The filter matches vendor or product, in any case.
                             f.TextBox3.Text = "LISTS8_soft"
                             ' The whole list is counted: only the two test rows contain
                             ' "lists8_soft" when case is ignored.
                             Assert.Equal(2, f.ListView3.Items.Count)
                             f.TextBox3.Text = "alphaprod"
                             Assert.Equal({"alphaproduct"}, f.ListView3.Items.Cast(Of ListViewItem).Select(Function(it) LCase(it.SubItems(1).Text)).ToArray)
                             ' HKLM only, then all again; Button31 clears the filter.
                             f.ToolStripMenuItem31.PerformClick()
                             f.Button31.PerformClick()
                             Assert.Empty(Rows())
                             f.ToolStripMenuItem30.PerformClick()
                             ' Button31 has already emptied the box, and setting Text to its
                             ' current value raises no TextChanged, so a value is typed first and
                             ' then cleared to rebuild the list.
                             f.TextBox3.Text = "alphaprod"
                             f.TextBox3.Text = ""
                             Assert.Equal(2, Rows().Count)

                             ' The user checks Alpha; the delete button backs it up and removes it.
                             Rows().First(Function(it) LCase(it.SubItems(1).Text) = "alphaproduct").Checked = True
                             ' Only the checked Alpha row is backed up and deleted.
                             f.ToolStripButton1.PerformClick()
                         End Sub)
            Assert.Null(Registry.CurrentUser.OpenSubKey(SoftRoot & "\AlphaProduct"))
            Assert.NotNull(Registry.CurrentUser.OpenSubKey(SoftRoot & "\BetaProduct"))
            Dim Made = Backups("Software Keys").Except(Before).ToArray
            Assert.Single(Made)
            ' The text is lower-cased because the key path casing in the file may differ.
            Dim Text = LCase(File.ReadAllText(Made(0)))
            File.Delete(Made(0))
            Assert.Contains(LCase("Key=HKEY_CURRENT_USER\" & SoftRoot & "\AlphaProduct"), Text)
            ' Beta was not checked, so it appears in neither the backup nor the delete.
            Assert.DoesNotContain("betaproduct", Text)
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(SoftRoot, False)
        End Try
    End Sub

    <Fact>
    Public Sub UninstallListShowsAnEntryFiltersItAndDeletesItWithABackup()
        ' Uninstall entries are only read from the Uninstall keys: the test's own entries go there.
        Dim sIcon = Path.Combine(Path.GetTempPath(), "JCTest_lists8.ico")
        Using fs As New FileStream(sIcon, FileMode.Create)
            SystemIcons.Application.Save(fs)
        End Using
        Using k = Registry.CurrentUser.CreateSubKey(UnKey & "JCTest_lists8_App")
            k.SetValue("DisplayName", "JCTest Lists8 App")
            k.SetValue("Publisher", "JCTest Publisher")
            k.SetValue("DisplayVersion", "1.2.3")
            ' EstimatedSize is in kilobytes: 2048 is shown as GetSize(2048 * 1024), which is
            ' 2,097,152 bytes.
            k.SetValue("EstimatedSize", 2048, RegistryValueKind.DWord)
            k.SetValue("UninstallString", "C:\JCTest\uninst.exe /S")
            k.SetValue("DisplayIcon", sIcon)
        End Using
        ' A second entry whose Publisher is "Microsoft Corporation": it stays only while the
        ' Microsoft-software switch is on.
        Using k = Registry.CurrentUser.CreateSubKey(UnKey & "JCTest_lists8_Ms")
            k.SetValue("DisplayName", "JCTest Lists8 Tool")
            k.SetValue("Publisher", "Microsoft Corporation")
            k.SetValue("UninstallString", "C:\JCTest\ms.exe")
        End Using
        Dim sBackup = Path.Combine(Path.GetTempPath(), "JCTest_lists8_Uninstall.Backup")
        ' A backup left by an earlier run is removed; File.Delete does not throw for a missing
        ' file.
        File.Delete(sBackup)
        Try
            OnForm1(Sub(f)
                             SelectTab(f, 5)
                             ' Both menu switches are turned on before listing, so the Microsoft
                             ' entry is in the first list.
                             f.SystemComponentsToolStripMenuItem.Checked = True
                             f.MicrosoftSoftwareToolStripMenuItem1.Checked = True
                             f.ToolStripButton3.PerformClick()
                             ' Row gives Nothing when no item has that display name.
                             Dim Row = Function(sName As String) f.ListView5.Items.Cast(Of ListViewItem).FirstOrDefault(Function(it) it.Text = sName)
                             Dim a = Row("JCTest Lists8 App")
                             Assert.NotNull(a)
                             ' The item Name holds the full key path.
                             Assert.Equal(LCase("HKEY_CURRENT_USER\" & UnKey & "JCTest_lists8_App"), LCase(a.Name))
                             Assert.Equal("JCTest Publisher", a.SubItems(1).Text)
                             ' Column 2 is the key's write date, which Mono's registry does not keep.
                             Assert.Equal(GetSize(2048 * 1024), a.SubItems(3).Text)
                             Assert.Equal("1.2.3", a.SubItems(4).Text)
                             Assert.Equal("C:\JCTest\uninst.exe /S", a.SubItems(5).Text)
                             ' Its own icon, not the generic one (image 0) the list starts with.
                             Assert.True(a.ImageIndex > 0 And a.ImageIndex < f.ImageList5IconFile.Images.Count)

                             ' The filter, and the Microsoft-software switch (kept in Config.set).
                             f.TextBox2.Text = "jctest lists8"
                             ' With the filter set, only the two test entries are left.
                             Assert.Equal(2, f.ListView5.Items.Count)
                             f.MicrosoftSoftwareToolStripMenuItem1.Checked = False
                             Assert.Equal({"JCTest Lists8 App"}, f.ListView5.Items.Cast(Of ListViewItem).Select(Function(it) it.Text).ToArray)
                             ' Turning the switch off is written to Config.set at once as
                             ' ShowItems "3".
                             Assert.Equal("3", sGetINI(AppPath(False) & ConfPatch, "Uninstall", "ShowItems", ""))
                             f.MicrosoftSoftwareToolStripMenuItem1.Checked = True

                             ' Selected and deleted as the delete button does once the user says yes.
                             Row("JCTest Lists8 App").Selected = True
                             ' vBackUPpath tells CreateBackupUninstallM where to write, so the
                             ' file can be read after the form is gone.
                             vBackUPpath = sBackup
                             f.CreateBackupUninstallM()
                             ' The backup and delete are called directly, in that order, which
                             ' leaves out the button's confirmation.
                             f.DeleteUninstallM()
                             ' Timer2 (started by a click on the tab, TabControl1_Click) drops the row
                             ' once its key is gone, from the full list too.
                             f.Timer2.Enabled = True
                             Dim t = Now.AddSeconds(5)
                             ' The loop waits at most 5 seconds, pumping messages so Timer2 can
                             ' tick on this thread.
                             Do While Row("JCTest Lists8 App") IsNot Nothing And Now < t
                                 Application.DoEvents()
                                 Threading.Thread.Sleep(20)
                             Loop
                             Assert.Null(Row("JCTest Lists8 App"))
                             ' A new filter rebuilds the view from the full list, which shows the
                             ' row was dropped there too.
                             f.TextBox2.Text = "jctest"
                             Assert.Null(Row("JCTest Lists8 App"))
                             Assert.NotNull(Row("JCTest Lists8 Tool"))
                             f.TextBox2.Text = ""
                         End Sub)
            Assert.Null(Registry.CurrentUser.OpenSubKey(UnKey & "JCTest_lists8_App"))
            ' The backup keeps the software name and each value with its data.
            Dim Text = File.ReadAllText(sBackup)
            Assert.Contains("Software=JCTest Lists8 App", Text)
            Assert.Contains("Name=DisplayVersion", Text)
            Assert.Contains("Data=1.2.3", Text)
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(UnKey & "JCTest_lists8_App", False)
            Registry.CurrentUser.DeleteSubKeyTree(UnKey & "JCTest_lists8_Ms", False)
            File.Delete(sBackup)
            File.Delete(sIcon)
        End Try
    End Sub
End Class
