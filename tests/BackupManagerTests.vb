''' <summary>The backup manager (Form16) and the program's image resources.</summary>
Public Class BackupManagerTests

    ''' <summary>
    ''' The Tag of each row in ListView2 holds the backup file's full path, which is what the tests
    ''' compare against.
    ''' </summary>
    Private Shared Function Rows(ByVal f As Form16) As List(Of String)
        Return f.ListView2.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToList
    End Function

    ''' <summary>A repair (CreateBackupAutomatic then DeleteErrors) of a test key, restored from Form16.</summary>
    <Fact>
    Public Sub RepairBackupRestoresTheDeletedKeyExactly()
        ' GUID suffixes make the key and backup file unique per run, so leftovers from other runs
        ' cannot collide; the Finally block removes both.
        Dim sKey As String = "Software\JCTest_res_" & Guid.NewGuid.ToString("N")
        Dim sFull As String = "HKEY_CURRENT_USER\" & sKey & "\Bad"
        Dim sFile As String = AppPath(False) & "Backup\Registry Cleaner [ID JCTest_res_" & Guid.NewGuid.ToString("N") & "].Backup"
        Try
            ' The values cover every registry kind plus nested subkeys, one empty and one with a
            ' value. The restore must therefore reproduce types, the default value and structure,
            ' not only strings; for example, 1L << 40 = 1099511627776 only fits a QWord.
            Using k = Registry.CurrentUser.CreateSubKey(sKey & "\Bad")
                k.SetValue("", "default")
                k.SetValue("Str", "a=b;c")
                k.SetValue("Num", 7, RegistryValueKind.DWord)
                k.SetValue("Big", 1L << 40, RegistryValueKind.QWord)
                k.SetValue("Bin", New Byte() {0, 1, 255}, RegistryValueKind.Binary)
                k.SetValue("Exp", "%TEMP%\x", RegistryValueKind.ExpandString)
                k.SetValue("Multi", New String() {"one", "two"}, RegistryValueKind.MultiString)
                k.CreateSubKey("Sub\Empty").Close()
                k.CreateSubKey("Sub").SetValue("In", "side")
            End Using
            ' Form code has to run on the UI thread, so every form interaction goes through
            ' UiThread.Run.
            UiThread.Run(Sub()
                             Dim F1 As Form1 = WindowsApplication1.My.MyProject.Forms.Form1
                             ' The list can be Nothing before Form1 has built it; creating one
                             ' lets the test seed a single error item.
                             If F1.AutoScanErrInitCheck Is Nothing Then F1.AutoScanErrInitCheck = New ListView
                             Dim it As ListViewItem = F1.AutoScanErrInitCheck.Items.Add("Bad")
                             it.SubItems.Add("")
                             it.SubItems.Add(sFull)
                             it.Tag = 12
                             it.Checked = True
                             ' The backup path is set before CreateBackupAutomatic, so the backup
                             ' lands in sFile, which the test later finds in Form16 and deletes.
                             vBackUPpath = sFile
                             F1.CreateBackupAutomatic()
                             F1.DeleteErrors()
                         End Sub)
            ' This confirms the repair really removed the key, so the checks after restoring prove
            ' the restore and not a failed delete.
            Assert.Null(Registry.CurrentUser.OpenSubKey(sKey & "\Bad"))
            UiThread.Run(Sub()
                             Using f As New Form16
                                 f.Show()
                                 ' First throws when the backup is not listed, which fails the
                                 ' test at this point.
                                 Dim it = f.ListView2.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = sFile)
                                 it.Selected = True
                                 f.Button1.PerformClick()
                             End Using
                         End Sub)
            Using k = Registry.CurrentUser.OpenSubKey(sKey & "\Bad")
                Assert.Equal("default", k.GetValue(""))
                Assert.Equal("a=b;c", k.GetValue("Str"))
                Assert.Equal(7, k.GetValue("Num"))
                Assert.Equal(RegistryValueKind.DWord, k.GetValueKind("Num"))
                Assert.Equal(1L << 40, k.GetValue("Big"))
                Assert.Equal(RegistryValueKind.QWord, k.GetValueKind("Big"))
                Assert.Equal(New Byte() {0, 1, 255}, k.GetValue("Bin"))
                ' DoNotExpandEnvironmentNames makes the comparison use the stored "%TEMP%" text
                ' instead of the expanded path.
                Assert.Equal("%TEMP%\x", k.GetValue("Exp", Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames))
                Assert.Equal(RegistryValueKind.ExpandString, k.GetValueKind("Exp"))
                Assert.Equal(New String() {"one", "two"}, k.GetValue("Multi"))
                Assert.Equal("side", k.OpenSubKey("Sub").GetValue("In"))
                Assert.NotNull(k.OpenSubKey("Sub\Empty"))
            End Using
        Finally
            ' With False, DeleteSubKeyTree does not throw when the key is already gone, so cleanup
            ' works whether or not the restore ran.
            Registry.CurrentUser.DeleteSubKeyTree(sKey, False)
            If File.Exists(sFile) Then File.Delete(sFile)
        End Try
    End Sub

    <Fact>
    Public Sub CategoryFilterAndDelete()
        Dim sId As String = "JCTest_res_" & Guid.NewGuid.ToString("N")
        Dim sReg As String = AppPath(False) & "Backup\Registry Cleaner [ID " & sId & "].Backup"
        Dim sHist As String = AppPath(False) & "Backup\History List " & sId & ".Backup"
        Try
            ' A one-entry INI file is enough for Form16 to list each backup; the file names decide
            ' the category.
            writeINI(sReg, "Data", "Errors", "3", False)
            writeINI(sHist, "Data", "Count", "2", False)
            UiThread.Run(Sub()
                             ' An empty string means the language table is not loaded yet; the
                             ' combo texts asserted next come from that table.
                             If LanguageBD(183) = "" Then WindowsApplication1.My.MyProject.Forms.Form1.SetLanguage()
                             Using f As New Form16
                                 f.Show()
                                 Assert.Equal("History Cleaning", f.ComboBox1.Items(2))
                                 Assert.Contains(sReg, Rows(f))
                                 Assert.Contains(sHist, Rows(f))
                                 ' Index 2 is the history category, so the list keeps the history
                                 ' backup and drops the registry one.
                                 f.ComboBox1.SelectedIndex = 2
                                 Assert.Contains(sHist, Rows(f))
                                 Assert.DoesNotContain(sReg, Rows(f))
                                 f.ListView2.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = sHist).Selected = True
                                 ' Button2 deletes the selected backup; the checks that follow
                                 ' cover both the list and the file on disk, and the registry
                                 ' backup must survive.
                                 f.Button2.PerformClick()
                                 Assert.DoesNotContain(sHist, Rows(f))
                             End Using
                         End Sub)
            Assert.False(File.Exists(sHist))
            Assert.True(File.Exists(sReg))
        Finally
            If File.Exists(sReg) Then File.Delete(sReg)
            If File.Exists(sHist) Then File.Delete(sHist)
        End Try
    End Sub

    <Fact>
    Public Sub ResourceImagesLoadAsBitmaps()
        Dim Header As Bitmap = WindowsApplication1.My.Resources.Resources.MatteBlue
        ' The header image must load at its full 800 x 40 size.
        Assert.Equal(New Size(800, 40), Header.Size)
        Assert.IsType(Of Bitmap)(WindowsApplication1.My.Resources.Resources.ResourceManager.GetObject("dc20_5"))
        Dim rm As New System.ComponentModel.ComponentResourceManager(GetType(WindowsApplication1.Form9))
        ' The form's own resource manager is used, so the check covers images embedded per form as
        ' well as the project-wide resources.
        Assert.IsType(Of Bitmap)(rm.GetObject("PictureBox1.BackgroundImage"))
    End Sub

End Class
