''' <summary>Registry search (Form15), registry backup (Form12), update check (Form13), registration (Form10, Form17).</summary>
Public Class ToolsTests

    Private Const TestKey As String = "Software\JCTest_tools"

    Private Function MakeKey(ByVal sName As String) As RegistryKey
        ' Deleting the subtree first, without throwing if it is missing, gives each test an empty
        ' key. The caller must close the key that is returned.
        Registry.CurrentUser.DeleteSubKeyTree(TestKey & "\" & sName, False)
        Return Registry.CurrentUser.CreateSubKey(TestKey & "\" & sName)
    End Function

    Private Sub DropKey(ByVal sName As String)
        Registry.CurrentUser.DeleteSubKeyTree(TestKey & "\" & sName, False)
    End Sub

    ''' <summary>Runs a search in Form15 over HKEY_CURRENT_USER and returns its rows as "key|name|data".</summary>
    Private Function Search(ByVal f As Form15, ByVal sFind As String, ByVal bWhole As Boolean) As List(Of String)
        f.ComboBox1.Text = sFind
        ' The sub-item layout gives key-name hits empty name and data fields, so they read as
        ' "key||".
        f.ComboBox5.SelectedIndex = 2
        f.CheckBox4.Checked = bWhole
        f.StartSearch()
        ' Mono's registry keeps key names in lower case.
        Return f.ListView6.Items.Cast(Of ListViewItem).Select(Function(i) LCase(i.Text) & "|" & i.SubItems(1).Text & "|" & i.SubItems(2).Text).ToList
    End Function

    <Fact>
    Public Sub SearchListsKeyNameValueNameAndDataOnce()
        Dim k = MakeKey("S1")
        k.CreateSubKey("a_qzplant7_key").Close()
        k.SetValue("qzplant7name", "x")
        k.SetValue("other", "has qzplant7 inside")
        k.Close()
        Try
            UiThread.Run(Sub()
                             Using f As New Form15
                                 Dim Rows = Search(f, "qzplant7", False)
                                 Dim Root = LCase("HKEY_CURRENT_USER\" & TestKey & "\S1")
                                 ' There are exactly three rows, one per match: the subkey name,
                                 ' the value name (listed once with its data "x") and the value
                                 ' data.
                                 Assert.Equal(3, Rows.Count)
                                 Assert.Contains(Root & "\a_qzplant7_key||", Rows)
                                 Assert.Contains(Root & "|qzplant7name|x", Rows)
                                 Assert.Contains(Root & "|other|has qzplant7 inside", Rows)
                             End Using
                         End Sub)
        Finally
            DropKey("S1")
        End Try
    End Sub

    <Fact>
    Public Sub WholeWordSearchSkipsPartsOfWords()
        Dim k = MakeKey("S2")
        k.SetValue("v1", "word qzwhole9 here")
        k.SetValue("v2", "qzwhole9more")
        k.Close()
        Try
            UiThread.Run(Sub()
                             Using f As New Form15
                                 ' A plain search matches both values. A whole-word search drops
                                 ' "qzwhole9more", where the string is only part of a word.
                                 Assert.Equal(2, Search(f, "qzwhole9", False).Count)
                                 Dim Rows = Search(f, "qzwhole9", True)
                                 Assert.Equal({LCase("HKEY_CURRENT_USER\" & TestKey & "\S2") & "|v1|word qzwhole9 here"}, Rows.ToArray)
                             End Using
                         End Sub)
        Finally
            DropKey("S2")
        End Try
    End Sub

    <Fact>
    Public Sub DeletingACheckedHitLeavesABackup()
        Dim k = MakeKey("S3")
        k.SetValue("qzdel5", "gone soon")
        k.SetValue("keep", "stays")
        k.Close()
        Try
            UiThread.Run(Sub()
                             Using f As New Form15
                                 Assert.Equal(1, Search(f, "qzdel5", False).Count)
                                 f.ListView6.Items(0).Checked = True
                                 ' DeleteChecked returns the path of the backup it wrote before
                                 ' deleting. The registry is checked after the UI job ends, and
                                 ' only the checked value may be gone.
                                 Dim sFile = f.DeleteChecked()
                                 Try
                                     Assert.Equal(0, f.ListView6.Items.Count)
                                     Assert.True(File.Exists(sFile))
                                     Assert.StartsWith("Search In Registry", Path.GetFileName(sFile))
                                     Assert.Contains("qzdel5", File.ReadAllText(sFile))
                                 Finally
                                     File.Delete(sFile)
                                 End Try
                             End Using
                         End Sub)
            Using k2 = Registry.CurrentUser.OpenSubKey(TestKey & "\S3")
                Assert.Null(k2.GetValue("qzdel5"))
                Assert.Equal("stays", k2.GetValue("keep"))
            End Using
        Finally
            DropKey("S3")
        End Try
    End Sub

    <Fact>
    Public Sub RegBackupRestoreBringsADeletedValueBack()
        Dim k = MakeKey("B1")
        ' The quotes, backslash, negative DWORD and multi-string values exercise the escaping in
        ' the .reg file.
        k.SetValue("name", "text ""quoted"" \ here")
        k.SetValue("num", -2, RegistryValueKind.DWord)
        k.SetValue("multi", New String() {"a", "b"})
        k.Close()
        Try
            UiThread.Run(Sub()
                             Using f As New Form12
                                 f.RadioButton2.Checked = True
                                 f.RadioButton4.Checked = True
                                 f.TextBox1.Text = "HKEY_CURRENT_USER\" & TestKey & "\B1"
                                 Dim sDir = f.CreateBackup()
                                 Try
                                     ' A DWORD of -2 is written as its 32-bit two's complement,
                                     ' 0xFFFFFFFE, so the file holds "dword:fffffffe".
                                     Assert.Contains("""num""=dword:fffffffe", File.ReadAllText(sDir & "\Backup.reg"))
                                     Registry.CurrentUser.DeleteSubKeyTree(TestKey & "\B1")
                                     f.PrepareRestore(sDir)
                                     ' RBcopleate is module state that ShowResult reads. The
                                     ' Finally sets it back to 0 for other tests.
                                     Module1.RBcopleate = 1
                                     f.ShowResult()
                                     ' After the restore, the RegBackup Restore entry in the
                                     ' config must be empty.
                                     Assert.Equal("", Iniwork.sGetINI(AppPath(False) & ConfPatch, "RegBackup", "Restore", ""))
                                 Finally
                                     Module1.RBcopleate = 0
                                     Directory.Delete(sDir, True)
                                 End Try
                             End Using
                         End Sub)
            Using k2 = Registry.CurrentUser.OpenSubKey(TestKey & "\B1")
                Assert.Equal("text ""quoted"" \ here", k2.GetValue("name"))
                ' GetValue returns a DWORD as Integer, so the restored value compares equal to -2.
                Assert.Equal(-2, k2.GetValue("num"))
                Assert.Equal({"a", "b"}, k2.GetValue("multi"))
            End Using
        Finally
            DropKey("B1")
        End Try
    End Sub

    <Fact>
    Public Sub OptimizerAnalysisReportsTheFailingWindowsCall()
        UiThread.Run(Sub()
                         Using f As New Form11
                             ' Analyse is expected to fail, leave Button2 disabled and name
                             ' kernel32 in Label3.
                             Assert.False(f.Analyse())
                             Assert.False(f.Button2.Enabled)
                             Assert.Contains("kernel32", f.Label3.Text)
                         End Using
                     End Sub)
    End Sub

    ''' <summary>Runs a job with LanguageBD's entries set to "T" and their index, then puts the table back.</summary>
    Private Sub WithTexts(ByVal Job As Action)
        ' Every entry becomes "T" plus its index, so an assertion such as "T357" shows that Label1
        ' received text 357. Array.Copy writes the saved texts back into the same array object,
        ' which the module keeps using.
        Dim Saved = CType(LanguageBD.Clone, String())
        For i As Integer = 0 To UBound(LanguageBD)
            LanguageBD(i) = "T" & i
        Next
        Try
            UiThread.Run(Job)
        Finally
            Array.Copy(Saved, LanguageBD, Saved.Length)
        End Try
    End Sub

    Private Function FreePort() As Integer
        ' Binding to port 0 lets the system pick a free port. The port is read and then released
        ' for the caller to use.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Serves update.ini (and files\*) from a temp folder through the stand-in, the setting pointing at it.</summary>
    Private Sub WithUpdateSource(ByVal sIni As String, ByVal Job As Action, Optional ByVal bServe As Boolean = True)
        ' FreePort is called here only to make the folder name unique. The second call below picks
        ' the actual server port, and the two numbers can differ.
        Dim sDir = Path.Combine(Path.GetTempPath, "JCTest_tools_upd" & FreePort())
        Directory.CreateDirectory(sDir & "/files/Data")
        File.WriteAllText(sDir & "/update.ini", sIni)
        File.WriteAllText(sDir & "/files/Data/JCTest_tools_new.txt", "new file")
        Dim sUrl = "http://localhost:" & FreePort() & "/jcupd/"
        Dim Server As New UpdateServer(sUrl, sDir)
        ' With bServe False, nothing listens at the URL stored in the setting, so the check cannot
        ' connect.
        If bServe Then Server.Start()
        Iniwork.writeINI(AppPath(False) & ConfPatch, "CheckUPD", "Server", sUrl, False)
        Try
            WithTexts(Job)
        Finally
            ' The Finally clears the server setting so no other test reaches the temporary source.
            Iniwork.writeINI(AppPath(False) & ConfPatch, "CheckUPD", "Server", "", True)
            If bServe Then Server.Stop()
            Directory.Delete(sDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCheckReportsANewerVersionAndDownloadsItsFiles()
        Dim sLocal = AppPath(False) & "Data\JCTest_tools_new.txt"
        WithUpdateSource("[Update]" & vbLf & "Version=99.0.0.0" & vbLf & "WhatNew=Faster|Smaller" & vbLf & "[Files]" & vbLf & "0=Data\JCTest_tools_new.txt|A test file|" & vbLf,
                         Sub()
                             Using f As New Form13
                                 Assert.True(f.CheckNow())
                                 Assert.Equal("T357", f.Label1.Text)
                                 ' Label3 is text 363 followed by a space and the remote version.
                                 Assert.Equal("T363 99.0.0.0", f.Label3.Text)
                                 Assert.Equal("Faster" & vbNewLine & "Smaller", f.TextBox1.Text)
                                 Assert.Equal("Data\JCTest_tools_new.txt|A test file", f.ListView1.Items(0).Text & "|" & f.ListView1.Items(0).SubItems(1).Text)
                                 Try
                                     Assert.True(f.DownloadChecked())
                                     Assert.Equal("T383", f.Label1.Text)
                                     ' The download writes the served file under AppPath's Data
                                     ' folder, and the Finally deletes it.
                                     Assert.Equal("new file", File.ReadAllText(sLocal))
                                 Finally
                                     File.Delete(sLocal)
                                 End Try
                             End Using
                         End Sub)
    End Sub

    <Fact>
    Public Sub NoUpdateWhenVersionAndFilesMatch()
        Dim sLocal = AppPath(False) & "Data\JCTest_tools_same.txt"
        File.WriteAllText(sLocal, "same")
        Try
            ' The version equals Application.ProductVersion, and the checksum field is the local
            ' file's own MD5. With neither differing, text 359 is shown, no file is listed and
            ' Button1 stays disabled.
            WithUpdateSource("[Update]" & vbLf & "Version=" & Application.ProductVersion & vbLf & "[Files]" & vbLf & "0=Data\JCTest_tools_same.txt|Same|" & Update.GetMD5Checksum(sLocal) & vbLf,
                             Sub()
                                 Using f As New Form13
                                     Assert.True(f.CheckNow())
                                     Assert.Equal("T359", f.Label1.Text)
                                     Assert.Equal(0, f.ListView1.Items.Count)
                                     Assert.False(f.Button1.Enabled)
                                 End Using
                             End Sub)
        Finally
            File.Delete(sLocal)
        End Try
    End Sub

    <Fact>
    Public Sub UnreachableUpdateSourceGivesTheCannotConnectText()
        ' An empty ini combined with no server makes CheckNow return False and show text 380.
        WithUpdateSource("", Sub()
                                 Using f As New Form13
                                     Assert.False(f.CheckNow())
                                     Assert.Equal("T380", f.Label1.Text)
                                 End Using
                             End Sub, False)
    End Sub

    <Fact>
    Public Sub WrongProductKeyIsRefusedAndNothingRegisters()
        ' BackupTyped is saved so the test can prove a refused key leaves it unchanged.
        Dim Typed = BackupTyped
        WithTexts(Sub()
                      Using f As New Form10
                          f.TextBox1.Text = "Test User"
                          f.TextBox2.Text = "abcde-fghij-klmno-pqrst-uvwxy-zabcd-efghi"
                          f.TextBox2.ForeColor = Color.Black
                          ' Button41_Click is not public, so it is called through reflection with
                          ' the button as sender.
                          GetType(Form10).GetMethod("Button41_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.Button41, EventArgs.Empty})
                          Assert.Equal("T251", f.Label4.Text)
                          Assert.True(f.Button41.Enabled)
                      End Using
                  End Sub)
        ' The refused key must not be stored in the licence file's Product key entry.
        Assert.NotEqual("abcde-fghij-klmno-pqrst-uvwxy-zabcd-efghi", Iniwork.sGetINI(LPatch, "Data", "Product key", ""))
        Assert.Equal(Typed, BackupTyped)
    End Sub

    <Fact>
    Public Sub ActivationIsRefusedByTheService()
        Dim sUrl = "http://localhost:" & FreePort() & "/activation/"
        Dim Service As New ActivationService(sUrl)
        Service.Start()
        Iniwork.writeINI(AppPath(False) & ConfPatch, "Activation", "Server", sUrl, False)
        Try
            WithTexts(Sub()
                          Using f As New Form17
                              ' The local service refuses activation, so Activate returns False
                              ' with text 432, and the HardwareKey entry stays empty.
                              Assert.False(f.Activate())
                              Assert.Equal("T432", f.Label2.Text)
                          End Using
                      End Sub)
            Assert.Equal("", Iniwork.sGetINI(LPatch, "Data", "HardwareKey", ""))
            Assert.NotNull(CheckHardware(Iniwork.sGetINI(LPatch, "Data", "HardwareKey", ""), "abcde"))
            Assert.NotEqual("195", jb7(2))
        Finally
            Iniwork.writeINI(AppPath(False) & ConfPatch, "Activation", "Server", "", True)
            Service.Stop()
        End Try
    End Sub

End Class
