''' <summary>Startup manager tab (ListView4) and the schedule window (Form19).</summary>
Public Class StartupTests
    Const RunKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>
    ''' Returns the default Form1 instance. It is shared by every test here, so list rows, menu
    ''' checks and tab selection carry over from one test to the next unless a test resets them.
    ''' </summary>
    Private ReadOnly Property F As Form1
        Get
            Return WindowsApplication1.My.MyProject.Forms.Form1
        End Get
    End Property

    Private Sub Prepare()
        ' Loads the language table only when text 235 is still empty, so each test can call this
        ' cheaply.
        If LanguageBD(235) = "" Then F.SetLanguage()
    End Sub

    Private Function Row(ByVal sName As String) As ListViewItem
        ' Does a linear search by the row's first-column text and returns Nothing when no row
        ' matches. Tests use this both to find rows and to prove they are gone.
        For Each it As ListViewItem In F.ListView4.Items
            If it.Text = sName Then Return it
        Next
        Return Nothing
    End Function

    Private Sub SelectOnly(ByVal it As ListViewItem)
        ' Clears both Selected and Checked on every row, so a menu action or a delete can touch
        ' only the one row the test picks.
        For Each o As ListViewItem In F.ListView4.Items
            o.Selected = False
            o.Checked = False
        Next
        it.Selected = True
    End Sub

    Private Sub SetRun(ByVal sName As String, ByVal sData As String)
        ' CreateSubKey opens the Run key writable, and creates it if absent.
        Using k = Registry.CurrentUser.CreateSubKey(RunKey)
            k.SetValue(sName, sData)
        End Using
    End Sub

    Private Function GetRun(ByVal sName As String) As Object
        ' Opens the key read-only. GetValue returns Nothing for a value name that is not there,
        ' which the tests check with Assert.Null.
        Using k = Registry.CurrentUser.OpenSubKey(RunKey)
            Return k.GetValue(sName)
        End Using
    End Function

    Private Sub DelRun(ByVal sName As String)
        Using k = Registry.CurrentUser.CreateSubKey(RunKey)
            ' Passing False to DeleteValue means a missing value does not throw, so cleanup can
            ' run even when the code under test already removed it.
            k.DeleteValue(sName, False)
        End Using
    End Sub

    Private Function BackupText() As String
        ' Returns an empty string when the backup file does not exist, so Contains and
        ' DoesNotContain checks still work before anything was backed up.
        Dim f = AppPath(False) & "Backup\StartUP Manager.Backup"
        Return If(File.Exists(f), File.ReadAllText(f), "")
    End Function

    <Fact>
    Public Sub RunValuesAreListedWithStatusTriggerPathAndLocation()
        ' A real temporary file gives one entry whose command points at an existing file, while
        ' the other points at a path that does not exist.
        Dim sFile = Path.GetTempFileName()
        UiThread.Run(Sub()
                         Try
                             Prepare()
                             SetRun("JCTest_start_Missing", "C:\JCTest_nowhere\missing.exe /min")
                             SetRun("JCTest_start_Exists", sFile)
                             F.StartUPRunKeys()
                             Dim m = Row("JCTest_start_Missing"), x = Row("JCTest_start_Exists")
                             Assert.NotNull(m)
                             Assert.NotNull(x)
                             ' Both rows must show status text 235, trigger text 151 and the
                             ' location "HKCU\Run", whether or not their target file exists.
                             For Each it In {m, x}
                                 Assert.Equal(LanguageBD(235), it.SubItems(1).Text)
                                 Assert.Equal(LanguageBD(151), it.SubItems(2).Text)
                                 Assert.Equal("HKCU\Run", it.SubItems(4).Text)
                             Next
                             ' Column 3 holds the command exactly as stored, arguments included.
                             Assert.Equal("C:\JCTest_nowhere\missing.exe /min", m.SubItems(3).Text)
                             Assert.Equal(sFile, x.SubItems(3).Text)
                         Finally
                             DelRun("JCTest_start_Missing")
                             DelRun("JCTest_start_Exists")
                             File.Delete(sFile)
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub DisableKeepsAGreyedRowAndEnableRestoresTheValue()
        Const sName = "JCTest_start_Toggle"
        ' Spaces and embedded quotes in the data check that enabling restores the command byte for
        ' byte.
        Const sData = "C:\JCTest dir\tool.exe -tray ""x y"""
        UiThread.Run(Sub()
                         Try
                             Prepare()
                             SetRun(sName, sData)
                             F.StartUPRunKeys()
                             SelectOnly(Row(sName))
                             ' ToolStripItem.PerformClick raises Click only when the item is
                             ' available, so the menu item is made visible first.
                             F.DisableToolStripMenuItem.Visible = True
                             F.DisableToolStripMenuItem.PerformClick()
                             ' Disabling removes the Run value but keeps a greyed row with status
                             ' text 236 and records the entry in the backup file.
                             Assert.Null(GetRun(sName))
                             Assert.Equal(LanguageBD(236), Row(sName).SubItems(1).Text)
                             Assert.Equal(Color.DimGray, Row(sName).ForeColor)
                             Assert.Contains(sName, BackupText())

                             ' A new listing reads the disabled entry back from the backup.
                             F.StartUPRunKeys()
                             Dim it = Row(sName)
                             Assert.NotNull(it)
                             Assert.Equal(LanguageBD(236), it.SubItems(1).Text)
                             ' A listing built after the disable shows the entry as disabled, with
                             ' "7" in the status sub-item's Tag.
                             Assert.Equal("7", CStr(it.SubItems(1).Tag))

                             SelectOnly(it)
                             F.EnableToolStripMenuItem.Visible = True
                             ' Enabling writes the original data back to the Run key, updates the
                             ' same row object in place and takes the entry out of the backup
                             ' file.
                             F.EnableToolStripMenuItem.PerformClick()
                             Assert.Equal(sData, GetRun(sName))
                             Assert.Equal(LanguageBD(235), it.SubItems(1).Text)
                             Assert.DoesNotContain(sName, BackupText())
                         Finally
                             DelRun(sName)
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub DeleteBacksUpTheCheckedRowsAndRemovesThemForGood()
        UiThread.Run(Sub()
                         Try
                             Prepare()
                             SetRun("JCTest_start_Del", "C:\JCTest\gone.exe")
                             SetRun("JCTest_start_DelOff", "C:\JCTest\off.exe")
                             F.StartUPRunKeys()
                             ' One entry is disabled first, so it exists only in the backup, while
                             ' the other is still a live Run value; both are then checked for
                             ' deletion.
                             SelectOnly(Row("JCTest_start_DelOff"))
                             F.DisableToolStripMenuItem.Visible = True
                             F.DisableToolStripMenuItem.PerformClick()
                             Row("JCTest_start_Del").Checked = True
                             Row("JCTest_start_DelOff").Checked = True
                             ' ToolStripButton1 is clicked with tab index 4 selected, the tab
                             ' whose ListView4 rows the test expects it to delete.
                             F.TabControl1.SelectedIndex = 4
                             F.ToolStripButton1.PerformClick()
                             Assert.Null(GetRun("JCTest_start_Del"))
                             Assert.Null(Row("JCTest_start_Del"))
                             Assert.Null(Row("JCTest_start_DelOff"))
                             ' The deleted live entry must appear in the backup as its name, its
                             ' command and two 0 fields, joined by the separator written there.
                             Assert.Contains("JCTest_start_Del‡¦‡C:\JCTest\gone.exe‡¦‡0‡¦‡0", BackupText())
                             ' Listing again must not bring the disabled entry back, so the delete
                             ' also removed its record from the backup.
                             F.StartUPRunKeys()
                             Assert.Null(Row("JCTest_start_DelOff"))
                         Finally
                             DelRun("JCTest_start_Del")
                             DelRun("JCTest_start_DelOff")
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub TasksAreListedWhenTheTaskOptionIsOnAndCanBeDisabledAndDeleted()
        ' A task is registered through the Schedule.Service COM object in the "\JCTest_start"
        ' folder, with an action whose path the row should show.
        Dim svc As Object = CreateObject("Schedule.Service")
        svc.Connect()
        Dim def As Object = svc.NewTask(0)
        def.Triggers.Create(9)
        def.Actions.Create(0).Path = "C:\JCTest\agent.exe"
        svc.GetFolder("\").RegisterTaskDefinition("\JCTest_start\Agent", def, 6, Nothing, Nothing, 3)
        UiThread.Run(Sub()
                         Try
                             Prepare()
                             ' With ToolStripMenuItem13 unchecked, tasks are left out of the
                             ' listing. Turning it on together with ToolStripMenuItem14 makes the
                             ' task appear.
                             F.ToolStripMenuItem13.Checked = False
                             F.StartUPRunKeys()
                             Assert.Null(Row("Agent"))
                             F.ToolStripMenuItem13.Checked = True
                             F.ToolStripMenuItem14.Checked = True
                             F.StartUPRunKeys()
                             Dim it = Row("Agent")
                             Assert.NotNull(it)
                             ' The row Tag carries the same number, 9, as the trigger type the
                             ' task was created with.
                             Assert.Equal("9", CStr(it.Tag))
                             Assert.Equal(LanguageBD(235), it.SubItems(1).Text)
                             Assert.Equal(LanguageBD(151), it.SubItems(2).Text)
                             Assert.Equal("C:\JCTest\agent.exe", it.SubItems(3).Text)
                             Assert.Equal("Task Scheduler\JCTest_start", it.SubItems(4).Text)

                             SelectOnly(it)
                             F.DisableToolStripMenuItem.Visible = True
                             F.DisableToolStripMenuItem.PerformClick()
                             Assert.Equal(LanguageBD(236), it.SubItems(1).Text)
                             ' After the disable, InitTask is expected to return False for the
                             ' task.
                             Assert.False(WTask.InitTask("Agent", "\JCTest_start"))

                             it.Checked = True
                             ' DeleteStartUPS(0) removes the checked row, and TaskXML then returns
                             ' an empty string for the task.
                             F.DeleteStartUPS(0)
                             Assert.Null(Row("Agent"))
                             Assert.Equal("", WTask.TaskXML("\JCTest_start\Agent"))
                         Finally
                             ' The menu checks are reset because Form1 is shared with the other
                             ' tests.
                             F.ToolStripMenuItem13.Checked = False
                             F.ToolStripMenuItem14.Checked = False
                             WTask.DelTask("\JCTest_start\Agent")
                             Directory.Delete(Path.Combine(WindowsApplication1.Stubs.TaskService.StoreRoot(), "JCTest_start"), True)
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub ScheduleIsSavedAndItsTaskAddedThenRemoved()
        UiThread.Run(Sub()
                         ' The task is deleted first, because Button1 toggles it and the test
                         ' expects the first click to add it.
                         WTask.DelTask("JCleaner_schedule")
                         Dim f As New Form19
                         Try
                             f.Show()
                             ' Changing the combo boxes and the time writes the Schedule section
                             ' of Config.set immediately, before any button is pressed. The hour
                             ' is stored without a leading zero, as "6:45".
                             f.ComboBox1.SelectedIndex = 1
                             f.ComboBox2.SelectedIndex = 4
                             f.Jtime.Value = New Date(2026, 1, 1, 6, 45, 0)
                             Dim conf = AppPath(False) & "Data\Config.set"
                             Assert.Equal("1", Iniwork.sGetINI(conf, "Schedule", "Freq", ""))
                             Assert.Equal("4", Iniwork.sGetINI(conf, "Schedule", "Day", ""))
                             Assert.Equal("6:45", Iniwork.sGetINI(conf, "Schedule", "Time", ""))

                             ' The first click registers a task that runs the program with
                             ' -schedule at 06:45.
                             f.Button1.PerformClick()
                             Assert.True(WTask.InitTask("JCleaner_schedule", "\"))
                             Dim xml = WTask.TaskXML("JCleaner_schedule")
                             Assert.Contains("<Arguments>-schedule</Arguments>", xml)
                             Assert.Contains("T06:45:00", xml)
                             ' Friday (ComboBox2 index 4, Monday first) is bit 5 of DaysOfWeek (Sunday = 1).
                             Assert.Contains("<DaysOfWeek>32</DaysOfWeek>", xml)

                             ' The second click removes the task again.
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
