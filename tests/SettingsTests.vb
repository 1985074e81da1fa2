''' <summary>GetSettings and Config.set, the settings pages, languages and the header tint.</summary>
Public Class SettingsTests

    ''' <summary>Points ConfPatch (taken relative to the exe folder) at a new file in the temp folder.</summary>
    Private Function TempConf() As String
        Dim sFile As String = Path.Combine(Path.GetTempPath, "JCTest_mod_" & Guid.NewGuid.ToString("N"), "Config.set")
        ConfPatch = Uri.UnescapeDataString(New Uri(AppPath(False).Replace("\", "/")).MakeRelativeUri(New Uri(sFile)).ToString)
        Return sFile
    End Function

    Private Sub Done(ByVal sFile As String)
        ConfPatch = "Data\Config.set"
        If Directory.Exists(Path.GetDirectoryName(sFile)) Then Directory.Delete(Path.GetDirectoryName(sFile), True)
    End Sub

    <Fact>
    Public Sub GetSettingsReadsConfigSetAndDefaultsWithout()
        Dim sFile As String = TempConf()
        Try
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.GetSettings())
            Assert.Equal("English [Default]", SettingAPP(0))
            Assert.Equal("1", SettingAPP(15))
            Assert.Equal("30", SettingAPP(33))
            Assert.Equal(1, CountCore)
            Assert.Equal("1", ScanHistoryCheck(3))
            Assert.Equal("English [Default]", CurLang)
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
            UiThread.Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.GetSettings())
        End Try
    End Sub
End Class
