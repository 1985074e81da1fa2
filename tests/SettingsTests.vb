''' <summary>GetSettings and Config.set, the settings pages, languages and the header tint.</summary>
Public Class SettingsTests

    ''' <summary>Points ConfPatch (taken relative to the exe folder) at a new file in the temp folder.</summary>
    Private Function TempConf() As String
        ' A new GUID folder on each call keeps the tests apart; nothing is written to it here, so
        ' the first GetSettings runs with no Config.set present.
        Dim sFile As String = Path.Combine(Path.GetTempPath, "JCTest_mod_" & Guid.NewGuid.ToString("N"), "Config.set")
        ' AppPath ends in a separator (paths are built as AppPath(False) & "Data\..."), so the Uri
        ' treats it as a folder and the result climbs with ../ to the temp file;
        ' UnescapeDataString undoes escapes such as %20.
        ConfPatch = Uri.UnescapeDataString(New Uri(AppPath(False).Replace("\", "/")).MakeRelativeUri(New Uri(sFile)).ToString)
        Return sFile
    End Function

    Private Sub Done(ByVal sFile As String)
        ' Restores the program's default relative path, then removes the temp folder if a write
        ' created it.
        ConfPatch = "Data\Config.set"
        If Directory.Exists(Path.GetDirectoryName(sFile)) Then Directory.Delete(Path.GetDirectoryName(sFile), True)
    End Sub

    <Fact>
    Public Sub GetSettingsReadsConfigSetAndDefaultsWithout()
        Dim sFile As String = TempConf()
        Try
            ' No file exists yet, so every value asserted next is GetSettings' default, for
            ' example CountCore 1.
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.GetSettings())
            Assert.Equal("English [Default]", SettingAPP(0))
            Assert.Equal("1", SettingAPP(15))
            Assert.Equal("30", SettingAPP(33))
            Assert.Equal(1, CountCore)
            Assert.Equal("1", ScanHistoryCheck(3))
            Assert.Equal("English [Default]", CurLang)
            ' Each write touches a different section, and the reread shows where each one lands:
            ' Thread 2 raises CountCore from 1 to 3, and SecToADel 45 replaces the default 30 in
            ' SettingAPP(33).
            Iniwork.writeINI(sFile, "ScanRegSetting", "DeepScan", "0", False)
            Iniwork.writeINI(sFile, "ScanRegSetting", "Thread", "2", False)
            Iniwork.writeINI(sFile, "OneClick", "SecToADel", "45", False)
            Iniwork.writeINI(sFile, "Schedule", "JDC", "0", False)
            Iniwork.writeINI(sFile, "History", "3", "0", False)
            Iniwork.writeINI(sFile, "UI", "HH", "12", False)
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.GetSettings())
            Assert.Equal("0", SettingAPP(15))
            Assert.Equal(3, CountCore)
            Assert.Equal("45", SettingAPP(33))
            Assert.Equal("0", SettingAPP(57))
            Assert.Equal("0", ScanHistoryCheck(3))
            Assert.Equal("12", SettingAPP(75))
        Finally
            Done(sFile)
            ' Rerun after ConfPatch is restored, so the globals this test changed do not carry
            ' over into other tests.
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.GetSettings())
        End Try
    End Sub

    ''' <summary>The general page: the backup box toggled and saved, then read back by GetSettings.</summary>
    <Fact>
    Public Sub ASettingSavedOnItsPageHoldsAfterGetSettings()
        Dim sFile As String = TempConf()
        Try
            UiThread.Run(Sub()
                             WindowsApplication1.My.MyProject.Forms.Form1.GetSettings()
                             Using f As New Form14
                                 ' Fills the general page from the globals that GetSettings has
                                 ' just set; the backup box starts ticked.
                                 f.GetSetting(0)
                                 Assert.True(f.CheckBox13.Checked)
                                 ' The change is expected to be in Config.set by the time the form
                                 ' is disposed, with no separate save step.
                                 f.CheckBox13.Checked = False
                             End Using
                             ' The global is forced to 1, so the GetSettings that follows must
                             ' read the saved 0 back from the file instead of keeping the old
                             ' value.
                             SettingAPP(19) = "1"
                             WindowsApplication1.My.MyProject.Forms.Form1.GetSettings()
                         End Sub)
            Assert.Equal("0", Iniwork.sGetINI(sFile, "Backup", "CreateBackup", ""))
            Assert.Equal("0", SettingAPP(19))
            Assert.Equal("0", SettingAPP(27))
        Finally
            Done(sFile)
        End Try
    End Sub

    ''' <summary>
    ''' The header's Settings button, the UI page's spacing and H/S/L sliders moved (Scroll raised as a
    ''' drag does), then Back: the tabs return, the panels go home and Config.set holds IX and HH/HS/HL.
    ''' </summary>
    <Fact>
    Public Sub SettingsViewReturnsToTheTabsAndSavesSpacingAndTint()
        Dim sFile As String = TempConf()
        Dim Vals() As String = {"5", "10", "5", "-2"}
        ' Calls a protected On... method by reflection with EventArgs.Empty, which raises the
        ' event the way a user action would.
        Dim Fire As Action(Of Control, String) = Sub(c, m) c.GetType.GetMethod(m, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        Try
            UiThread.Run(Sub()
                             Dim f As Form1 = WindowsApplication1.My.MyProject.Forms.Form1
                             Dim F14 As Form14 = WindowsApplication1.My.MyProject.Forms.Form14
                             Try
                                 f.Show()
                                 ' Swaps the tabs for the settings view; the tabs must be hidden
                                 ' afterwards.
                                 f.Button6.PerformClick()
                                 Assert.False(f.TabControl1.Visible)
                                 Fire(F14.LinkLabel3, "OnClick")
                                 Dim Bars() As TrackBar = {F14.TrackBar7, F14.TrackBar1, F14.TrackBar2, F14.TrackBar3}
                                 For i As Integer = 0 To 3
                                     Bars(i).Value = Vals(i)
                                     ' Setting Value alone does not raise Scroll, so OnScroll is
                                     ' called after each assignment; Value takes each string
                                     ' through VB's implicit conversion.
                                     Fire(Bars(i), "OnScroll")
                                 Next
                                 ' Back: the tabs and the toolstrip must return, and GroupBox1
                                 ' must be on Form14 again.
                                 f.Button9.PerformClick()
                                 Assert.True(f.TabControl1.Visible And f.ToolStrip1.Visible)
                                 Assert.Same(F14, F14.GroupBox1.Parent)
                             Finally
                                 SettingAPP(100) = "0"
                                 f.Dispose()
                                 F14.Dispose()
                             End Try
                         End Sub)
            ' Read after the UI work has finished, so the file holds what Back saved; the keys are
            ' in the same order as Vals, so -2 must come back unchanged as HL.
            Assert.Equal(Vals, {"IX", "HH", "HS", "HL"}.Select(Function(k) Iniwork.sGetINI(sFile, "UI", k, "")))
        Finally
            Done(sFile)
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.GetSettings())
        End Try
    End Sub

    ''' <summary>A .lng file in the language folder is listed, chosen on the general page, relabels a label and is saved.</summary>
    <Fact>
    Public Sub ALanguageFileIsListedChosenAndRelabels()
        Dim sFile As String = TempConf()
        ' A short random name cannot clash with a real language file in the shared folder.
        Dim sName As String = "JCTest_mod_" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim sLng As String = AppPath(False) & "Data\Language\" & sName & ".lng"
        Directory.CreateDirectory(AppPath(False) & "Data\Language")
        ' The test expects the entry 441 in this file to become LinkLabel5's text once the
        ' language is chosen.
        File.WriteAllText(sLng, "[Translate]" & vbCrLf & "441=Relabelled by the test" & vbCrLf)
        Try
            UiThread.Run(Sub()
                             WindowsApplication1.My.MyProject.Forms.Form1.GetSettings()
                             Using f As New Form14
                                 f.GetSetting(0)
                                 Assert.Equal("English [Default]", f.ComboBox6.Items(0))
                                 Assert.Contains(sName, LanguageList)
                                 ' Set as it is after start-up; the Finally puts it back to 0.
                                 AppLoadComplete = LoadAppsTask.LoadSmRules
                                 ' Changing the selection applies the language at once: CurLang is
                                 ' expected to hold the file name with .lng, while Config.set
                                 ' holds the name without it.
                                 f.ComboBox6.SelectedIndex = f.ComboBox6.Items.IndexOf(sName)
                                 Assert.Equal(sName & ".lng", CurLang)
                                 Assert.Equal("Relabelled by the test", f.LinkLabel5.Text)
                             End Using
                         End Sub)
            Assert.Equal(sName, Iniwork.sGetINI(sFile, "Language", "Name", ""))
        Finally
            AppLoadComplete = 0
            File.Delete(sLng)
            Done(sFile)
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.GetSettings())
        End Try
    End Sub

    <Fact>
    Public Sub HslSettingsTintTheHeaderImage()
        UiThread.Run(Sub()
                         Dim f As Form1 = WindowsApplication1.My.MyProject.Forms.Form1
                         ' A PictureBox is created only when Form1 has none, so SetHeaderColor has
                         ' a target without the form being shown.
                         If f.PictureBox1 Is Nothing Then f.PictureBox1 = New PictureBox
                         Dim Plain As Bitmap = WindowsApplication1.My.Resources.Resources.MatteBlue
                         ' With H, S and L all 0, the pixel at (20, 20) must match the plain
                         ' resource, so zero means no tint; the values 90, 40 and -20 must change
                         ' it.
                         SettingAPP(68) = "0" : SettingAPP(69) = "0" : SettingAPP(70) = "0"
                         SetHeaderColor()
                         Assert.Equal(Plain.GetPixel(20, 20), CType(f.PictureBox1.BackgroundImage, Bitmap).GetPixel(20, 20))
                         SettingAPP(68) = "90" : SettingAPP(69) = "40" : SettingAPP(70) = "-20"
                         SetHeaderColor()
                         Assert.NotEqual(Plain.GetPixel(20, 20), CType(f.PictureBox1.BackgroundImage, Bitmap).GetPixel(20, 20))
                         ' Set back to zero and reapplied, so later tests see the plain header.
                         SettingAPP(68) = "0" : SettingAPP(69) = "0" : SettingAPP(70) = "0"
                         SetHeaderColor()
                     End Sub)
    End Sub
End Class
