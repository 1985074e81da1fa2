''' <summary>
''' Searches the registry below RootKey\SubKey for key names, value names and value data, as
''' SearchFlags says, and raises SearchFound for each hit. The work of one search is split among
''' SearchThreadCount workers (at most eight, numbered from 1 in TrN). Mono's registry is not safe
''' to read from several threads at once, so the workers take their turns on the thread that called
''' DoSearch, where every SearchFound is raised: a handler may touch the form and start searches on
''' other VReg objects.
''' </summary>
Public Class VReg

    Public Enum ROOT_KEYS As Integer
        HKEY_CLASSES_ROOT = RegistryHive.ClassesRoot
        HKEY_CURRENT_USER = RegistryHive.CurrentUser
        HKEY_LOCAL_MACHINE = RegistryHive.LocalMachine
        HKEY_USERS = RegistryHive.Users
        HKEY_CURRENT_CONFIG = RegistryHive.CurrentConfig
    End Enum

    <Flags()> _
    Public Enum SEARCH_FLAGS As Integer
        KEY_NAME = 1
        VALUE_NAME = 2
        VALUE_VALUE = 4
        KEY_VALUE = KEY_NAME Or VALUE_NAME
        KEY_VALUE_VALUE = KEY_NAME Or VALUE_NAME Or VALUE_VALUE
        SEARCH_DEFAULT = KEY_NAME Or VALUE_NAME Or VALUE_VALUE
    End Enum

    Public Enum FOUND_WHERE As Integer
        FOUND_IN_KEY_NAME = 1
        FOUND_IN_VALUE_NAME = 2
        FOUND_IN_VALUE_VALUE = 4
    End Enum

    Public Event SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer)

    Public RootKey As ROOT_KEYS = ROOT_KEYS.HKEY_LOCAL_MACHINE
    Public SubKey As String = ""
    Public SearchFlags As SEARCH_FLAGS = SEARCH_FLAGS.SEARCH_DEFAULT
    Public SearchString As String = ""
    Public RecurseSearch As Boolean
    Public SearchWithoutKeys As Boolean
    Public SearchWithoutValue As Boolean
    Public SearchThreadCount As Integer = 1
    Public ScanKey As Boolean
    Public ScanName As Boolean
    Public ScanVal As Boolean
    Public StringS As Boolean
    Public ExpandStringS As Boolean
    Public MultyStringS As Boolean
    Public DwordS As Boolean
    Public QwordS As Boolean
    Public BinaryS As Boolean

    Private StopNow As Boolean
    Private sRootName As String

    Public Sub StopSearch()
        StopNow = True
    End Sub

    ''' <summary>Runs the search and returns when every hit has been raised.</summary>
    Public Sub DoSearch()
        StopNow = False
        sRootName = Module1.RootName(CType(RootKey, RegistryHive))
        Dim sBase As String = If(SubKey, "").Trim("\"c)
        Try
            Using Root As RegistryKey = RegistryKey.OpenBaseKey(CType(RootKey, RegistryHive), RegistryView.Default)
                Dim Names() As String
                Using k As RegistryKey = Root.OpenSubKey(sBase)
                    If k Is Nothing Then Exit Sub
                    Names = k.GetSubKeyNames()
                    ' The values of the start key itself are searched too.
                    CheckValues(k, sBase, 1)
                End Using
                ' Worker w takes the names w, w + count, w + 2 * count, ...
                Dim iWorkers As Integer = Math.Max(1, Math.Min(Math.Min(SearchThreadCount, 8), Names.Length))
                For w As Integer = 1 To iWorkers
                    For i As Integer = w - 1 To Names.Length - 1 Step iWorkers
                        If StopNow Then Exit Sub
                        SearchKey(Root, If(sBase = "", Names(i), sBase & "\" & Names(i)), Names(i), w)
                    Next
                Next
            End Using
        Catch
        End Try
    End Sub

    Private Sub Found(ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer)
        If Not StopNow Then RaiseEvent SearchFound(sRootName, sKey, sValueName, sValue, lFound, vType, TrN)
    End Sub

    Private Sub SearchKey(ByVal Root As RegistryKey, ByVal sPath As String, ByVal sName As String, ByVal TrN As Integer)
        If StopNow Then Exit Sub
        If (SearchFlags And SEARCH_FLAGS.KEY_NAME) <> 0 And Not SearchWithoutKeys Then
            If Matches(sName) Then Found(sPath, "", "", FOUND_WHERE.FOUND_IN_KEY_NAME, "", TrN)
        End If
        Dim Children() As String = New String() {}
        Try
            Using k As RegistryKey = Root.OpenSubKey(sPath)
                If k Is Nothing Then Exit Sub
                If RecurseSearch Then Children = k.GetSubKeyNames()
                CheckValues(k, sPath, TrN)
            End Using
        Catch
        End Try
        For Each sChild As String In Children
            SearchKey(Root, sPath & "\" & sChild, sChild, TrN)
        Next
    End Sub

    ''' <summary>
    ''' Raises one hit for each value of the key whose name or data matches. Every value is read
    ''' before the first hit is raised: a handler that opens and closes this key drops k under Mono.
    ''' </summary>
    Private Sub CheckValues(ByVal k As RegistryKey, ByVal sPath As String, ByVal TrN As Integer)
        If (SearchFlags And (SEARCH_FLAGS.VALUE_NAME Or SEARCH_FLAGS.VALUE_VALUE)) = 0 Then Exit Sub
        Dim Hits As New List(Of Object())
        For Each sValueName As String In k.GetValueNames()
            If StopNow Then Exit Sub
            Dim Kind As RegistryValueKind = k.GetValueKind(sValueName)
            If Not TypeWanted(Kind) Then Continue For
            Dim Data As Object = k.GetValue(sValueName, "", RegistryValueOptions.DoNotExpandEnvironmentNames)
            Dim sData As String
            If TypeOf Data Is String() Then
                sData = Join(DirectCast(Data, String()), vbNewLine)
            ElseIf TypeOf Data Is Byte() Then
                sData = BitConverter.ToString(DirectCast(Data, Byte())).Replace("-", " ")
            Else
                sData = CStr(Data)
            End If
            Dim Where As FOUND_WHERE = 0
            If (SearchFlags And SEARCH_FLAGS.VALUE_NAME) <> 0 AndAlso Matches(sValueName) Then
                Where = FOUND_WHERE.FOUND_IN_VALUE_NAME
            ElseIf (SearchFlags And SEARCH_FLAGS.VALUE_VALUE) <> 0 AndAlso Matches(sData) Then
                Where = FOUND_WHERE.FOUND_IN_VALUE_VALUE
            End If
            If Where <> 0 Then Hits.Add(New Object() {sValueName, sData, Where, Kind.ToString})
        Next
        For Each Hit As Object() In Hits
            Found(sPath, Hit(0), Hit(1), Hit(2), Hit(3), TrN)
        Next
    End Sub

    ''' <summary>With no type switch set every type is wanted; otherwise only the switched ones.</summary>
    Private Function TypeWanted(ByVal Kind As RegistryValueKind) As Boolean
        If Not (StringS Or ExpandStringS Or MultyStringS Or DwordS Or QwordS Or BinaryS) Then Return True
        Select Case Kind
            Case RegistryValueKind.String : Return StringS
            Case RegistryValueKind.ExpandString : Return ExpandStringS
            Case RegistryValueKind.MultiString : Return MultyStringS
            Case RegistryValueKind.DWord : Return DwordS
            Case RegistryValueKind.QWord : Return QwordS
            Case RegistryValueKind.Binary : Return BinaryS
        End Select
        Return False
    End Function

    Private Function Matches(ByVal sText As String) As Boolean
        If String.IsNullOrEmpty(SearchString) Then Return True
        Return If(sText, "").IndexOf(SearchString, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

End Class
