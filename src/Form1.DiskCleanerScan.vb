Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---Disk cleaner scan
    ' Folders the scan starts from (checked drives, application data folders): ClearDiskJ never
    ' removes them. Paths are kept as NormDCPath gives them.
    Private DCRoots As New List(Of String)
    ' Files and folders of Data\FSIgnore.jc ("text‡¦‡code" a line).
    Private DCIgnore As New List(Of String)
    ' File masks of the checked file types ("*.tmp", ...).
    Private DCMasks As New List(Of String)
    Private DCFilesSeen As Integer

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Structure SHQUERYRBINFO
        Public cbSize As Integer
        Public i64Size As Long
        Public i64NumItems As Long
    End Structure

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Structure INTERNET_CACHE_ENTRY_INFO
        Public dwStructSize As Integer
        Public lpszSourceUrlName As IntPtr
        Public lpszLocalFileName As IntPtr
        Public CacheEntryType As Integer
        Public dwUseCount As Integer
        Public dwHitRate As Integer
        Public dwSizeLow As Integer
        Public dwSizeHigh As Integer
    End Structure

    Private Declare Auto Function SHQueryRecycleBin Lib "shell32.dll" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO) As Integer
    Private Declare Auto Function FindFirstUrlCacheEntry Lib "wininet.dll" (ByVal lpszUrlSearchPattern As String, ByVal lpFirstCacheEntryInfo As IntPtr, ByRef lpdwFirstCacheEntryInfoBufferSize As Integer) As IntPtr
    Private Declare Auto Function FindNextUrlCacheEntry Lib "wininet.dll" (ByVal hEnumHandle As IntPtr, ByVal lpNextCacheEntryInfo As IntPtr, ByRef lpdwNextCacheEntryInfoBufferSize As Integer) As Boolean
    Private Declare Auto Function FindCloseUrlCache Lib "wininet.dll" (ByVal hEnumHandle As IntPtr) As Boolean
    Private Declare Auto Function DeleteUrlCacheEntry Lib "wininet.dll" (ByVal lpszUrlName As String) As Boolean

    ''' <summary>
    ''' Starts or stops the junk-file scan, as StartHistoryScans does: with a scan running
    ''' (status 1) the call stops it, otherwise it fills ListView9 from the checked applications'
    ''' data (ScanDiskList(0) and the settings tree) and the checked drives (ScanDiskList(1) and
    ''' the entries from 2 on) searched for the checked file types.
    ''' </summary>
    Friend Sub StartDiskCScans()
        If DiskCleanScannStatus = 1 Then
            DiskCleanScannStatus = 0
            StopFingFileAndFolder()
            Button39.Text = LanguageBD(147)
            Exit Sub
        End If
        If ScanDiskList Is Nothing Then GetScanDiskList()
        If Not OneUPDAppDB Then
            GetDB()
            OneUPDAppDB = True
        End If
        DiskCleanScannStatus = 1
        NowAutoScanRun1 = True
        StopSearchFS = 0
        StopIEsEARCH = 0
        Button39.Text = LanguageBD(185)
        ListView9.Items.Clear()
        AllSizeF = 0
        DCFilesSeen = 0
        DCRoots.Clear()
        LoadDCIgnore()
        LoadDCMasks()
        If Form6.Visible Then ScanDRvOneC = True

        ' The locations: application data first, then the drives.
        Dim Apps As New List(Of AppDB)
        If Split(ScanDiskList(0), "|")(1) = "1" Then
            For Each NowApp As AppDB In theAPP
                If NowApp.App_id.ToLower = NowApp.AppID.ToLower And NowApp.SelForFind = "1" Then
                    If NowApp.iShowChildData.ToLower <> "true" OrElse sGetINI(AppPath(False) & ConfPatch, "DBapp", NowApp.App_id, "1") = "1" Then Apps.Add(NowApp)
                End If
            Next
        End If
        Dim Drives As New List(Of String)
        If Split(ScanDiskList(1), "|")(1) = "1" And DCMasks.Count > 0 Then
            For i As Integer = 2 To UBound(ScanDiskList)
                If ScanDiskList(i) IsNot Nothing Then
                    Dim sAPP() As String = Split(ScanDiskList(i), "|")
                    If sAPP(1) = "1" And Not (IgnRemDrvs = 1 And IsRemovableDrive(sAPP(0))) Then
                        Drives.Add(sAPP(0))
                        DCRoots.Add(NormDCPath(sAPP(0)))
                    End If
                End If
            Next
        End If

        templbl3 = LanguageBD(156)
        Label26.Text = templbl3
        Label26.Visible = True
        Timer5.Enabled = True
        ProgressBar6.Style = ProgressBarStyle.Blocks
        ProgressBar6.Minimum = 0
        ProgressBar6.Value = 0
        ProgressBar6.Step = 1
        ProgressBar6.Maximum = Apps.Count + Drives.Count + 1
        ProgressBar6.Visible = True
        If Form6.Visible Then
            Form6.ProgressBar1.Maximum = ProgressBar6.Maximum
            Form6.ProgressBar1.Value = 0
        End If
        UpdateDCInfo(0)

        ListView9.BeginUpdate()
        For Each NowApp As AppDB In Apps
            If StopSearchFS = 1 Then Exit For
            If Form6.Visible Then
                Form6.Label2.Text = LanguageBD(190) & " " & NowApp.App_name
                templbl = Form6.Label2.Text
            End If
            Dim sName As String = NowApp.App_name & " - " & NowApp.iDataName
            ' Windows-only sources: where the API is missing the location is skipped.
            Try
                Select Case NowApp.iDef.ToLower
                    Case "::recyclebin"
                        Dim rb As New SHQUERYRBINFO
                        rb.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(rb)
                        If SHQueryRecycleBin(Nothing, rb) = 0 And (rb.i64NumItems > 0 Or rb.i64Size > 0) Then
                            AddDCItem(sName, "Recycle Bin", rb.i64Size, "Recycle Bin")
                        End If
                    Case "::ie"
                        FindIECache(sName)
                    Case Else
                        For Each sFolder As String In DataFolders(NowApp.iDef)
                            DCRoots.Add(NormDCPath(sFolder))
                            Dim sMask As String = NowApp.iDef.Substring(NowApp.iDef.LastIndexOf("\") + 1)
                            FindDCFiles(sFolder, New List(Of String)(New String() {sMask}), sName, "True")
                        Next
                End Select
            Catch ex As Exception
            End Try
            ProgressBar6.PerformStep()
        Next
        For Each sDrive As String In Drives
            If StopSearchFS = 1 Then Exit For
            If Form6.Visible Then
                Form6.Label2.Text = LanguageBD(190) & " " & sDrive
                templbl = Form6.Label2.Text
            End If
            FindDCFiles(sDrive, DCMasks, "", "False")
            ProgressBar6.PerformStep()
        Next
        ListView9.EndUpdate()

        Timer5.Enabled = False
        Label26.Visible = False
        ProgressBar6.Value = ProgressBar6.Maximum
        ProgressBar6.Visible = False
        ScanDRvOneC = False
        DiskCleanScannStatus = 0
        NowAutoScanRun1 = False
        Button39.Text = LanguageBD(147)
        UpdateDCInfo(1)
    End Sub

    ''' <summary>Stops the running file, folder and IE cache searches.</summary>
    Private Sub StopFingFileAndFolder()
        StopSearchFS = 1
        StopIEsEARCH = 1
    End Sub

    ''' <summary>
    ''' Shows the found count and size on ToolStripLabel2. Mode 1 (scan done) also sums the checked
    ''' rows into DiskClrAllSelSize and shows it on Form6.
    ''' </summary>
    Private Sub UpdateDCInfo(ByVal iMode As Integer)
        If AllSizeF > 0 Then
            ToolStripLabel2.Text = LanguageBD(164) & " " & ListView9.Items.Count & " | " & GetSize(AllSizeF)
        Else
            ToolStripLabel2.Text = LanguageBD(164) & " " & ListView9.Items.Count
        End If
        If iMode = 1 Then
            DiskClrAllSelSize = 0
            For i As Integer = 0 To ListView9.Items.Count - 1
                If ListView9.Items(i).Checked Then DiskClrAllSelSize += Val(ListView9.Items(i).Tag)
            Next
            If Form6.Visible Then Form6.LinkLabel32.Text = LanguageBD(203) & ": " & GetSize(DiskClrAllSelSize)
        End If
    End Sub

    ''' <summary>One row of ListView9 as ClearDiskJ reads it: path, size in Tag, kind in SubItems(1).Tag.</summary>
    Private Sub AddDCItem(ByVal sName As String, ByVal sPath As String, ByVal dSize As Double, ByVal sKind As String)
        Dim Itm As ListViewItem = ListView9.Items.Add(sName)
        Itm.SubItems.Add(sPath)
        Itm.SubItems(1).Tag = sKind
        Itm.SubItems.Add(GetSize(dSize))
        Itm.Tag = dSize.ToString
        Itm.Checked = True
        Itm.IndentCount = 1
        AllSizeF += dSize
    End Sub

    ''' <summary>
    ''' Lists the files under sRoot whose names fit a mask, walking its folders (links and
    ''' ignored paths skipped). Paths are built with "\" as ClearDiskJ splits them.
    ''' </summary>
    Private Sub FindDCFiles(ByVal sRoot As String, ByVal Masks As List(Of String), ByVal sName As String, ByVal sKind As String)
        Dim Folders As New Stack(Of String)
        Folders.Push(sRoot)
        Do While Folders.Count > 0
            If StopSearchFS = 1 Then Exit Do
            Dim sFolder As String = Folders.Pop()
            If IsDCIgnored(sFolder) Then Continue Do
            Dim sBase As String = sFolder
            If Not (sBase.EndsWith("\") Or sBase.EndsWith("/")) Then sBase = sBase & "\"
            Try
                For Each sFile As String In System.IO.Directory.GetFiles(sFolder)
                    Dim sFileName As String = System.IO.Path.GetFileName(sFile)
                    For Each sMask As String In Masks
                        If sMask = "*.*" OrElse LCase(sFileName) Like LCase(sMask) Then
                            Dim sPath As String = sBase & sFileName
                            If Not IsDCIgnored(sPath) Then
                                If sName = "" Then
                                    AddDCItem(sMask, sPath, New System.IO.FileInfo(sPath).Length, sKind)
                                Else
                                    AddDCItem(sName, sPath, New System.IO.FileInfo(sPath).Length, sKind)
                                End If
                            End If
                            Exit For
                        End If
                    Next
                    DCFilesSeen += 1
                    If DCFilesSeen Mod 200 = 0 Then
                        UpdateDCInfo(0)
                        Application.DoEvents()
                        If StopSearchFS = 1 Then Exit Do
                    End If
                Next
                Dim Subs() As String = System.IO.Directory.GetDirectories(sFolder)
                For i As Integer = Subs.Length - 1 To 0 Step -1
                    If (System.IO.File.GetAttributes(Subs(i)) And System.IO.FileAttributes.ReparsePoint) = 0 Then
                        Folders.Push(sBase & System.IO.Path.GetFileName(Subs(i)))
                    End If
                Next
            Catch ex As Exception
                ' A folder that cannot be read is skipped.
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' The folders of a data location "folder\mask": environment variables expanded (a location
    ''' with one left over does not exist here), a "*" or "?" in a folder name matches any folder.
    ''' </summary>
    Private Function DataFolders(ByVal sDef As String) As List(Of String)
        Dim Found As New List(Of String)
        Dim sPath As String = Environment.ExpandEnvironmentVariables(sDef)
        If InStr(sPath, "%") <> 0 Or InStr(sPath, "\") = 0 Then Return Found
        Dim Parts() As String = Split(sPath.Substring(0, sPath.LastIndexOf("\")), "\")
        Found.Add(Parts(0))
        For i As Integer = 1 To UBound(Parts)
            Dim NextF As New List(Of String)
            For Each sFolder As String In Found
                If Parts(i).Contains("*") Or Parts(i).Contains("?") Then
                    If System.IO.Directory.Exists(sFolder) Then
                        For Each sSub As String In System.IO.Directory.GetDirectories(sFolder, Parts(i))
                            NextF.Add(sFolder & "\" & System.IO.Path.GetFileName(sSub))
                        Next
                    End If
                Else
                    NextF.Add(sFolder & "\" & Parts(i))
                End If
            Next
            Found = NextF
        Next
        Found.RemoveAll(Function(s As String) Not System.IO.Directory.Exists(s))
        Return Found
    End Function

    ''' <summary>Lists the Internet Explorer cache entries (rows with the kind "IE").</summary>
    Private Sub FindIECache(ByVal sName As String)
        Dim iSize As Integer = 0
        Dim hFind As IntPtr = FindFirstUrlCacheEntry(Nothing, IntPtr.Zero, iSize)
        If iSize <= 0 Then Exit Sub
        Dim pBuf As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(iSize)
        Try
            hFind = FindFirstUrlCacheEntry(Nothing, pBuf, iSize)
            If hFind = IntPtr.Zero Then Exit Sub
            Do
                If StopIEsEARCH = 1 Then Exit Do
                Dim ce As INTERNET_CACHE_ENTRY_INFO = System.Runtime.InteropServices.Marshal.PtrToStructure(pBuf, GetType(INTERNET_CACHE_ENTRY_INFO))
                AddDCItem(sName, System.Runtime.InteropServices.Marshal.PtrToStringAuto(ce.lpszSourceUrlName), ce.dwSizeLow, "IE")
                Application.DoEvents()
                Dim iNext As Integer = iSize
                If Not FindNextUrlCacheEntry(hFind, pBuf, iNext) Then
                    If iNext <= iSize Then Exit Do
                    ' A larger entry: the buffer grows and the same entry is read again.
                    System.Runtime.InteropServices.Marshal.FreeHGlobal(pBuf)
                    iSize = iNext
                    pBuf = System.Runtime.InteropServices.Marshal.AllocHGlobal(iSize)
                    If Not FindNextUrlCacheEntry(hFind, pBuf, iNext) Then Exit Do
                End If
            Loop
            FindCloseUrlCache(hFind)
        Finally
            System.Runtime.InteropServices.Marshal.FreeHGlobal(pBuf)
        End Try
    End Sub

    ''' <summary>Masks of the checked built-in types and of the checked user types ([DCUserFileType]).</summary>
    Private Sub LoadDCMasks()
        DCMasks.Clear()
        For i As Integer = 0 To UBound(ScanFileTypeList)
            If ScanFileTypeCheck(i) = "1" Then DCMasks.Add(ScanFileTypeList(i))
        Next
        For Each sKey As String In sGetINIAllKeyInSection(AppPath(False) & ConfPatch, "DCUserFileType")
            If sKey.Trim <> "" Then
                If sGetINI(AppPath(False) & ConfPatch, "DCUserFileType", sKey, "0") = "1" Then DCMasks.Add("*" & Replace(sKey.Trim, ":", "="))
            End If
        Next
    End Sub

    Private Sub LoadDCIgnore()
        DCIgnore.Clear()
        Dim sFile As String = AppPath(False) & "Data\FSIgnore.jc"
        If Not System.IO.File.Exists(sFile) Then Exit Sub
        For Each sLine As String In System.IO.File.ReadAllLines(sFile, System.Text.Encoding.UTF8)
            Dim sPath As String = Split(sLine, "‡¦‡")(0).Trim
            If sPath <> "" Then DCIgnore.Add(NormDCPath(sPath))
        Next
    End Sub

    ''' <summary>True for a path on the files/folders ignore list or inside a folder on it.</summary>
    Private Function IsDCIgnored(ByVal sPath As String) As Boolean
        Dim sNorm As String = NormDCPath(sPath)
        For Each sIgn As String In DCIgnore
            If sNorm = sIgn Or sNorm.StartsWith(sIgn & "\") Then Return True
        Next
        Return False
    End Function

    ''' <summary>A path for comparing: "\" separators, no trailing "\", lower case.</summary>
    Private Function NormDCPath(ByVal sPath As String) As String
        sPath = Replace(sPath, "/", "\").Trim.ToLower
        If sPath.Length > 1 Then sPath = sPath.TrimEnd("\"c)
        Return sPath
    End Function

    Private Function IsRemovableDrive(ByVal sDrive As String) As Boolean
        Try
            Return New System.IO.DriveInfo(sDrive).DriveType = System.IO.DriveType.Removable
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Clears the read-only attribute so the file or folder can be deleted.</summary>
    Private Sub DRO(ByVal sPath As String)
        If System.IO.File.Exists(sPath) Then
            System.IO.File.SetAttributes(sPath, System.IO.FileAttributes.Normal)
        ElseIf System.IO.Directory.Exists(sPath) Then
            System.IO.File.SetAttributes(sPath, System.IO.FileAttributes.Directory)
        End If
    End Sub

    ''' <summary>
    ''' True for a drive root or checked drive entry, and for the system's own folders (Windows,
    ''' system, program files, the profile and its application data, temp).
    ''' </summary>
    Private Function IsSysPath(ByVal sPath As String) As Boolean
        Dim sNorm As String = NormDCPath(sPath)
        If sNorm = "" Or sNorm = "\" Or (sNorm.Length <= 3 And sNorm.EndsWith(":")) Then Return True
        If ScanDiskList IsNot Nothing Then
            For i As Integer = 2 To UBound(ScanDiskList)
                If ScanDiskList(i) IsNot Nothing Then
                    If sNorm = NormDCPath(Split(ScanDiskList(i), "|")(0)) Then Return True
                End If
            Next
        End If
        For Each sf As Environment.SpecialFolder In New Environment.SpecialFolder() {Environment.SpecialFolder.Windows, _
                Environment.SpecialFolder.System, Environment.SpecialFolder.ProgramFiles, Environment.SpecialFolder.UserProfile, _
                Environment.SpecialFolder.ApplicationData, Environment.SpecialFolder.LocalApplicationData, _
                Environment.SpecialFolder.CommonApplicationData, Environment.SpecialFolder.DesktopDirectory, _
                Environment.SpecialFolder.MyDocuments}
            Dim sSys As String = Environment.GetFolderPath(sf)
            If sSys <> "" AndAlso sNorm = NormDCPath(sSys) Then Return True
        Next
        Return sNorm = NormDCPath(System.IO.Path.GetTempPath())
    End Function

    Private Function IsEmptyFolder(ByVal sPath As String) As Boolean
        If Not System.IO.Directory.Exists(sPath) Then Return False
        Return System.IO.Directory.GetFileSystemEntries(sPath).Length = 0
    End Function

    ''' <summary>True for a folder the clean must keep: a scan location or one on the ignore list.</summary>
    Private Function NotDelF(ByVal sPath As String) As Boolean
        Return DCRoots.Contains(NormDCPath(sPath)) Or IsDCIgnored(sPath)
    End Function

    Private Sub delurlcache(ByVal sUrl As String)
        DeleteUrlCacheEntry(sUrl)
    End Sub
End Class
