''' <summary>VReg, the registry search every scan runs through, on keys under HKCU.</summary>
Public Class VRegTests
    Implements IDisposable

    Private Const Base As String = "Software\JCTest_vreg"
    ''' <summary>
    ''' Holds each hit as a lower-case "key|name|data|type" string. Search appends to this list and
    ''' returns it, so a second search in the same test also sees the earlier hits unless the list
    ''' is cleared.
    ''' </summary>
    Private Hits As New List(Of String)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the tree is rebuilt before every test and
    ''' removed in Dispose. It holds alpha\inner with a string value and beta with a string and a
    ''' DWORD.
    ''' </summary>
    Public Sub New()
        Registry.CurrentUser.DeleteSubKeyTree(Base, False)
        Using k = Registry.CurrentUser.CreateSubKey(Base & "\alpha\inner")
            k.SetValue("needle", "plain")
        End Using
        Using k = Registry.CurrentUser.CreateSubKey(Base & "\beta")
            k.SetValue("other", "has needle inside")
            k.SetValue("count", 7, RegistryValueKind.DWord)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(Base, False)
    End Sub

    Private Function Search(ByVal Flags As VReg.SEARCH_FLAGS, ByVal sFind As String, ByVal bRecurse As Boolean, Optional ByVal Setup As Action(Of VReg) = Nothing, Optional ByVal sSub As String = Base) As List(Of String)
        Dim v As New VReg
        v.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        v.SubKey = sSub
        v.SearchFlags = Flags
        v.SearchString = sFind
        v.RecurseSearch = bRecurse
        ' SearchWithoutValue is set only for a pure key-name search. SearchWithoutKeys is set
        ' whenever the key-name flag is absent. Setup can override any of these before the search
        ' runs.
        v.SearchWithoutValue = (Flags = VReg.SEARCH_FLAGS.KEY_NAME)
        v.SearchWithoutKeys = (Flags And VReg.SEARCH_FLAGS.KEY_NAME) = 0
        v.SearchThreadCount = 2
        If Setup IsNot Nothing Then Setup(v)
        AddHandler v.SearchFound, Sub(sRoot, sKey, sName, sValue, lFound, vType, TrN)
                                      Assert.Equal("HKEY_CURRENT_USER", sRoot)
                                      ' Every hit must report the HKCU root and a thread number
                                      ' within the two search threads.
                                      Assert.InRange(TrN, 1, 2)
                                      Hits.Add((sKey & "|" & sName & "|" & CStr(sValue) & "|" & vType).ToLower)
                                  End Sub
        v.DoSearch()
        Return Hits
    End Function

    <Fact>
    Public Sub KeyNamesOneLevelOrTheWholeTree()
        ' Without recursion, only the direct children alpha and beta match the empty string. With
        ' recursion, "INN" matches "inner" regardless of case.
        Assert.Equal({"software\jctest_vreg\alpha|||", "software\jctest_vreg\beta|||"}, Search(VReg.SEARCH_FLAGS.KEY_NAME, "", False).OrderBy(Function(s) s).ToArray)
        ' Clearing is needed because Search appends to the same Hits list.
        Hits.Clear()
        Assert.Equal({"software\jctest_vreg\alpha\inner|||"}, Search(VReg.SEARCH_FLAGS.KEY_NAME, "INN", True).ToArray)
    End Sub

    <Fact>
    Public Sub ValueNamesAndDataMatchTheSearchStringOncePerValue()
        ' "needle" matches the value name under inner and the data under beta, and each value is
        ' reported once.
        Dim r = Search(VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "needle", True)
        Assert.Equal({"software\jctest_vreg\alpha\inner|needle|plain|string", "software\jctest_vreg\beta|other|has needle inside|string"}, r.OrderBy(Function(s) s).ToArray)
    End Sub

    <Fact>
    Public Sub TypeSwitchesKeepOnlyTheirTypes()
        ' With DwordS on and an empty search string, only the DWORD value "count" is reported.
        Dim r = Search(VReg.SEARCH_FLAGS.VALUE_VALUE, "", True, Sub(v) v.DwordS = True)
        Assert.Equal({"software\jctest_vreg\beta|count|7|dword"}, r.ToArray)
    End Sub

    <Fact>
    Public Sub StopSearchEndsItAndAMissingKeyReportsNothing()
        Dim v As New VReg
        v.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        v.SubKey = Base
        v.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        v.RecurseSearch = True
        v.SearchWithoutValue = True
        Dim n As Integer = 0
        ' The handler stops the search at its first hit, so exactly one hit is counted although
        ' the tree has three keys.
        AddHandler v.SearchFound, Sub(a, b, c, d, e, f, g)
                                      n += 1
                                      v.StopSearch()
                                  End Sub
        v.DoSearch()
        Assert.Equal(1, n)
        ' A subkey that does not exist produces no hits rather than an error.
        Assert.Empty(Search(VReg.SEARCH_FLAGS.SEARCH_DEFAULT, "", True, Nothing, Base & "\missing"))
    End Sub
End Class
