''' <summary>The shared modules: registry helpers as the repair and backup use them, CorectStr, GetSettings.</summary>
Public Class ModulesTests

    Private Function NewKey() As String
        ' A new GUID name for each test, so the keys never collide.
        Return "Software\JCTest_mod_" & Guid.NewGuid.ToString("N")
    End Function

    <Fact>
    Public Sub MissingValueGivesTheMarkerAndMissingKeySetsTheError()
        Dim sKey As String = NewKey()
        ' Stored as ExpandString; the next assert shows GetRegValue gives back "%TEMP%"
        ' unexpanded.
        Registry.CurrentUser.CreateSubKey(sKey).SetValue("Here", "%TEMP%\x.exe", RegistryValueKind.ExpandString)
        Try
            ' iErr starts at -1, so the 0 afterwards shows GetRegValue set it.
            Dim iErr As Integer = -1
            Assert.Equal("%TEMP%\x.exe", GetRegValue(RegistryHive.CurrentUser, sKey, "Here", iErr))
            Assert.Equal(0, iErr)
            ' A missing value gives the marker text and leaves iErr at 0; only the missing key on
            ' the next call makes it non-zero.
            Assert.Equal("vErrorV64/32_NoName", GetRegValue(RegistryHive.CurrentUser, sKey, "Absent", iErr))
            Assert.Equal(0, iErr)
            GetRegValue(RegistryHive.CurrentUser, sKey & "\Gone", "Here", iErr)
            Assert.NotEqual(0, iErr)
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(sKey, False)
        End Try
    End Sub

    ''' <summary>A checked value row and a checked key row: CreateBackupAutomatic writes them, DeleteErrors removes them.</summary>
    <Fact>
    Public Sub RepairBacksUpThenDeletesAValueAndAKeyTree()
        Dim sKey As String = NewKey()
        ' Bad is the row to repair, Good must survive, and Tree\Leaf with a DWORD 5 checks that
        ' the backup holds a whole tree.
        Dim k As RegistryKey = Registry.CurrentUser.CreateSubKey(sKey)
        k.SetValue("Bad", "C:\missing.exe")
        k.SetValue("Good", "keep")
        k.CreateSubKey("Tree\Leaf").SetValue("n", 5, RegistryValueKind.DWord)
        k.Close()
        Dim sBackup As String = Path.Combine(Path.GetTempPath, "JCTest_mod_" & Guid.NewGuid.ToString("N") & ".Backup")
        Try
            UiThread.Run(Sub()
                             Dim f As Form1 = WindowsApplication1.My.MyProject.Forms.Form1
                             ' Five columns are made; each row has its name, its data and its key
                             ' path, with Tag 9 on the value row and Tag 12 on the key row.
                             f.AutoScanErrInitCheck = New ListView
                             For c As Integer = 0 To 4
                                 f.AutoScanErrInitCheck.Columns.Add("")
                             Next
                             Dim r As ListViewItem = f.AutoScanErrInitCheck.Items.Add("Bad")
                             r.SubItems.Add("C:\missing.exe") : r.SubItems.Add("HKEY_CURRENT_USER\" & sKey)
                             r.Tag = 9 : r.Checked = True
                             r = f.AutoScanErrInitCheck.Items.Add("Tree")
                             r.SubItems.Add("") : r.SubItems.Add("HKEY_CURRENT_USER\" & sKey & "\Tree")
                             r.Tag = 12 : r.Checked = True
                             vBackUPpath = sBackup
                             ' The backup must run before DeleteErrors, because it reads the
                             ' values and keys that the delete removes.
                             f.CreateBackupAutomatic()
                             f.DeleteErrors()
                         End Sub)
            k = Registry.CurrentUser.OpenSubKey(sKey)
            Assert.Equal(New String() {"Good"}, k.GetValueNames)
            Assert.Empty(k.GetSubKeyNames)
            k.Close()
            ' Item 1 is the value row; the key row follows from Item 2 on, and Leaf's DWORD ends
            ' up as Item 4.
            Assert.Equal("HKEY_CURRENT_USER\" & sKey, Iniwork.sGetINI(sBackup, "Item 1", "Key", ""))
            Assert.Equal("Bad", Iniwork.sGetINI(sBackup, "Item 1", "Name", ""))
            Assert.Equal("C:\missing.exe", Iniwork.sGetINI(sBackup, "Item 1", "Data", ""))
            ' The key row keeps the whole tree: the key, its subkey and the subkey's DWORD value.
            Assert.Equal("0", Iniwork.sGetINI(sBackup, "Item 2", "Value", ""))
            ' Case is ignored because the key path casing written to the file may differ.
            Assert.Equal("HKEY_CURRENT_USER\" & sKey & "\Tree\Leaf", Iniwork.sGetINI(sBackup, "Item 4", "Key", ""), ignoreCase:=True)
            Assert.Equal("REG_DWORD", Iniwork.sGetINI(sBackup, "Item 4", "Type", ""))
            Assert.Equal("5", Iniwork.sGetINI(sBackup, "Item 4", "Data", ""))
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(sKey, False)
            File.Delete(sBackup)
        End Try
    End Sub

    <Fact>
    Public Sub DeletingAKeyNeverTakesARootAndAMissingValueReportsFalse()
        Dim sKey As String = NewKey()
        Registry.CurrentUser.CreateSubKey(sKey).Close()
        Try
            ' A bare root is refused, a missing value gives False, and the short "HKCU\" prefix is
            ' accepted for a real key.
            Assert.False(DelRegKeys("HKEY_CURRENT_USER\", True))
            Assert.False(DelRegValue("HKEY_CURRENT_USER\" & sKey, "Absent"))
            Assert.True(DelRegKeys("HKCU\" & sKey, True))
            Assert.Null(Registry.CurrentUser.OpenSubKey(sKey))
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(sKey, False)
        End Try
    End Sub

    <Theory>
    <InlineData("""C:\Program Files\App\app.exe"" /S --x", "C:\Program Files\App\app.exe")>
    <InlineData("C:\Program Files\App\app.exe -minimized", "C:\Program Files\App\app.exe")>
    <InlineData("@C:\Windows\system32\shell32.dll,-21", "C:\Windows\system32\shell32.dll")>
    <InlineData("""C:\Apps\icon.ico"",0", "C:\Apps\icon.ico")>
    <InlineData("C:\Apps\NoExtension /quiet", "C:\Apps\NoExtension")>
    <InlineData("C:\Windows\rundll32.exe ""C:\Apps\x.dll"",Entry", "vErrorV32_64TwoPathFound")>
    Public Sub CorectStrTakesThePathOutOfCommandsAndIcons(ByVal sIn As String, ByVal sOut As String)
        Assert.Equal(sOut, CorectStr(sIn))
    End Sub

    <Fact>
    Public Sub CorectStrExpandsEnvironmentNamesAndGivesTheSecondPath()
        ' The variable is set only for this process; the quoted path has its name expanded and its
        ' "-a" argument dropped.
        Environment.SetEnvironmentVariable("JCTEST_MOD_DIR", "D:\Tools")
        Assert.Equal("D:\Tools\t.exe", CorectStr("""%JCTEST_MOD_DIR%\t.exe"" -a"))
        Dim s As String = "C:\Windows\rundll32.exe ""C:\Apps\x.dll"",Entry"
        ' GetSecondFilePath takes the path after rundll32, which the plain call gives only as the
        ' two-path marker; CorectStr then turns it into "C:\Apps\x.dll".
        Assert.Equal("C:\Apps\x.dll", CorectStr(GetSecondFilePath(s)))
    End Sub
End Class
