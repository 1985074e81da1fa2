' Reads and writes the schedule settings for a task named JCleaner_schedule, and creates or
' deletes that task through WTask. Form19_Load fills the localized texts first, then loads
' frequency, weekday, month day and time from Data\Config.set, and finally checks whether the task
' already exists. While LoadEnd is False, combo box events rebuild lists but save nothing. After
' that, every change the user makes is written back to the same INI section. Button1 toggles the
' task and locks or unlocks the inputs to match.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports WindowsApplication1.Form1
Imports Microsoft.Win32

Public Class Form19
    ''' <summary>
    ''' Holds the 16 localized strings for this form. The built-in English table fills indices 0 to
    ''' 14, while a language file supplies all 16.
    ''' </summary>
    Dim LngBD(15) As String
    Dim StartOnce As Boolean = False
    Dim LoadEnd As Boolean = False
    ''' <summary>
    ''' Holds the frequency last passed to SetFrequency: 0 daily, 1 weekly, 2 monthly. It is handed
    ''' to AddTask and decides whether ComboBox2 is re-enabled.
    ''' </summary>
    Dim SetFreq As Integer = 1
    ''' <summary>
    ''' Holds the weekly-mode index into ComboBox2. The list is built Monday first, so 0 is Monday
    ''' and 6 is Sunday.
    ''' </summary>
    Dim WDay As Integer = 0
    ''' <summary>
    ''' Holds the monthly-mode index: 0 to 30 for days 1 to 31, and 31 for the last-day-of-month
    ''' entry.
    ''' </summary>
    Dim MDay As Integer = 0
    Dim StarF As Boolean = False

    Private Sub Form19_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            GetLanguage()
            ' Setting ComboBox1.SelectedIndex raises ComboBox1_SelectedIndexChanged, which
            ' rebuilds ComboBox2 and writes Freq back. Because LoadEnd is still False, no day is
            ' selected there, so the Select Case below selects it. Non-numeric text gives 0
            ' through Val.
            Dim Valore As Integer = CInt(Val(Iniwork.sGetINI(AppPath(False) & "Data\Config.set", "Schedule", "Freq", "0")))
            If Valore < 0 Or Valore > 2 Then Valore = 0
            ComboBox1.SelectedIndex = Valore
            Valore = CInt(Val(Iniwork.sGetINI(AppPath(False) & "Data\Config.set", "Schedule", "Day", "0")))
            If Valore < 0 Or Valore > 6 Then Valore = 0
            WDay = Valore
            Valore = CInt(Val(Iniwork.sGetINI(AppPath(False) & "Data\Config.set", "Schedule", "MDay", "0")))
            If Valore < 0 Or Valore > 31 Then Valore = 0
            MDay = Valore
            ' There is no daily case because SetFrequency already selected its single All days
            ' entry.
            Select Case ComboBox1.SelectedIndex
                Case 1
                    ComboBox2.SelectedIndex = WDay
                Case 2
                    ComboBox2.SelectedIndex = MDay
            End Select
        Catch ex As Exception
        End Try
        Try
            Jtime.Text = Iniwork.sGetINI(AppPath(False) & "Data\Config.set", "Schedule", "Time", "17:30")
        Catch ex As Exception
        End Try
        Icon = Form1.Icon
        ' Centers each control horizontally; for example, a form 300 wide and a label 80 wide give
        ' Left = 150 - 40 = 110.
        Label1.Left = CInt(Me.Width / 2 - Label1.Width / 2)
        Label2.Left = CInt(Me.Width / 2 - Label2.Width / 2)
        Label3.Left = CInt(Me.Width / 2 - Label3.Width / 2)
        Label4.Left = CInt(Me.Width / 2 - Label4.Width / 2)
        ComboBox1.Left = CInt(Me.Width / 2 - ComboBox1.Width / 2)
        ComboBox2.Left = CInt(Me.Width / 2 - ComboBox2.Width / 2)
        Jtime.Left = CInt(Me.Width / 2 - Jtime.Width / 2)
        Button1.Left = CInt(Me.Width / 2 - Button1.Width / 2)
        Try
            ' If the task already exists, the form opens in the running state: status Works,
            ' inputs locked, and the button offering Disable.
            If WTask.InitTask("JCleaner_schedule", "\") Then
                Label4.Text = LngBD(5)
                Label4.Left = CInt(Me.Width / 2 - Label4.Width / 2)
                ComboBox1.Enabled = False
                ComboBox2.Enabled = False
                Jtime.Enabled = False
                Button1.Text = LngBD(4)
                StarF = True
            End If
        Catch ex As Exception
        End Try
        ' From here on, changes to the combo boxes and the time are saved to Config.set.
        LoadEnd = True
    End Sub
    ''' <summary>
    ''' Rebuilds the day list for the chosen frequency and returns its argument unchanged.
    ''' </summary>
    Private Function SetFrequency(ByVal Param1 As Integer) As Integer
        SetFreq = Param1
        Select Case Param1
            Case 0
                ComboBox2.Items.Clear()
                ComboBox2.Items.Add(LngBD(14))
                ComboBox2.SelectedIndex = 0
                ComboBox2.Enabled = False
            Case 1
                ComboBox2.Enabled = True
                ComboBox2.Items.Clear()
                For i As Integer = 1 To 7
                    ComboBox2.Items.Add(UFirst(WeekdayName(i, False, FirstDayOfWeek.Monday)))
                Next
                ' During loading, no selection is made; Form19_Load selects the stored day itself.
                If LoadEnd = True Then
                    ComboBox2.SelectedIndex = WDay
                End If
            Case 2
                ComboBox2.Enabled = True
                ComboBox2.Items.Clear()
                For i As Integer = 1 To 31
                    ComboBox2.Items.Add(i.ToString)
                Next
                ' Added after the 31 numbered days, so this entry has index 31, matching the upper
                ' bound of MDay.
                ComboBox2.Items.Add(LngBD(7))
                If LoadEnd = True Then
                    ComboBox2.SelectedIndex = MDay
                End If
        End Select
        Return Param1
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        StartOnce = False
        ' Deletes the task if it exists and creates it otherwise.
        If WTask.InitTask("JCleaner_schedule", "\") Then
            WTask.DelTask("JCleaner_schedule")
            Label4.Text = LngBD(6)
            ComboBox1.Enabled = True
            ' In daily mode the list holds only All days, so ComboBox2 stays disabled.
            If SetFreq <> 0 Then ComboBox2.Enabled = True
            Jtime.Enabled = True
            Button1.Text = LngBD(3)
            ' Mirrors the new status in Form14's group box caption, after LanguageBD(441).
            Form14.GroupBox11.Text = LanguageBD(441) + " [" + LngBD(6) + "]"
            StarF = False
        Else
            Dim WDay2 As Integer
            ' Converts the Monday-first index to a Sunday-first number: Monday 0 gives 2, Saturday
            ' 5 gives 7, and Sunday 6 wraps to 1.
            If WDay + 2 < 8 Then
                WDay2 = WDay + 2
            Else
                WDay2 = 1
            End If
            ' Seconds are appended to the time text. The month day becomes 1-based, so index 31
            ' (last day) is passed as 32.
            WTask.AddTask(SetFreq, Jtime.Text & ":00", WDay2, MDay + 1)
            Label4.Text = LngBD(5)
            ComboBox1.Enabled = False
            ComboBox2.Enabled = False
            Jtime.Enabled = False
            Button1.Text = LngBD(4)
            Form14.GroupBox11.Text = LanguageBD(441) + " [" + LngBD(5) + "]"
            StarF = True
        End If
        Label4.Left = CInt(Me.Width / 2 - Label4.Width / 2)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        SetFrequency(ComboBox1.SelectedIndex)
        Iniwork.writeINI(AppPath(False) & "Data\Config.set", "Schedule", "Freq", ComboBox1.SelectedIndex.ToString, False)
    End Sub
    Private Sub GetLanguage()
        ' The comparison ignores case because both sides are lowercased.
        If LCase(CurLang) = "english [default]" Then
            LngBD(0) = "Frequency:"
            LngBD(1) = "Day:"
            LngBD(2) = "Time:"
            LngBD(3) = "Enable"
            LngBD(4) = "Disable"
            LngBD(5) = "Works"
            LngBD(6) = "Stopped"
            LngBD(7) = "Last day of month"
            LngBD(8) = "Stop and Close"
            LngBD(9) = "Daily"
            LngBD(10) = "Weekly"
            LngBD(11) = "Monthly"
            LngBD(12) = "Show icon in system tray"
            LngBD(13) = "Options"
            LngBD(14) = "All days"
        Else
            For i As Integer = 0 To 15
                LngBD(i) = Iniwork.sGetINI(LangPath & "\" & CurLang, "Schedule", i.ToString, "-")
            Next
        End If
        ' Clearing resets SelectedIndex to -1, so the assignment in Form19_Load counts as a change
        ' and raises the event.
        ComboBox1.Items.Clear()

        ComboBox1.Items.Add(LngBD(9))
        ComboBox1.Items.Add(LngBD(10))
        ComboBox1.Items.Add(LngBD(11))

        Label1.Text = LngBD(0)
        Label2.Text = LngBD(1)
        Label3.Text = LngBD(2)
        Button1.Text = LngBD(3)
        ' These are defaults; Form19_Load overrides them when the task already exists.
        Label4.Text = LngBD(6)
    End Sub
    Private Shared Function UFirst(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then
            Return String.Empty
        End If
        ' Capitalizes the first character only: "monday" becomes "Monday". Null or empty input
        ' gives an empty string.
        Return Char.ToUpper(value.Chars(0)) & value.Substring(1)
    End Function

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Before loading ends, index changes come from list rebuilds and are not saved. In daily
        ' mode nothing is stored.
        If LoadEnd = True Then
            Select Case ComboBox1.SelectedIndex
                Case 1
                    Iniwork.writeINI(AppPath(False) & "Data\Config.set", "Schedule", "Day", ComboBox2.SelectedIndex.ToString, False)
                    WDay = ComboBox2.SelectedIndex
                Case 2
                    Iniwork.writeINI(AppPath(False) & "Data\Config.set", "Schedule", "MDay", ComboBox2.SelectedIndex.ToString, False)
                    MDay = ComboBox2.SelectedIndex
            End Select
        End If
    End Sub

    Private Sub Jtime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Jtime.ValueChanged
        ' Saves the control's display text, which Button1_Click later extends with seconds.
        If LoadEnd = True Then Iniwork.writeINI(AppPath(False) & "Data\Config.set", "Schedule", "Time", Jtime.Text, False)
    End Sub

    Private Sub Button1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseUp
        ' Moves focus off the button once the click is finished.
        Label4.Focus()
    End Sub

End Class
