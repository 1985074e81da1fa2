''' <summary>The program's scheduled tasks, through the Task Scheduler's COM service.</summary>
Module WTask
    ' Task Scheduler 2.0 constants used below.
    Const TASK_TRIGGER_DAILY As Integer = 2
    ''' <summary>
    ''' TASK_TRIGGER_DAILY, TASK_TRIGGER_WEEKLY and TASK_TRIGGER_MONTHLY are the trigger type
    ''' numbers that Triggers.Create expects, and TriggerText maps the same numbers back to words.
    ''' </summary>
    Const TASK_TRIGGER_WEEKLY As Integer = 3
    Const TASK_TRIGGER_MONTHLY As Integer = 4
    Const TASK_ACTION_EXEC As Integer = 0
    ''' <summary>
    ''' 6 combines TASK_CREATE (2) with TASK_UPDATE (4), so registering under an existing name
    ''' replaces that task instead of failing.
    ''' </summary>
    Const TASK_CREATE_OR_UPDATE As Integer = 6
    ''' <summary>
    ''' With an interactive token, the task runs only while the registering user is logged on, in
    ''' that user's session.
    ''' </summary>
    Const TASK_LOGON_INTERACTIVE_TOKEN As Integer = 3

    ''' <summary>The connected Schedule.Service object.</summary>
    Function TaskService() As Object
        ' Each call creates and connects a fresh service object, so no state is shared between the
        ' public functions. Connect with no arguments targets the local machine as the current
        ' user.
        Dim oService As Object = CreateObject("Schedule.Service")
        oService.Connect()
        Return oService
    End Function

    ''' <summary>True when the task exists and is enabled.</summary>
    Public Function InitTask(ByVal sName As String, ByVal sFolder As String) As Boolean
        Try
            ' Every failure becomes False: a missing folder or task, or an unavailable service.
            ' Callers therefore cannot tell "absent" from "disabled".
            Return TaskService().GetFolder(sFolder).GetTask(sName).Enabled
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function EnableTask(ByVal sName As String, ByVal bEnable As Boolean, ByVal sFolder As String) As Boolean
        Try
            ' Setting Enabled on a registered task takes effect at once, with no re-registration.
            ' False means the task or folder could not be reached.
            TaskService().GetFolder(sFolder).GetTask(sName).Enabled = bEnable
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function DelTask(ByVal sPath As String) As Boolean
        Try
            ' The path is resolved from the root folder, so a task name works as well as a full
            ' path. The second argument is a reserved flag.
            TaskService().GetFolder("\").DeleteTask(sPath, 0)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Registers JCleaner_schedule, which starts the program with -schedule. iFreq 0 daily, 1 weekly
    ''' on iWeekDay (1 = Sunday ... 7 = Saturday), 2 monthly on iMonthDay (32 = last day of month).
    ''' sTime is "H:mm:ss".
    ''' </summary>
    Public Function AddTask(ByVal iFreq As Integer, ByVal sTime As String, ByVal iWeekDay As Integer, ByVal iMonthDay As Integer) As Boolean
        Try
            Dim oService As Object = TaskService()
            ' The flags argument of NewTask must be 0.
            Dim oDef As Object = oService.NewTask(0)
            oDef.RegistrationInfo.Author = My.User.Name
            oDef.Settings.Enabled = True
            Dim oTrigger As Object
            Select Case iFreq
                Case 1
                    oTrigger = oDef.Triggers.Create(TASK_TRIGGER_WEEKLY)
                    oTrigger.WeeksInterval = 1
                    ' DaysOfWeek is a bitmask with Sunday as bit 0. For example, iWeekDay 1 gives
                    ' 2^0 = 1 and iWeekDay 4 (Wednesday) gives 2^3 = 8.
                    oTrigger.DaysOfWeek = CInt(2 ^ (iWeekDay - 1))
                Case 2
                    oTrigger = oDef.Triggers.Create(TASK_TRIGGER_MONTHLY)
                    ' 4095 is 2^12 - 1, which sets all twelve month bits, so the trigger fires
                    ' every month.
                    oTrigger.MonthsOfYear = 4095
                    ' The value 32 selects the last-day flag instead of a day bit. Otherwise day n
                    ' sets bit n-1; for example, 15 gives 2^14 = 16384, and 31 gives 2^30, which
                    ' still fits in an Integer.
                    If iMonthDay > 31 Then
                        oTrigger.RunOnLastDayOfMonth = True
                    Else
                        oTrigger.DaysOfMonth = CInt(2 ^ (iMonthDay - 1))
                    End If
                Case Else
                    oTrigger = oDef.Triggers.Create(TASK_TRIGGER_DAILY)
                    oTrigger.DaysInterval = 1
            End Select
            ' StartBoundary takes today's date plus the given time in 24-hour form, with no time
            ' zone. For example, "9:05:00" becomes "T09:05:00" after the date. An sTime that CDate
            ' cannot parse throws here, and the Catch turns that into False.
            oTrigger.StartBoundary = Format(Now, "yyyy-MM-dd") & "T" & Format(CDate(sTime), "HH:mm:ss")
            Dim oAction As Object = oDef.Actions.Create(TASK_ACTION_EXEC)
            oAction.Path = Application.ExecutablePath
            oAction.Arguments = "-schedule"
            ' The fixed name under the root folder means each call replaces the single scheduled
            ' task rather than adding another. Passing Nothing for user and password registers it
            ' for the current user.
            oService.GetFolder("\").RegisterTaskDefinition("JCleaner_schedule", oDef, TASK_CREATE_OR_UPDATE, Nothing, Nothing, TASK_LOGON_INTERACTIVE_TOKEN)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>The task's XML, or "" when it can't be read.</summary>
    Public Function TaskXML(ByVal sPath As String) As String
        Try
            ' An empty string on failure cannot be told apart from a task whose XML is empty.
            Return TaskService().GetFolder("\").GetTask(sPath).Xml
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads the trigger text (the trigger types, comma-separated), description, author and
    ''' registration date of a task.
    ''' </summary>
    Public Function GetTaskInf(ByVal sName As String, ByVal sFolder As String, ByRef sTrigger As String, ByRef sDescription As String, ByRef sAuthor As String, ByRef sDate As String) As Boolean
        Try
            Dim oDef As Object = TaskService().GetFolder(sFolder).GetTask(sName).Definition
            ' The ByRef outputs are set one by one, so a failure partway leaves the earlier ones
            ' filled while the function returns False.
            sTrigger = ""
            For Each oTrigger As Object In oDef.Triggers
                If sTrigger <> "" Then sTrigger &= ", "
                ' Types are joined in trigger order; for example, a daily trigger followed by a
                ' logon trigger gives "Daily, Logon".
                sTrigger &= TriggerText(oTrigger.Type)
            Next
            sDescription = oDef.RegistrationInfo.Description
            sAuthor = oDef.RegistrationInfo.Author
            sDate = oDef.RegistrationInfo.Date
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Types 4 and 5 both read "Monthly". Any unlisted number, such as 10, comes back as its
    ''' digits, for example "10".
    ''' </summary>
    Function TriggerText(ByVal iType As Integer) As String
        Select Case iType
            Case 0 : Return "Event"
            Case 1 : Return "Time"
            Case 2 : Return "Daily"
            Case 3 : Return "Weekly"
            Case 4, 5 : Return "Monthly"
            Case 6 : Return "Idle"
            Case 7 : Return "Registration"
            Case 8 : Return "Boot"
            Case 9 : Return "Logon"
            Case 11 : Return "Session state change"
        End Select
        Return iType.ToString
    End Function
End Module
