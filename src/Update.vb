''' <summary>The update check: the latest version and files from the update source.</summary>
Module Update
    ''' <summary>The MD5 of a file as 32 lower-case hex digits.</summary>
    Public Function GetMD5Checksum(ByVal sPath As String) As String
        Using md As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create, f As IO.FileStream = IO.File.OpenRead(sPath)
            Return BitConverter.ToString(md.ComputeHash(f)).Replace("-", "").ToLower
        End Using
    End Function

    ''' <summary>
    ''' The update source: Config.set [CheckUPD] Server, a base address holding update.ini and
    ''' the files it lists. The vendor's server can't be had; the default points at this machine,
    ''' where the stand-in in stubs\UpdateServer.vb serves.
    ''' </summary>
    Public Function UpdateSource() As String
        Dim s As String = sGetINI(AppPath(False) & ConfPatch, "CheckUPD", "Server", "http://localhost:8765/jcleaner/")
        If Not s.EndsWith("/") Then s &= "/"
        Return s
    End Function

    ''' <summary>
    ''' Asks the update source for update.ini: [Update] Version and WhatNew ("|" for a new line),
    ''' [Files] one "path|description|md5" each (path under the program's folder). False when the
    ''' source can't be reached or gives no version.
    ''' </summary>
    Public Function GetUpdateInfo(ByRef sLastVer As String, ByRef sWhatNew As String, ByRef Files As List(Of String())) As Boolean
        Files = New List(Of String())
        Dim sIni As String = IO.Path.GetTempFileName
        Try
            Using w As New Net.WebClient
                w.DownloadFile(UpdateSource() & "update.ini", sIni)
            End Using
            sLastVer = sGetINI(sIni, "Update", "Version", "")
            sWhatNew = sGetINI(sIni, "Update", "WhatNew", "").Replace("|", vbNewLine)
            For Each sKey As String In sGetINIAllKeyInSection(sIni, "Files")
                Dim f() As String = (sGetINI(sIni, "Files", sKey, "") & "||").Split("|"c)
                If f(0).Trim <> "" Then Files.Add(New String() {f(0).Trim, f(1), f(2).Trim.ToLower})
            Next
            Return sLastVer <> ""
        Catch
            Return False
        Finally
            IO.File.Delete(sIni)
        End Try
    End Function

    ''' <summary>True when the source's version is above this program's (Application.ProductVersion).</summary>
    Public Function IsNewVersion(ByVal sLastVer As String) As Boolean
        Dim vLast As Version = Nothing, vCur As Version = Nothing
        ' Only the numbers count: a build suffix ("1.2.3+abc") is left out.
        If Not Version.TryParse(Text.RegularExpressions.Regex.Match(sLastVer, "^[\d.]+").Value.TrimEnd("."c), vLast) Or _
           Not Version.TryParse(Text.RegularExpressions.Regex.Match(Application.ProductVersion, "^[\d.]+").Value.TrimEnd("."c), vCur) Then Return False
        Return vLast > vCur
    End Function

    ''' <summary>True when a listed file is missing here or its MD5 differs from the listed one.</summary>
    Public Function IsNewFile(ByVal f() As String) As Boolean
        Dim sLocal As String = AppPath(False) & f(0)
        If Not IO.File.Exists(sLocal) Then Return True
        Return f(2) <> "" AndAlso GetMD5Checksum(sLocal) <> f(2)
    End Function

    ''' <summary>Fetches one listed file from the update source into the program's folder.</summary>
    Public Sub DownloadUpdateFile(ByVal sPath As String)
        Dim sLocal As String = AppPath(False) & sPath
        IO.Directory.CreateDirectory(sLocal.Substring(0, sLocal.LastIndexOfAny(New Char() {"\"c, "/"c})))
        Using w As New Net.WebClient
            w.DownloadFile(UpdateSource() & "files/" & sPath.Replace("\", "/"), sLocal)
        End Using
        ' The application database is read again after an update brings a new one.
        If sPath.ToLower.EndsWith(".jc") Then
            OneUPDAppDB = False
            RefreshListAfrerUPD = True
        End If
    End Sub

    ''' <summary>
    ''' The start-up check the general settings page switches on: with [CheckUPD] Ver on
    ''' (SettingAPP(2), CheckAutoUPDLastVer) a newer version opens Form13; with NewFile on as well
    ''' (SettingAPP(3), CheckAutoUPDLastFile) so do new components. Nothing shows otherwise, nor
    ''' when the source can't be reached.
    ''' </summary>
    Public Sub CheckUpdateAtStartUp()
        If Not (CheckAutoUPDLastVer = 1 Or SettingAPP(2) = "1") Then Exit Sub
        Dim sLast As String = "", sNew As String = "", Files As List(Of String()) = Nothing
        If Not GetUpdateInfo(sLast, sNew, Files) Then Exit Sub
        Dim bShow As Boolean = IsNewVersion(sLast)
        If Not bShow And (CheckAutoUPDLastFile = 1 Or SettingAPP(3) = "1") Then bShow = Files.Exists(Function(f) IsNewFile(f))
        If Not bShow Then Exit Sub
        ShowUPDwindow = 1
        FormUPDloadType = 2
        Form13.ShowDialog(Form1)
        Form13.Dispose()
    End Sub
End Module
