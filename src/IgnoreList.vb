''' <summary>The ignore lists: registry keys (type 0), files and folders (type 1), file types (type 2).</summary>
Module IgnoreList
    Public Enum IgnoredLoad
        InListView = 0
        InMemory = 1
    End Enum

    ''' <summary>
    ''' Reads an ignore file, one "text‡¦‡code" entry a line. InListView fills Form7.ListView1 (Tag =
    ''' code); InMemory fills IgnoreListReg for the registry list (type 0), which IgnoredList reads
    ''' up to its last but one element. A missing file leaves the list empty.
    ''' </summary>
    Public Sub GetIgnore(ByVal sFile As String, ByVal LoadMode As IgnoredLoad, ByVal iType As Integer, ByVal bFlag As Boolean)
        Dim sAll As String = ""
        If System.IO.File.Exists(sFile) Then sAll = System.IO.File.ReadAllText(sFile, System.Text.Encoding.UTF8)
        Select Case LoadMode
            Case IgnoredLoad.InMemory
                If iType = 0 Then
                    If sAll = "" Then
                        IgnoreListReg = Nothing
                    Else
                        IgnoreListReg = Split(sAll, vbCrLf)
                    End If
                End If
            Case IgnoredLoad.InListView
                Dim Lines() As String = Split(sAll, vbCrLf)
                For Each sLine As String In Lines
                    Dim rez() As String = Split(sLine, "‡¦‡")
                    If UBound(rez) = 1 AndAlso Trim(rez(0)) <> "" Then AddIgnoreRow(rez(0), rez(1), iType)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Writes one entry to an ignore file: bNewFile starts the file anew (Form7 rewrites its whole
    ''' list that way), otherwise the entry is appended. bUserAdd (a new entry from Form7's Add or
    ''' Form1's context menu) also shows it in Form7's list when that form is open.
    ''' </summary>
    Public Sub AddInIgnore(ByVal sFile As String, ByVal sText As String, ByVal sCode As String, ByVal bNewFile As Boolean, ByVal bUserAdd As Boolean, ByVal iType As Integer)
        Dim sLine As String = sText & "‡¦‡" & sCode & vbCrLf
        If bNewFile Then
            System.IO.File.WriteAllText(sFile, sLine, System.Text.Encoding.UTF8)
        Else
            System.IO.File.AppendAllText(sFile, sLine, System.Text.Encoding.UTF8)
        End If
        If bUserAdd AndAlso Form7 IsNot Nothing AndAlso Form7.Visible AndAlso CurentIgnoreType = iType Then
            AddIgnoreRow(sText, sCode, iType)
        End If
    End Sub

    ''' <summary>One row of Form7.ListView1: the text and the type Form7's duplicate check compares.</summary>
    Private Sub AddIgnoreRow(ByVal sText As String, ByVal sCode As String, ByVal iType As Integer)
        Dim t As String = LanguageBD(295)
        If iType = 0 Then
            Select Case sCode
                Case "1" : t = "Key"
                Case "2" : t = "Value name"
                Case "3" : t = "Data"
            End Select
        End If
        Dim it As ListViewItem = Form7.ListView1.Items.Add(sText)
        it.SubItems.Add(t)
        it.Tag = sCode
    End Sub
End Module
