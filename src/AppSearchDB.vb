''' <summary>The database of applications whose cache and temporary data the disk cleaner knows.</summary>
Module AppSearchDB
    ''' <summary>
    ''' One data location of an application, one line of Data\AppDB.jc. The records of one
    ''' application follow each other, and those of one data item share its iDataID.
    ''' </summary>
    Public Class AppDB
        Public App_id As String
        ' App_id when the application is found on this computer (iDefA), otherwise "".
        Public AppID As String
        Public App_name As String
        Public iShowChildData As String
        ' "languageIndex;icon in base64" of the application and of the data item.
        Public iLngA As String
        Public iLng As String
        ' Where the application is found ("" = always) and the data location (folder\mask).
        Public iDefA As String
        Public iDef As String
        Public iDataName As String
        Public iDataID As String
        ' "1"/"0", kept in Config.set [DBapp] under the settings tree node's Tag.
        Public SelForFind As String = "1"
        Public IgnFile As String = ""
    End Class

    Public theAPP As New List(Of AppDB)

    ''' <summary>Loads Data\AppDB.jc into theAPP; a missing file leaves it empty.</summary>
    Public Sub GetDB()
        theAPP.Clear()
        Dim sFile As String = AppPath(False) & "Data\AppDB.jc"
        If Not System.IO.File.Exists(sFile) Then Exit Sub
        For Each sLine As String In System.IO.File.ReadAllLines(sFile, System.Text.Encoding.UTF8)
            If sLine.Trim = "" Or sLine.StartsWith(";") Then Continue For
            Dim f() As String = Split(sLine, "|")
            If UBound(f) < 8 Then Continue For
            Dim NowApp As New AppDB
            With NowApp
                .App_id = f(0)
                .App_name = f(1)
                .iShowChildData = f(2)
                .iLngA = f(3)
                .iDefA = f(4)
                .iDataID = f(5)
                .iDataName = f(6)
                .iLng = f(7)
                .iDef = f(8)
                If UBound(f) > 8 Then .IgnFile = f(9)
                If AppFound(.iDefA) Then .AppID = .App_id Else .AppID = ""
                If .iShowChildData.ToLower = "true" Then
                    .SelForFind = sGetINI(AppPath(False) & ConfPatch, "DBapp", .App_id & .iDataID, "1")
                Else
                    .SelForFind = sGetINI(AppPath(False) & ConfPatch, "DBapp", .App_id, "1")
                End If
            End With
            theAPP.Add(NowApp)
        Next
    End Sub

    ''' <summary>True when one of the ";"-separated paths exists (an empty list always).</summary>
    Private Function AppFound(ByVal sDefA As String) As Boolean
        If sDefA.Trim = "" Then Return True
        For Each sPath As String In Split(sDefA, ";")
            sPath = Environment.ExpandEnvironmentVariables(sPath.Trim)
            If sPath <> "" And InStr(sPath, "%") = 0 Then
                If System.IO.Directory.Exists(sPath) Or System.IO.File.Exists(sPath) Then Return True
            End If
        Next
        Return False
    End Function

    Public Function GetPicDB(ByVal sBase64 As String) As Image
        Return Image.FromStream(New System.IO.MemoryStream(Convert.FromBase64String(sBase64.Trim)))
    End Function

    ''' <summary>
    ''' Fills ScanDiskList: "soft" (the applications), "hdrive" (the drives) and one entry per fixed
    ''' or removable drive, "key|checked|caption", the checks from Config.set [DiskCleaner]; and the
    ''' checks of the built-in file types ([DiskCleaner] 10000 + index, as Form7 writes them).
    ''' </summary>
    Public Sub GetScanDiskList()
        Dim sConf As String = AppPath(False) & ConfPatch
        Dim Lst As New List(Of String)
        Lst.Add("soft|" & sGetINI(sConf, "DiskCleaner", "soft", "1") & "|Applications")
        Lst.Add("hdrive|" & sGetINI(sConf, "DiskCleaner", "hdrive", "1") & "|Hard drives")
        For Each d As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
            If d.DriveType = System.IO.DriveType.Fixed Or d.DriveType = System.IO.DriveType.Removable Then
                Lst.Add(d.Name & "|" & sGetINI(sConf, "DiskCleaner", d.Name, "1") & "|" & d.Name)
            End If
        Next
        ScanDiskList = Lst.ToArray
        For i As Integer = 0 To UBound(ScanFileTypeCheck)
            ScanFileTypeCheck(i) = sGetINI(sConf, "DiskCleaner", (i + 10000).ToString, ScanFileTypeCheck(i))
        Next
    End Sub
End Module
