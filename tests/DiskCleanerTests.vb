''' <summary>Disk cleaner: the scan that fills Form1.ListView9 and the clean (ClearDiskJ) that empties it.</summary>
Public Class DiskCleanerTests

    ''' <summary>
    ''' Each call makes a new, empty, uniquely named folder under the temp directory, so runs never
    ''' share files; each test deletes its folders again in its Finally block.
    ''' </summary>
    Private Function NewFolder() As String
        Dim T As String = Path.Combine(Path.GetTempPath(), "JCTest_disk_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(T)
        Return T
    End Function

    <Fact>
    Public Sub ScanListsOnlyCheckedTypesOutsideTheIgnoreList()
        Dim T As String = NewFolder()
        ' All shared state the scan reads is saved first, so the Finally block can put it back.
        ' The disk list is only replaced and never written into, so a reference is enough, but the
        ' file-type checks are changed in place and must be cloned.
        Dim OldList() As String = GlobalVar.ScanDiskList
        Dim OldChecks() As String = CType(GlobalVar.ScanFileTypeCheck.Clone, String())
        Dim IgnFile As String = Module1.AppPath(False) & "Data\FSIgnore.jc"
        ' Nothing stands for an ignore file that did not exist, and the cleanup then deletes the
        ' file instead of rewriting it.
        Dim OldIgn As String = If(File.Exists(IgnFile), File.ReadAllText(IgnFile), Nothing)
        Dim OldTemp As String = Environment.GetEnvironmentVariable("TEMP")
        Try
            ' New Byte(122) has an upper bound of 122, so it is 123 bytes: the size the row's Tag
            ' and the status label must show.
            File.WriteAllBytes(T & "/a.tmp", New Byte(122) {})
            ' A name with no extension, which only the Applications pass further down is expected
            ' to list.
            File.WriteAllBytes(T & "/noext", New Byte(2) {})
            File.WriteAllBytes(T & "/b.bak", New Byte(9) {})
            Directory.CreateDirectory(T & "/keep")
            File.WriteAllBytes(T & "/keep/c.tmp", New Byte(4) {})
            ' With only *.tmp checked, b.bak is left out by its type, and keep\c.tmp is left out
            ' by the ignore line, so a.tmp is the single expected row.
            GlobalVar.ScanFileTypeCheck(0) = "1"   ' *.tmp
            GlobalVar.ScanFileTypeCheck(7) = "0"   ' *.bak
            ' A folder on the files/folders ignore list, one "text‡¦‡code" line as Form7 saves it.
            File.AppendAllText(IgnFile, T & "\keep" & "‡¦‡all" & vbCrLf)
            ' Only the last entry, the test folder, has "1" in its middle field; the Applications
            ' and hard-drive entries have "0".
            GlobalVar.ScanDiskList = New String() {"soft|0|Applications", "hdrive|1|Hard drives", T & "|1|" & T}
            UiThread.Run(Sub()
                             ' Reading My.Forms.Form1 creates the default instance when there is
                             ' none; the Finally block sets it to Nothing, which disposes it, so
                             ' later tests start on a new form.
                             Dim f = WindowsApplication1.My.MyProject.Forms.Form1
                             f.StartDiskCScans()
                             Assert.Equal(1, f.ListView9.Items.Count)
                             Dim it As ListViewItem = f.ListView9.Items(0)
                             Assert.Equal(T & "\a.tmp", it.SubItems(1).Text)
                             ' The row Tag holds the size in bytes as text: "123" for the 123-byte
                             ' file.
                             Assert.Equal("123", it.Tag.ToString)
                             Assert.True(it.Checked)
                             ' The status label ends with the row count and the formatted total,
                             ' here " 1 | " followed by GetSize(123).
                             Assert.EndsWith(" 1 | " & Module1.GetSize(123), f.ToolStripLabel2.Text)
                             ' Applications only: AppDB's "%TEMP%\*.*" takes every file, one without a dot too.
                             GlobalVar.ScanDiskList = New String() {"soft|1|Applications", "hdrive|0|Hard drives"}
                             ' TEMP is pointed at the test folder, so the Applications pattern
                             ' "%TEMP%\*.*" scans it.
                             Environment.SetEnvironmentVariable("TEMP", T)
                             f.StartDiskCScans()
                             ' The paths are sorted before comparing, so the scan order does not
                             ' matter; b.bak now appears even though its type is unchecked.
                             Assert.Equal({T & "\a.tmp", T & "\b.bak", T & "\noext"}, f.ListView9.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).OrderBy(Function(x) x))
                         End Sub)
        Finally
            ' TEMP, the disk list, the form, the checks and the ignore file are restored before
            ' the folder is removed.
            Environment.SetEnvironmentVariable("TEMP", OldTemp)
            GlobalVar.ScanDiskList = OldList
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1 = Nothing)
            GlobalVar.ScanFileTypeCheck = OldChecks
            If OldIgn Is Nothing Then File.Delete(IgnFile) Else File.WriteAllText(IgnFile, OldIgn)
            Directory.Delete(T, True)
        End Try
    End Sub

    <Fact>
    Public Sub CleanDeletesCheckedRowsAndEmptiedFoldersUpToASystemPath()
        ' Only T goes into the disk list; U is a plain folder with no entry there.
        Dim T As String = NewFolder()
        Dim U As String = NewFolder()
        Dim OldList() As String = GlobalVar.ScanDiskList
        Try
            Directory.CreateDirectory(T & "/sub")
            ' A 10-byte file, because the upper bound is 9.
            File.WriteAllBytes(T & "/sub/x.tmp", New Byte(9) {})
            File.WriteAllBytes(U & "/u.tmp", New Byte(4) {})
            ' T is a drive entry of the disk list, so it is a system path ClearDiskJ keeps.
            GlobalVar.ScanDiskList = New String() {"soft|0|Applications", "hdrive|1|Hard drives", T & "|1|" & T}
            UiThread.Run(Sub()
                             Dim f = WindowsApplication1.My.MyProject.Forms.Form1
                             ' The rows are built by hand in the scan's shape: type as the text,
                             ' path in SubItems(1) with a flag in its Tag, and size in the row
                             ' Tag.
                             f.ListView9.Items.Clear()
                             For Each r In {New String() {T & "\sub\x.tmp", "10", "True"}, New String() {U & "\u.tmp", "5", "True"}}
                                 Dim it As ListViewItem = f.ListView9.Items.Add("*.tmp")
                                 it.SubItems.Add(r(0)).Tag = r(2)
                                 it.Tag = r(1)
                             Next
                             ' Both rows carry "True" in the path's Tag, but only the first is
                             ' checked; the asserts show that the unchecked row and its file
                             ' survive.
                             f.ListView9.Items(0).Checked = True
                             ' ClearDiskJ deletes x.tmp, then removes sub once it is empty, and
                             ' stops at T because T is a disk-list entry.
                             f.ClearDiskJ()
                             Assert.Equal(1, f.ListView9.Items.Count)
                             Assert.Equal(U & "\u.tmp", f.ListView9.Items(0).SubItems(1).Text)
                         End Sub)
            ' The file checks run after UiThread.Run has returned, once the clean has finished.
            Assert.False(File.Exists(T & "/sub/x.tmp"))
            Assert.False(Directory.Exists(T & "/sub"))
            Assert.True(Directory.Exists(T))
            Assert.True(File.Exists(U & "/u.tmp"))
        Finally
            GlobalVar.ScanDiskList = OldList
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1 = Nothing)
            Directory.Delete(T, True)
            Directory.Delete(U, True)
        End Try
    End Sub
End Class
