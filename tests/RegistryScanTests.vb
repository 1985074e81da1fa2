''' <summary>
''' The registry scan of the first tab as the program runs it (Form1.StartRegScans over the categories
''' SettingAPP(4..15) turns on), then backup and delete (CreateBackupAutomatic, DeleteErrors) and the
''' ignore list. Faults are seeded where each category reads, every key or value named JCTest_reg6_...;
''' under Mono HKCR is its own hive (no merge of HKCU\Software\Classes), so the class keys the checks
''' read through HKCR are seeded there as well.
''' </summary>
Public Class RegistryScanTests
    ''' <summary>
    ''' Every seeded key or value name carries this prefix, so Unseed can find what to delete and
    ''' Has can pick out these tests' rows among any others the scan lists.
    ''' </summary>
    Const N As String = "JCTest_reg6_"
    ''' <summary>
    ''' Each seed points into this folder, and the tests expect the files there to be absent, so
    ''' every seed counts as a finding; the trailing backslash lets file names be appended directly.
    ''' </summary>
    Const Missing As String = "C:\JCTest_reg6_gone\"
    ''' <summary>
    ''' The trailing backslash lets subkeys be appended directly: Cv &amp; "Run" gives
    ''' Software\Microsoft\Windows\CurrentVersion\Run.
    ''' </summary>
    Const Cv As String = "Software\Microsoft\Windows\CurrentVersion\"

    ' (hive, key, value name, data); value name Nothing = only the key.
    Private Shared ReadOnly Seeds As Object()() = {
        New Object() {Registry.CurrentUser, "Software\Classes\CLSID\{" & N & "com}", Nothing, Nothing},
        New Object() {Registry.ClassesRoot, "CLSID\{" & N & "com}\InprocServer32", "", Missing & "gone.dll"},
        New Object() {Registry.CurrentUser, "Software\Classes\" & N & "ftype", Nothing, Nothing},
        New Object() {Registry.ClassesRoot, N & "ftype\DefaultIcon", "", Missing & "gone.ico"},
        New Object() {Registry.CurrentUser, Cv & "App Paths\" & N & "app.exe", "", Missing & "app.exe"},
        New Object() {Registry.CurrentUser, Cv & "Run", N & "run", Missing & "run.exe"},
        New Object() {Registry.CurrentUser, Cv & "Run", N & "run2", Missing & "run2.exe"},
        New Object() {Registry.CurrentUser, Cv & "Run", N & "run3", Missing & "run3.exe"},
        New Object() {Registry.ClassesRoot, "Applications\" & N & "okapp.exe", Nothing, Nothing},
        New Object() {Registry.CurrentUser, Cv & "Explorer\FileExts\." & N & "okext\OpenWithList", "a", N & "okapp.exe"},
        New Object() {Registry.CurrentUser, Cv & "Explorer\FileExts\." & N & "badext\OpenWithList", "a", N & "goneapp.exe"},
        New Object() {Registry.CurrentUser, Cv & "Uninstall\" & N & "unins", "UninstallString", Missing & "unins000.exe"},
        New Object() {Registry.CurrentUser, Cv & "Explorer\MenuOrder\Start Menu2\Programs\" & N & "menu", Nothing, Nothing},
        New Object() {Registry.CurrentUser, Cv & "Explorer\FileExts\." & N & "hist", Nothing, Nothing},
        New Object() {Registry.CurrentUser, "Software\Microsoft\Windows NT\CurrentVersion\Fonts", N & "font", Missing & "font.ttf"},
        New Object() {Registry.CurrentUser, "AppEvents\Schemes\Apps\" & N & "snd\" & N & "evt\.Current", "", Missing & "ding.wav"},
        New Object() {Registry.CurrentUser, "Software\" & N & "deep", "Path", Missing & "deep.exe"},
        New Object() {Registry.LocalMachine, Cv & "App Paths\" & N & "app.exe", "", Missing & "app.exe"},
        New Object() {Registry.LocalMachine, "Software\Microsoft\Windows NT\CurrentVersion\Fonts", N & "font", Missing & "font.ttf"},
        New Object() {Registry.LocalMachine, Cv & "SharedDLLs", Missing & N & "shared.dll", 1},
        New Object() {Registry.LocalMachine, "Software\Microsoft\Windows\Help", N & "help.hlp", Missing}}

    ''' <summary>
    ''' CreateSubKey opens the key if it already exists, so seeding twice is harmless; an empty
    ''' value name ("") sets the key's default value.
    ''' </summary>
    Private Shared Sub Seed()
        For Each s As Object() In Seeds
            ' HKLM is written when the registry lets this user (root under Mono does).
            Try
                ' The Catch filter swallows failures on HKLM seeds only, so the tests still run
                ' without rights there, while a failure in any other hive still fails the test.
                Using k As RegistryKey = DirectCast(s(0), RegistryKey).CreateSubKey(CStr(s(1)))
                    If s(2) IsNot Nothing Then k.SetValue(CStr(s(2)), s(3))
                End Using
            Catch ex As Exception When s(0) Is Registry.LocalMachine
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Called from each test's Finally, so the next test starts without JCTest_reg6_ leftovers even
    ''' when an assertion failed midway.
    ''' </summary>
    Private Shared Sub Unseed()
        ' The scanned window goes too, so the next test (any class) starts a fresh Form1.
        WindowsApplication1.My.MyProject.Forms.Form1.Dispose()
        ' Each seed is cleaned in its own Try, so a key the repair under test already deleted does
        ' not stop the remaining seeds from being removed.
        For Each s As Object() In Seeds
            Dim sKey As String = CStr(s(1))
            Try
                ' Keys whose path holds the prefix are deleted as a whole tree; the rest are
                ' shared keys (Run, Fonts, SharedDLLs, Help) where only the seeded value is
                ' removed and the key itself is kept.
                If sKey.Contains(N) Then
                    ' Delete from the first JCTest_reg6_ segment down.
                    Dim p As Integer = sKey.IndexOf(N)
                    ' For CLSID\{JCTest_reg6_com}\InprocServer32, p lands on the prefix and e on
                    ' the next backslash, so the tree CLSID\{JCTest_reg6_com} goes; for App
                    ' Paths\JCTest_reg6_app.exe no backslash follows (e = -1), so the whole path
                    ' is used.
                    Dim e As Integer = sKey.IndexOf("\", p)
                    ' DeleteSubKeyTree with False does not throw when the key is already gone.
                    DirectCast(s(0), RegistryKey).DeleteSubKeyTree(If(e < 0, sKey, sKey.Substring(0, e)), False)
                Else
                    ' Opened writable; a missing key returns Nothing and is skipped, and
                    ' DeleteValue with False ignores a value that is already gone.
                    Using k As RegistryKey = DirectCast(s(0), RegistryKey).OpenSubKey(sKey, True)
                        If k IsNot Nothing Then k.DeleteValue(CStr(s(2)), False)
                    End Using
                End If
            Catch
            End Try
        Next
    End Sub

    ''' <summary>Scans with every category on, as Scan does once start-up is done.</summary>
    Private Shared Function Scan() As Form1
        ' This is the shared default instance, so rows come from whichever Form1 is live; Unseed
        ' disposes it, and the next access builds a new one.
        Dim f As Form1 = WindowsApplication1.My.MyProject.Forms.Form1
        ' All twelve category switches are turned on so that every seed's category is read,
        ' whatever the current settings say.
        For c As Integer = 4 To 15
            SettingAPP(c) = "1"
        Next
        saveBackUpinOneF = 0
        ' The assertions read ListView1 as soon as this call returns, so the tests rely on the
        ' scan having filled the list by then.
        f.StartRegScans()
        ' The form is returned so that callers can read both its shown list and its hidden list.
        Return f
    End Function

    ''' <summary>
    ''' Returns the first row that names sPart (case ignored), optionally limited to one category
    ''' tag; iTag 0 means any tag, and Nothing is returned when no row matches.
    ''' </summary>
    Private Shared Function Row(ByVal f As Form1, ByVal sPart As String, Optional ByVal iTag As Integer = 0) As ListViewItem
        For Each it As ListViewItem In f.ListView1.Items
            If Has(it, sPart) AndAlso (iTag = 0 OrElse CInt(it.Tag) = iTag) Then Return it
        Next
        Return Nothing
    End Function

    ''' <summary>Mono keeps key names in lower case, so rows are matched without case.</summary>
    Private Shared Function Has(ByVal it As ListViewItem, ByVal sPart As String) As Boolean
        ' Both the third column and the row text are searched; this is a substring match, so N &
        ' "run" also matches run2 and run3, which is why the exact checks further down use Single
        ' on Text.
        Return it.SubItems(2).Text.IndexOf(sPart, StringComparison.OrdinalIgnoreCase) >= 0 OrElse it.Text.IndexOf(sPart, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>Only the rows whose key names one of these parts stay checked (others' tests run too).</summary>
    Private Shared Sub CheckOnly(ByVal f As Form1, ByVal ParamArray Parts() As String)
        ' Rows that name none of the Parts are unchecked, and no row is newly checked, so a
        ' finding the scan left unchecked stays unchecked.
        For i As Integer = 0 To f.ListView1.Items.Count - 1
            Dim mine As Boolean = Parts.Any(Function(p) Has(f.ListView1.Items(i), p))
            f.ListView1.Items(i).Checked = mine And f.ListView1.Items(i).Checked
            ' The hidden AutoScanErrInitCheck list is mirrored by position, which relies on it
            ' holding as many rows as ListView1, as the first test asserts.
            f.AutoScanErrInitCheck.Items(i).Checked = f.ListView1.Items(i).Checked
        Next
    End Sub

    <Fact>
    Public Sub ScanListsEachSeededFaultInItsCategory()
        UiThread.Run(Sub()
                         Seed()
                         Try
                             Dim f As Form1 = Scan()
                             ' Maps each seeded name to the category tag it should be listed
                             ' under; the single run entry is satisfied by any of the three Run
                             ' values, because Has matches by substring.
                             Dim Expect As New Dictionary(Of String, Integer) From {
                                 {"{" & N & "com}", 10}, {N & "ftype", 11}, {N & "app.exe", 12}, {N & "run", 13},
                                 {N & "unins", 15}, {N & "hist", 16}, {N & "menu", 17}, {N & "font", 18}, {N & "evt", 20}, {N & "deep", 21}}
                             ' Shared DLLs and help files are read in HKLM only, by an administrator
                             ' (iAm; root under Mono).
                             If CBool(GetType(Form1).GetField("iAm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)) Then
                                 Expect.Add(N & "shared.dll", 14)
                                 Expect.Add(N & "help.hlp", 19)
                             End If
                             ' Every missing name/tag pair is collected so that one failure
                             ' reports all of them, together with each prefixed row's text,
                             ' columns and tag.
                             Dim Lost As New List(Of String)
                             For Each kv In Expect
                                 Dim k As String = kv.Key, t As Integer = kv.Value
                                 If Not f.ListView1.Items.Cast(Of ListViewItem).Any(Function(it) Has(it, k) AndAlso CInt(it.Tag) = t) Then Lost.Add(k & "/" & t)
                             Next
                             Assert.True(Lost.Count = 0, "not listed in its category: " & String.Join(", ", Lost) & " rows: " & String.Join(" | ", f.ListView1.Items.Cast(Of ListViewItem).Where(Function(it) Has(it, N)).Select(Function(it) it.Text & ";" & it.SubItems(1).Text & ";" & it.SubItems(2).Text & ";" & CStr(it.Tag))))
                             ' Every faulty value of one key, each with its data.
                             For Each sName As String In {"run", "run2", "run3"}
                                 ' Single fails if a value is listed twice or not at all, so each
                                 ' of the three values in the one Run key must give exactly one
                                 ' row, carrying its own data in the second column.
                                 Dim it As ListViewItem = f.ListView1.Items.Cast(Of ListViewItem).Single(Function(x) x.Text = N & sName)
                                 Assert.Equal(Missing & sName & ".exe", it.SubItems(1).Text)
                             Next
                             ' An OpenWithList naming a registered application is kept; one naming a missing one is listed.
                             Assert.Null(Row(f, N & "okext"))
                             Assert.Equal(161, CInt(Row(f, N & "badext").Tag))
                             ' The hidden list must hold one entry per shown row; CheckOnly and
                             ' the tests index both lists by the same position.
                             Assert.Equal(f.ListView1.Items.Count, f.AutoScanErrInitCheck.Items.Count)
                             ' The toolbar label is expected to show the number of rows found.
                             Assert.Contains(CStr(f.ListView1.Items.Count), f.ToolStripLabel1.Text)
                         Finally
                             Unseed()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub SelectAllAfterASortTicksTheHiddenRowOfEachShownRow()
        UiThread.Run(Sub()
                         Seed()
                         Try
                             ' Shown, so Form1_Load makes the sortable column headers.
                             WindowsApplication1.My.MyProject.Forms.Form1.Show()
                             ' Scan runs after Show, so the list it fills has the sortable headers
                             ' that Form1_Load created.
                             Dim f As Form1 = Scan()
                             f.TabControl1.SelectedIndex = 0
                             Dim Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                             GetType(Button).GetMethod("OnClick", Flags).Invoke(f.Button15, {EventArgs.Empty})
                             ' A click on the Value Name header sorts the shown list only.
                             GetType(ListView).GetMethod("OnColumnClick", Flags).Invoke(f.ListView1, {New ColumnClickEventArgs(0)})
                             ' Together with the click below, this must leave at least one row
                             ' unchecked and every hidden row agreeing with its shown row.
                             f.ToolStripButton6.PerformClick()
                             f.ToolStripButton5.PerformClick()
                             Assert.Contains(f.ListView1.Items.Cast(Of ListViewItem), Function(it) Not it.Checked)
                             For Each it As ListViewItem In f.ListView1.Items
                                 ' The hidden row is looked up by Name rather than by index,
                                 ' because the sort reordered only the shown list.
                                 Assert.Equal(it.Checked, f.AutoScanErrInitCheck.Items(it.Name).Checked)
                             Next
                         Finally
                             Unseed()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub RepairWritesABackupNamingTheKeyAndDeletesIt()
        UiThread.Run(Sub()
                         Seed()
                         Try
                             Dim f As Form1 = Scan()
                             ' The full path with the hive's long name, as the backup is expected
                             ' to record it; the comparison is done in lower case because Mono
                             ' keeps key names in lower case.
                             Dim sKey As String = "HKEY_CURRENT_USER\" & Cv & "Uninstall\" & N & "unins"
                             ' The scan checks the Uninstall finding by itself; the test relies on
                             ' that before it narrows the selection.
                             Assert.True(Row(f, N & "unins", 15).Checked)
                             ' Faults seeded by other classes may be listed as well; only this one
                             ' stays checked, so the delete touches nothing else.
                             CheckOnly(f, N & "unins")
                             ' The delete button of the first tab: backup, then delete.
                             f.TabControl1.SelectedIndex = 0
                             f.ToolStripButton1.PerformClick()
                             ' vBackUPpath is read after the click, so the delete is expected to
                             ' set it to the backup file it wrote.
                             Assert.Contains(sKey.ToLower, File.ReadAllText(vBackUPpath).ToLower)
                             Assert.Null(Registry.CurrentUser.OpenSubKey(Cv & "Uninstall\" & N & "unins"))
                             ' The deleted finding must also have left the list.
                             Assert.Null(Row(f, N & "unins", 15))
                             File.Delete(vBackUPpath)
                         Finally
                             Unseed()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub RepairOfAComServerKeepsAClassThatStillHasAShellExtension()
        UiThread.Run(Sub()
                         Seed()
                         Dim sClass As String = "CLSID\{" & N & "com}"
                         ' The shellex value is added after Seed, inside the same seeded class
                         ' key, so that the Finally's tree delete removes it along with everything
                         ' else.
                         Using k As RegistryKey = Registry.ClassesRoot.CreateSubKey(sClass & "\shellex")
                             k.SetValue("x", "y")
                         End Using
                         Try
                             Dim f As Form1 = Scan()
                             CheckOnly(f, "{" & N & "com}")
                             f.TabControl1.SelectedIndex = 0
                             f.ToolStripButton1.PerformClick()
                             ' Only the server subkey is expected to go; the class key survives
                             ' because shellex is still under it.
                             Assert.Null(Registry.ClassesRoot.OpenSubKey(sClass & "\InprocServer32"))
                             Assert.NotNull(Registry.ClassesRoot.OpenSubKey(sClass & "\shellex"))
                             ' The backup is deleted only if this repair wrote one.
                             If File.Exists(vBackUPpath) Then File.Delete(vBackUPpath)
                         Finally
                             Registry.ClassesRoot.DeleteSubKeyTree(sClass, False)
                             Unseed()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub FileTypeFindingIsListedButNotDeletedWhileUnregistered()
        UiThread.Run(Sub()
                         Seed()
                         Try
                             Dim f As Form1 = Scan()
                             ' Found under its category tag, but the scan leaves it unchecked.
                             Dim it As ListViewItem = Row(f, N & "ftype", 11)
                             Assert.NotNull(it)
                             Assert.False(it.Checked)
                             ' Even checked by hand, an unregistered copy leaves it in place.
                             CheckOnly(f, N & "ftype")
                             it.Checked = True
                             f.AutoScanErrInitCheck.Items(it.Index).Checked = True
                             f.TabControl1.SelectedIndex = 0
                             f.ToolStripButton1.PerformClick()
                             Assert.NotNull(Registry.ClassesRoot.OpenSubKey(N & "ftype\DefaultIcon"))
                             If File.Exists(vBackUPpath) Then File.Delete(vBackUPpath)
                         Finally
                             Unseed()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub KeyAddedToTheIgnoreListIsNotListedAgain()
        UiThread.Run(Sub()
                         Seed()
                         ' RegIgnore.jc lives in the program's own Data folder, so its content is
                         ' saved here and restored afterwards, or the file is deleted if it did
                         ' not exist before.
                         Dim sFile As String = AppPath(False) & "Data\RegIgnore.jc"
                         Dim Saved As String = If(File.Exists(sFile), File.ReadAllText(sFile), Nothing)
                         Try
                             Dim f As Form1 = Scan()
                             Dim it As ListViewItem = Row(f, N & "menu", 17)
                             Assert.NotNull(it)
                             ' The context menu's "ignore this key" on the selected row.
                             ' Selection needs the list's window, as on screen.
                             Dim h As IntPtr = f.ListView1.Handle
                             ' Any earlier selection is cleared so that the menu item acts on this
                             ' row alone.
                             f.ListView1.SelectedItems.Clear()
                             it.Selected = True
                             f.ToolStripMenuItem2.PerformClick()
                             ' The ignore entry must have been written to the file straight away.
                             Assert.Contains(N & "menu", File.ReadAllText(sFile), StringComparison.OrdinalIgnoreCase)
                             ' A fresh scan must skip the ignored key while another seed (Run) is
                             ' still listed, which shows that ignoring applies to one key and not
                             ' to the whole scan.
                             f = Scan()
                             Assert.Null(Row(f, N & "menu", 17))
                             Assert.NotNull(Row(f, N & "run", 13))
                         Finally
                             If Saved Is Nothing Then File.Delete(sFile) Else File.WriteAllText(sFile, Saved)
                             Unseed()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub IgnoreListWindowAddsListsAndDeletesPaths()
        UiThread.Run(Sub()
                         ' FSIgnore.jc is moved aside (its content is kept in Saved, then the file
                         ' is deleted), so the window opens with an empty list and item 0 is the
                         ' path added here.
                         Dim sFile As String = AppPath(False) & "Data\FSIgnore.jc"
                         Dim Saved As String = If(File.Exists(sFile), File.ReadAllText(sFile), Nothing)
                         If Saved IsNot Nothing Then File.Delete(sFile)
                         Dim sPath As String = "C:\" & N & "keep\file.tmp"
                         Dim F7 As Form7 = Nothing
                         Dim OldChecks() As String = CType(ScanFileTypeCheck.Clone, String())
                         Dim OldLoad As Integer = AppLoadComplete
                         Try
                             ' Form14's files-and-folders button: type 1, then the window.
                             CurentIgnoreType = 1
                             F7 = WindowsApplication1.My.MyProject.Forms.Form7
                             F7.Show()
                             F7.TextBox1.Text = sPath
                             ' Adds the text box's path to the list and to the file.
                             F7.ToolStripButton4.PerformClick()
                             Assert.Equal(sPath, F7.ListView1.Items(0).Text)
                             ' Disposing it makes My.Forms build a new Form7 on the next access,
                             ' so the second Show has to load its list from the file.
                             F7.Dispose()
                             ' Opened again, the list comes from the file.
                             F7 = WindowsApplication1.My.MyProject.Forms.Form7
                             F7.Show()
                             Assert.Equal(1, F7.ListView1.Items.Count)
                             Assert.Equal(sPath, F7.ListView1.Items(0).Text)
                             ' Ticking a path to delete it leaves the disk cleaner's file types (*.tmp off) alone.
                             ScanFileTypeCheck(0) = "0"
                             ' AppLoadComplete is set as it is once start-up has finished; it and
                             ' the file-type checks are put back in the Finally.
                             AppLoadComplete = LoadAppsTask.LoadSmRules
                             F7.ListView1.Items(0).Checked = True
                             Assert.Equal("0", ScanFileTypeCheck(0))
                             ' Removes the ticked path; once the list is empty, the file itself is
                             ' expected to be deleted.
                             F7.ToolStripButton1.PerformClick()
                             Assert.Equal(0, F7.ListView1.Items.Count)
                             Assert.False(File.Exists(sFile))
                         Finally
                             If F7 IsNot Nothing Then F7.Dispose()
                             ScanFileTypeCheck = OldChecks
                             AppLoadComplete = OldLoad
                             If Saved IsNot Nothing Then File.WriteAllText(sFile, Saved)
                         End Try
                     End Sub)
    End Sub
End Class
