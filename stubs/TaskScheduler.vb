' Stand-in for the Windows Task Scheduler COM service ("Schedule.Service"), which this machine lacks.
' CreateObject("Schedule.Service") finds TaskService by its ProgId. Only the members WTask and the
' startup tab call are here. Tasks are kept as XML files in a folder under the user's application
' data ("Task Scheduler stand-in"), one file per task, subfolders for task folders.

Namespace Stubs

    <System.Runtime.InteropServices.ProgId("Schedule.Service")>
    Public Class TaskService
        Public Shared Function StoreRoot() As String
            Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Task Scheduler stand-in")
        End Function

        Public Sub Connect()
            System.IO.Directory.CreateDirectory(StoreRoot())
        End Sub

        Public Function GetFolder(ByVal sPath As String) As TaskFolder
            If String.IsNullOrEmpty(sPath) Then Throw New ArgumentException("The filename, directory name, or volume label syntax is incorrect.")
            Dim f As New TaskFolder(TaskFolder.Norm(sPath))
            If Not System.IO.Directory.Exists(f.DiskPath) Then Throw New System.IO.FileNotFoundException("The system cannot find the file specified.", sPath)
            Return f
        End Function

        ''' <summary>
        ''' The flags argument is ignored here; the real service accepts only 0.
        ''' </summary>
        Public Function NewTask(ByVal flags As Integer) As TaskDefinition
            Return New TaskDefinition()
        End Function
    End Class

    Public Class TaskFolder
        Public ReadOnly Path As String

        Friend Sub New(ByVal sPath As String)
            Path = sPath
        End Sub

        ' "\\A\\B\" and "A\B" both become "\A\B"; the root is "\".
        Friend Shared Function Norm(ByVal sPath As String) As String
            Dim parts = (If(sPath, "")).Split(New Char() {"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries)
            Return "\" & String.Join("\", parts)
        End Function

        Friend Shared Function DiskOf(ByVal sPath As String) As String
            Return System.IO.Path.Combine(TaskService.StoreRoot(), Norm(sPath).TrimStart("\"c).Replace("\"c, System.IO.Path.DirectorySeparatorChar))
        End Function

        Friend ReadOnly Property DiskPath As String
            Get
                Return DiskOf(Path)
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                If Path = "\" Then Return "\"
                Return Path.Substring(Path.LastIndexOf("\"c) + 1)
            End Get
        End Property

        ' A name without "\" is relative to this folder; one starting with "\" is absolute.
        Private Function Full(ByVal sName As String) As String
            If sName.StartsWith("\") Then Return Norm(sName)
            Return Norm(Path & "\" & sName)
        End Function

        Public Function GetFolders(ByVal flags As Integer) As List(Of TaskFolder)
            Dim l As New List(Of TaskFolder)
            For Each d As String In System.IO.Directory.GetDirectories(DiskPath)
                l.Add(New TaskFolder(Norm(Path & "\" & System.IO.Path.GetFileName(d))))
            Next
            Return l
        End Function

        Public Function GetTasks(ByVal flags As Integer) As List(Of RegisteredTask)
            Dim l As New List(Of RegisteredTask)
            For Each f As String In System.IO.Directory.GetFiles(DiskPath, "*.xml")
                l.Add(New RegisteredTask(Norm(Path & "\" & System.IO.Path.GetFileNameWithoutExtension(f))))
            Next
            Return l
        End Function

        Public Function GetTask(ByVal sName As String) As RegisteredTask
            Dim t As New RegisteredTask(Full(sName))
            If Not System.IO.File.Exists(t.FilePath) Then Throw New System.IO.FileNotFoundException("The system cannot find the file specified.", sName)
            Return t
        End Function

        Public Sub DeleteTask(ByVal sName As String, ByVal flags As Integer)
            System.IO.File.Delete(GetTask(sName).FilePath)
        End Sub

        ''' <summary>
        ''' This stub ignores flags, user, password, logon type and sddl, always overwrites the file
        ''' and never validates the definition. The real folder honours the flags (for example, 2
        ''' alone fails when the task exists) and rejects invalid definitions such as a malformed
        ''' StartBoundary.
        ''' </summary>
        Public Function RegisterTaskDefinition(ByVal sName As String, ByVal def As TaskDefinition, ByVal flags As Integer, ByVal user As Object, ByVal password As Object, ByVal logonType As Integer, Optional ByVal sddl As Object = Nothing) As RegisteredTask
            Dim t As New RegisteredTask(Full(sName))
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(t.FilePath))
            If def.RegistrationInfo.Date = "" Then def.RegistrationInfo.Date = Now.ToString("yyyy-MM-ddTHH:mm:ss")
            System.IO.File.WriteAllText(t.FilePath, def.XmlText)
            Return t
        End Function
    End Class

    Public Class RegisteredTask
        Public ReadOnly Path As String

        Friend Sub New(ByVal sPath As String)
            Path = sPath
        End Sub

        Friend ReadOnly Property FilePath As String
            Get
                Return TaskFolder.DiskOf(Path) & ".xml"
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Path.Substring(Path.LastIndexOf("\"c) + 1)
            End Get
        End Property

        Public ReadOnly Property Definition As TaskDefinition
            Get
                Return TaskDefinition.FromXml(System.IO.File.ReadAllText(FilePath))
            End Get
        End Property

        Public Property Enabled As Boolean
            Get
                Return Definition.Settings.Enabled
            End Get
            Set(ByVal value As Boolean)
                Dim d = Definition
                d.Settings.Enabled = value
                System.IO.File.WriteAllText(FilePath, d.XmlText)
            End Set
        End Property

        Public ReadOnly Property Xml As String
            Get
                Return System.IO.File.ReadAllText(FilePath)
            End Get
        End Property
    End Class

    Public Class TaskDefinition
        Public RegistrationInfo As New RegistrationInfo
        Public Settings As New TaskSettings
        Public Triggers As New TriggerCollection
        Public Actions As New ActionCollection

        Private Shared ReadOnly Ns As XNamespace = "http://schemas.microsoft.com/windows/2004/02/mit/task"
        ''' <summary>
        ''' Only types 0 to 9 have element names here, so writing a trigger of type 11 throws an
        ''' index error, whereas the real service supports session state change triggers.
        ''' </summary>
        Private Shared ReadOnly TriggerNames() As String = {"EventTrigger", "TimeTrigger", "CalendarTrigger", "CalendarTrigger", "CalendarTrigger", "CalendarTrigger", "IdleTrigger", "RegistrationTrigger", "BootTrigger", "LogonTrigger"}

        ' The task in the Task Scheduler's XML layout.
        Public ReadOnly Property XmlText As String
            Get
                Dim trg As New XElement(Ns + "Triggers")
                For Each t As TaskTrigger In Triggers
                    ' The Type attribute and the plain-number bitmasks below are this stub's own
                    ' layout. Real Task Scheduler XML has no Type attribute and lists days and
                    ' months as child elements, so TaskXML output differs from a real task's.
                    Dim e As New XElement(Ns + TriggerNames(t.Type), New XAttribute("Type", t.Type))
                    If t.StartBoundary <> "" Then e.Add(New XElement(Ns + "StartBoundary", t.StartBoundary))
                    Select Case t.Type
                        Case 2 : e.Add(New XElement(Ns + "ScheduleByDay", New XElement(Ns + "DaysInterval", t.DaysInterval)))
                        Case 3 : e.Add(New XElement(Ns + "ScheduleByWeek", New XElement(Ns + "WeeksInterval", t.WeeksInterval), New XElement(Ns + "DaysOfWeek", t.DaysOfWeek)))
                        Case 4 : e.Add(New XElement(Ns + "ScheduleByMonth", New XElement(Ns + "DaysOfMonth", t.DaysOfMonth), New XElement(Ns + "Months", t.MonthsOfYear), New XElement(Ns + "RunOnLastDayOfMonth", t.RunOnLastDayOfMonth)))
                    End Select
                    trg.Add(e)
                Next
                Dim act As New XElement(Ns + "Actions")
                For Each a As ExecAction In Actions
                    act.Add(New XElement(Ns + "Exec", New XElement(Ns + "Command", a.Path), New XElement(Ns + "Arguments", a.Arguments)))
                Next
                Dim doc As New XDocument(New XDeclaration("1.0", "UTF-16", Nothing),
                    New XElement(Ns + "Task", New XAttribute("version", "1.2"),
                        New XElement(Ns + "RegistrationInfo", New XElement(Ns + "Date", RegistrationInfo.Date), New XElement(Ns + "Author", RegistrationInfo.Author), New XElement(Ns + "Description", RegistrationInfo.Description)),
                        trg,
                        New XElement(Ns + "Settings", New XElement(Ns + "Enabled", If(Settings.Enabled, "true", "false"))),
                        act))
                Return doc.Declaration.ToString() & vbCrLf & doc.Root.ToString()
            End Get
        End Property

        Friend Shared Function FromXml(ByVal s As String) As TaskDefinition
            Dim root = XDocument.Parse(s).Root
            Dim d As New TaskDefinition
            Dim ri = root.Element(Ns + "RegistrationInfo")
            d.RegistrationInfo.Date = CStr(ri.Element(Ns + "Date"))
            d.RegistrationInfo.Author = CStr(ri.Element(Ns + "Author"))
            d.RegistrationInfo.Description = CStr(ri.Element(Ns + "Description"))
            d.Settings.Enabled = (CStr(root.Element(Ns + "Settings").Element(Ns + "Enabled")) = "true")
            For Each e In root.Element(Ns + "Triggers").Elements()
                Dim t = d.Triggers.Create(CInt(e.Attribute("Type").Value))
                t.StartBoundary = If(CStr(e.Element(Ns + "StartBoundary")), "")
                For Each v In e.Descendants()
                    Select Case v.Name.LocalName
                        Case "DaysInterval" : t.DaysInterval = CInt(v.Value)
                        Case "WeeksInterval" : t.WeeksInterval = CInt(v.Value)
                        Case "DaysOfWeek" : t.DaysOfWeek = CInt(v.Value)
                        Case "DaysOfMonth" : t.DaysOfMonth = CInt(v.Value)
                        Case "Months" : t.MonthsOfYear = CInt(v.Value)
                        Case "RunOnLastDayOfMonth" : t.RunOnLastDayOfMonth = CBool(v.Value)
                    End Select
                Next
            Next
            For Each e In root.Element(Ns + "Actions").Elements()
                Dim a = d.Actions.Create(0)
                a.Path = CStr(e.Element(Ns + "Command"))
                a.Arguments = CStr(e.Element(Ns + "Arguments"))
            Next
            Return d
        End Function
    End Class

    Public Class RegistrationInfo
        Public Description As String = ""
        Public Author As String = ""
        Public [Date] As String = ""
    End Class

    Public Class TaskSettings
        Public Enabled As Boolean = True
    End Class

    Public Class TaskTrigger
        Public Type As Integer
        Public StartBoundary As String = ""
        Public DaysInterval As Integer
        Public WeeksInterval As Integer
        Public DaysOfWeek As Integer
        Public DaysOfMonth As Integer
        Public MonthsOfYear As Integer
        Public RunOnLastDayOfMonth As Boolean
    End Class

    Public Class TriggerCollection
        Inherits List(Of TaskTrigger)
        Public Function Create(ByVal iType As Integer) As TaskTrigger
            Dim t As New TaskTrigger With {.Type = iType}
            Add(t)
            Return t
        End Function
    End Class

    Public Class ExecAction
        Public Path As String = ""
        Public Arguments As String = ""
    End Class

    Public Class ActionCollection
        Inherits List(Of ExecAction)
        ''' <summary>
        ''' iType is ignored and an exec action is always made; the real collection creates the
        ''' action type requested.
        ''' </summary>
        Public Function Create(ByVal iType As Integer) As ExecAction
            Dim a As New ExecAction
            Add(a)
            Return a
        End Function
    End Class
End Namespace
