''' <summary>The program's scheduled tasks, through the Task Scheduler's COM service.</summary>
Module WTask
    Public Function InitTask(ByVal sName As String, ByVal sFolder As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function EnableTask(ByVal sName As String, ByVal bEnable As Boolean, ByVal sFolder As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DelTask(ByVal sPath As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function AddTask(ByVal iFreq As Integer, ByVal sTime As String, ByVal iWeekDay As Integer, ByVal iMonthDay As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function TaskXML(ByVal sPath As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetTaskInf(ByVal sName As String, ByVal sFolder As String, ByRef sTrigger As String, ByRef sDescription As String, ByRef sAuthor As String, ByRef sDate As String) As Boolean
        Throw New NotImplementedException()
    End Function
End Module
