''' <summary>Startup manager tab (ListView4) and the schedule window (Form19).</summary>
Public Class StartupTests
    Const RunKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"

    Private ReadOnly Property F As Form1
        Get
            Return WindowsApplication1.My.MyProject.Forms.Form1
        End Get
    End Property

    Private Sub Prepare()
        If LanguageBD(235) = "" Then F.SetLanguage()
    End Sub

    Private Function Row(ByVal sName As String) As ListViewItem
        For Each it As ListViewItem In F.ListView4.Items
            If it.Text = sName Then Return it
        Next
        Return Nothing
    End Function

    Private Sub SelectOnly(ByVal it As ListViewItem)
        For Each o As ListViewItem In F.ListView4.Items
            o.Selected = False
            o.Checked = False
        Next
        it.Selected = True
    End Sub

    Private Sub SetRun(ByVal sName As String, ByVal sData As String)
        Using k = Registry.CurrentUser.CreateSubKey(RunKey)
            k.SetValue(sName, sData)
        End Using
    End Sub

    Private Function GetRun(ByVal sName As String) As Object
        Using k = Registry.CurrentUser.OpenSubKey(RunKey)
            Return k.GetValue(sName)
        End Using
    End Function

    Private Sub DelRun(ByVal sName As String)
        Using k = Registry.CurrentUser.CreateSubKey(RunKey)
            k.DeleteValue(sName, False)
        End Using
    End Sub

    Private Function BackupText() As String
        Dim f = AppPath(False) & "Backup\StartUP Manager.Backup"
        Return If(File.Exists(f), File.ReadAllText(f), "")
    End Function

    <Fact>
    Public Sub ScheduleIsSavedAndItsTaskAddedThenRemoved()
        UiThread.Run(Sub()
                         WTask.DelTask("JCleaner_schedule")
                         Dim f As New Form19
                         Try
                             f.Show()
                             f.ComboBox1.SelectedIndex = 1
                             f.ComboBox2.SelectedIndex = 4
                             f.Jtime.Value = New Date(2026, 1, 1, 6, 45, 0)
                             Dim conf = AppPath(False) & "Data\Config.set"
                             Assert.Equal("1", Iniwork.sGetINI(conf, "Schedule", "Freq", ""))
                             Assert.Equal("4", Iniwork.sGetINI(conf, "Schedule", "Day", ""))
                             Assert.Equal("6:45", Iniwork.sGetINI(conf, "Schedule", "Time", ""))

                             f.Button1.PerformClick()
                             Assert.True(WTask.InitTask("JCleaner_schedule", "\"))
                             Dim xml = WTask.TaskXML("JCleaner_schedule")
                             Assert.Contains("<Arguments>-schedule</Arguments>", xml)
                             Assert.Contains("T06:45:00", xml)
                             ' Friday (ComboBox2 index 4, Monday first) is bit 5 of DaysOfWeek (Sunday = 1).
                             Assert.Contains("<DaysOfWeek>32</DaysOfWeek>", xml)

                             f.Button1.PerformClick()
                             Assert.False(WTask.InitTask("JCleaner_schedule", "\"))
                             Assert.Equal("", WTask.TaskXML("JCleaner_schedule"))
                         Finally
                             f.Close()
                             WTask.DelTask("JCleaner_schedule")
                         End Try
                     End Sub)
    End Sub
End Class
