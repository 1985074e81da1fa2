' Scans registry keys that hold recent-file and typed-entry lists, turning each match into a
' checked ListView7 row, and also runs the Button39 disk-scan button. StartHistoryScans is a
' toggle: while HistoryScannStatus is 1 it stops the active search; otherwise it walks the enabled
' entries of ScanHistoryList and calls FindRegHistory one or more times per entry. FindRegHistory
' sets up a fresh VReg in the WithEvents field VMRegHistoryFind and runs DoSearch, and the
' SearchFound handler appends each hit to TempArr and advances Iccv. CurrentHistoryC and
' CurrentHistoryIdentify must be set before each FindRegHistory call, because the handler stamps
' them onto every row. After the loop TempArr is trimmed to Iccv rows and added to ListView7 in
' one call.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works as a start/stop toggle keyed on HistoryScannStatus. Both paths end in the shared tail,
    ''' which trims TempArr, fills ListView7 from it, finishes the progress bars and sets the status
    ''' back to 0, so a stop still shows the rows gathered so far.
    ''' </summary>
    Public Sub StartHistoryScans()
        ' On Error Resume Next
        Me.Focus()
        ' Status 1 means a scan is running. Only the current VReg instance is stopped, because
        ' each FindRegHistory call replaces VMRegHistoryFind. Setting the WithEvents field to
        ' Nothing also detaches its SearchFound handler.
        If HistoryScannStatus = 1 Then
            HistoryScannStatus = 0
            Me.VMRegHistoryFind.StopSearch()
            Me.VMRegHistoryFind = Nothing
            Button40.Text = LanguageBD(147)
            NowAutoScanRun2 = False
        Else
            ' When Button9 is showing, its click handler is run before the history scan starts.
            If Me.Button9.Visible = True Then
                Button9_Click(Me, System.EventArgs.Empty)
            End If
            NowAutoScanRun2 = True
            HistoryScannStatus = 1
            Me.Button40.Text = LanguageBD(185)
            ' i counts the enabled entries and becomes the progress maximum.
            Dim i As Integer = 0
            Dim d As Integer
            ' TempArr is cut back to one slot and Iccv to 0. The first hit overwrites slot 0. With
            ' no hits, the final ReDim to Iccv - 1 = -1 leaves an empty array, so a stale row kept
            ' here never reaches ListView7.
            ReDim Preserve TempArr(0)
            ReDim TempStr(0)
            Iccv = 0
            Me.ProgressBar5.Minimum = 0
            Me.ProgressBar5.Maximum = 1
            Me.ProgressBar5.Value = 0
            Me.ToolStripLabel3.Text = LanguageBD(164) & " " & "0"
            ' SuspendLayout and BeginUpdate freeze the list while rows are gathered. The matching
            ' EndUpdate and ResumeLayout sit in the shared tail, after the bulk AddRange.
            ListView7.Items.Clear()
            ListView7.SuspendLayout()
            ListView7.BeginUpdate()
            ListView7.Items.Clear()
            Me.Label27.Visible = True
            ResizedForm()
            Me.ProgressBar5.Visible = True
            ' Counts the enabled entries to set the progress maximum, with the group rule of the
            ' next loop (from index 15 on, the flag at index 16 counts).
            For d = 0 To UBound(ScanHistoryCheck)
                If ScanHistoryCheck(If(d >= 15, 16, d)) = "1" Then
                    i = i + 1
                End If
            Next
            ' Example: with an upper bound of 34, three flags set among indexes 0-14 and flag 16
            ' set to "1", indexes 15 through 34 all count, giving 3 + 20 = 23 steps.
            Me.ProgressBar5.Maximum = i
            ' Form6's bar mirrors ProgressBar5 only while Form6 is visible, and the same
            ' visibility test guards every later update of it.
            If Form6.Visible = True Then
                Form6.ProgressBar2.Maximum = i
                Form6.ProgressBar2.Value = 0
            End If
            For d = 0 To UBound(ScanHistoryList)
                ' From index 15 on, each flag is overwritten with flag 16, so one setting switches
                ' the whole tail group on or off. At d = 15 this copies flag 16 before 16 itself
                ' is visited, and at d = 16 it rewrites 16 with its own value.
                If d >= 15 Then
                    If ScanHistoryCheck(16) = "0" Then
                        ScanHistoryCheck(d) = "0"
                    Else
                        ScanHistoryCheck(d) = "1"
                    End If
                End If
                If ScanHistoryCheck(d) = "1" Then
                    ' The status is checked again for each entry. Once it is 0, the remaining
                    ' entries are skipped with no progress step, though the loop still runs to its
                    ' end.
                    If HistoryScannStatus = 1 Then
                        If Form6.Visible = True Then
                            Form6.Label2.Text = LanguageBD(190) & " " & ScanHistoryList(d)
                            templbl = Form6.Label2.Text
                        End If
                        ' The entry name goes to templbl4, Label27 and CurrentHistoryC. The
                        ' SearchFound handler uses CurrentHistoryC as the first-column text of
                        ' every row found for this entry.
                        templbl4 = ScanHistoryList(d)
                        Me.Timer6.Enabled = True
                        Me.Label27.Text = ScanHistoryList(d)
                        Me.CurrentHistoryC = ScanHistoryList(d)
                        ' Each case sets CurrentHistoryIdentify, which becomes the Tag of every
                        ' row found for the entry, then searches one or more keys. Cases with
                        ' several calls merge hits from all their keys under one tag and caption.
                        Select Case d
                            Case 0
                                Me.CurrentHistoryIdentify = 30
                                ' Arguments in order: hive, subkey, parts to match, search string,
                                ' RecurseSearch, SearchWithoutKeys, SearchWithoutValue. Entry 0 is
                                ' the only one passing False for all three Booleans.
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\RecentDocs", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, False, False)
                            Case 1
                                Me.CurrentHistoryIdentify = 26
                                ' Entries 1 and 2 are the only ones with RecurseSearch True, so
                                ' hits from subkeys below the path are collected too.
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", True, False, True)
                            Case 2
                                CurrentHistoryIdentify = 34
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\UserAssist", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", True, False, True)
                            Case 3
                                Me.CurrentHistoryIdentify = 35
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\Wallpaper\MRU", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                ' This second search adds the KEY_NAME bit and a search string.
                                ' FindRegHistory turns the KEY_NAME bit into ScanKey = False.
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\Wallpapers", VReg.SEARCH_FLAGS.KEY_NAME Or VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "BackgroundHistory", False, True, False)
                            Case 4
                                CurrentHistoryIdentify = 33
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\RunMRU", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 5
                                CurrentHistoryIdentify = 39
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\StreamMRU", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 6
                                Me.CurrentHistoryIdentify = 41
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\TypedPaths", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 7
                                Me.CurrentHistoryIdentify = 38
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Microsoft Management Console\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 8
                                Me.CurrentHistoryIdentify = 31
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Internet Explorer\TypedURLs", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 9
                                Me.CurrentHistoryIdentify = 36
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\MediaPlayer\Player\RecentFileList", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 10
                                Me.CurrentHistoryIdentify = 28
                                ' Only value names are matched here, against the search string
                                ' "File". Value data is left out of the flags.
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Paint\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME, "File", False, True, False)
                            Case 11
                                Me.CurrentHistoryIdentify = 40
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Wordpad\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME, "File", False, True, False)
                            Case 12
                                Me.CurrentHistoryIdentify = 37
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Direct3D\MostRecentApplication", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\Microsoft\DirectDraw\MostRecentApplication", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                ' Entry 12 queries the same two subkeys under both CurrentUser and
                                ' LocalMachine: four searches whose hits all share tag 37.
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\DirectDraw\MostRecentApplication", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                Me.FindRegHistory(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Microsoft\Direct3D\MostRecentApplication", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 13
                                CurrentHistoryIdentify = 79
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Office\12.0\Word\File MRU", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 14
                                CurrentHistoryIdentify = 67
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Office\12.0\Excel\File MRU", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Office\11.0\Excel\Recent Files", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 15
                                CurrentHistoryIdentify = 74
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Office\12.0\PowerPoint\File MRU", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Office\11.0\PowerPoint\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 16
                                CurrentHistoryIdentify = 65
                                ' The three calls share flags, search string and Booleans and
                                ' differ only in subkey, so each of the three keys is searched in
                                ' turn with identical settings.
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\Acrobat Reader\8.0\AVGeneral\cRecentFiles", VReg.SEARCH_FLAGS.KEY_NAME Or VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "tDIText", False, False, True)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\Adobe Acrobat\9.0\AVGeneral\cRecentFiles", VReg.SEARCH_FLAGS.KEY_NAME Or VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "tDIText", False, False, True)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\Acrobat Reader\10.0\AVGeneral\cRecentFiles", VReg.SEARCH_FLAGS.KEY_NAME Or VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "tDIText", False, False, True)
                            Case 17
                                CurrentHistoryIdentify = 70
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Foxit Software\Foxit Reader\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 18
                                CurrentHistoryIdentify = 78
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Nico Mak Computing\WinZip\filemenu", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Nico Mak Computing\WinZip\jobhistory", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 19
                                CurrentHistoryIdentify = 82
                                ' The same key is searched twice with different value-name search
                                ' strings, and hits from both runs land under tag 82.
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\XnView\Start", VReg.SEARCH_FLAGS.VALUE_NAME, "FileName_", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\XnView\Start", VReg.SEARCH_FLAGS.VALUE_NAME, "DirName_", False, True, False)
                            Case 20
                                CurrentHistoryIdentify = 81
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Xara\Xtreme\5.1\Options\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 21
                                CurrentHistoryIdentify = 72
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PowerArchiverInt\Files", VReg.SEARCH_FLAGS.VALUE_NAME, "Active_File", False, True, False)
                            Case 22
                                CurrentHistoryIdentify = 60
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\Dreamweaver CS4\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME, "File", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\MediaBrowser\MRU\dreamweaver\FileList", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, False, True)
                            Case 23
                                CurrentHistoryIdentify = 69
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\Flash 10\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME, "File", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\MediaBrowser\MRU\Flash\FileList", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, False, True)
                            Case 24
                                CurrentHistoryIdentify = 63
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\MediaBrowser\MRU\indesign\FileList", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 25
                                CurrentHistoryIdentify = 68
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\Fireworks\10\ini\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME, "File", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\Fireworks\10\ini\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, False, True)
                            Case 26
                                CurrentHistoryIdentify = 62
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\MediaBrowser\MRU\illustrator\FileList", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 27
                                CurrentHistoryIdentify = 64
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\MediaBrowser\MRU\Photoshop\FileList", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 28
                                CurrentHistoryIdentify = 80
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Adobe\Designer\8.2\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME, "File", False, True, False)
                            Case 29
                                ' Tag 72 is also used by entry 21, so rows from these two entries
                                ' share a Tag value and differ only in first-column text.
                                CurrentHistoryIdentify = 72
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Ulead Systems\Ulead PhotoImpact\13.0\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME, "File", False, True, False)
                            Case 30
                                CurrentHistoryIdentify = 75
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\RealNetworks\RealPlayer\12.0\Preferences", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "MostRecentClips", False, False, True)
                            Case 31
                                CurrentHistoryIdentify = 66
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Axialis\IconWorkshop\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Axialis\IconWorkshop\CoolBarList", VReg.SEARCH_FLAGS.VALUE_NAME, "", False, True, False)
                            Case 32
                                CurrentHistoryIdentify = 76
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\VisualStudio\9.0\FileMRUList", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\VisualStudio\9.0\ProjectMRUList", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                ' Find and Replace are separate searches of one key, each matching
                                ' value names by its own string.
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\VisualStudio\9.0\Find", VReg.SEARCH_FLAGS.VALUE_NAME, "Find", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\VisualStudio\9.0\Find", VReg.SEARCH_FLAGS.VALUE_NAME, "Replace", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Visual Basic\6.0\RecentFiles", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                            Case 33
                                CurrentHistoryIdentify = 77
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\WinRAR\ArcHistory", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\WinRAR\DialogEditHistory\ArcName", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\WinRAR\DialogEditHistory\ExtrPath", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "Find", False, True, False)
                            Case 34
                                CurrentHistoryIdentify = 71
                                FindRegHistory(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Hyperionics\HyperSnap 6\Recent File List", VReg.SEARCH_FLAGS.VALUE_NAME Or VReg.SEARCH_FLAGS.VALUE_VALUE, "", False, True, False)

                        End Select
                        ' Each enabled entry adds one progress step, matching the count taken
                        ' before the loop, whether or not it produced hits.
                        Me.ProgressBar5.Value += 1
                        Me.ProgressBar5.Refresh()
                        If Form6.Visible = True Then
                            ' Application.DoEvents runs only while Form6 is visible, letting
                            ' pending window messages be handled between entries. Without Form6
                            ' the loop runs without pumping messages.
                            Application.DoEvents()
                            Form6.ProgressBar2.Value += 1
                            Form6.ProgressBar2.Refresh()
                        End If
                    End If
                End If
            Next
        End If
        ' Removes the spare slot left by the SearchFound handler. After n hits TempArr has upper
        ' bound n; ReDim Preserve to n - 1 keeps exactly the n filled rows, so AddRange gets no
        ' Nothing entry. With 0 hits the bound becomes -1, an empty array.
        ReDim Preserve TempArr(Iccv - 1)
        Me.ListView7.Items.AddRange(TempArr)
        ' Every row is added checked. The label shows a checked count only when at least one item
        ' is checked; otherwise it shows just the total.
        If Me.ListView7.CheckedItems.Count > 0 Then
            Me.ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count & " | " & LanguageBD(162) & " " & Me.ListView7.CheckedItems.Count
        Else
            Me.ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count
        End If

        ' This tail runs after both start and stop. It returns the status to 0 and forces the bars
        ' to Maximum even if entries were skipped.
        HistoryScannStatus = 0
        Me.ProgressBar5.Value = Me.ProgressBar5.Maximum
        Me.ProgressBar5.Refresh()
        If Form6.Visible = True Then
            Form6.ProgressBar2.Value = Form6.ProgressBar2.Maximum
            Form6.ProgressBar2.Refresh()
        End If
        Me.Label27.Visible = False
        Me.ProgressBar5.Visible = False
        ' Pairs with the BeginUpdate and SuspendLayout made when the scan started.
        ListView7.EndUpdate()
        ListView7.ResumeLayout()
        ' Restores caption 147, the same one the stop branch sets, replacing 185 shown while
        ' running.
        Button40.Text = LanguageBD(147)
        NowAutoScanRun2 = False

    End Sub
    ''' <summary>
    ''' Sets up a fresh VReg for one key and runs it, or does nothing when SubKeyS is empty.
    ''' Assigning the WithEvents field moves the Handles clause to the new instance, so SearchFound
    ''' hits come only from the latest search and StopSearch reaches only that one. Callers here
    ''' ignore the Boolean result.
    ''' </summary>
    Public Function FindRegHistory(ByVal RootsS As Microsoft.Win32.RegistryHive, ByVal SubKeyS As String, ByVal FlagsS As VReg.SEARCH_FLAGS, ByVal SearchStringS As String, ByVal RecurseSearchS As Boolean, ByVal SearchWithoutKeysS As Boolean, ByVal SearchWithoutValueS As Boolean) As Boolean

        ' On Error Resume Next


        If SubKeyS <> "" Then
            Me.VMRegHistoryFind = Nothing
            Me.VMRegHistoryFind = New VReg
            Me.VMRegHistoryFind.RootKey = RootsS
            Me.VMRegHistoryFind.SearchFlags = FlagsS
            Me.VMRegHistoryFind.SubKey = SubKeyS
            Me.VMRegHistoryFind.SearchString = SearchStringS
            Me.VMRegHistoryFind.RecurseSearch = RecurseSearchS
            Me.VMRegHistoryFind.SearchWithoutKeys = SearchWithoutKeysS
            Me.VMRegHistoryFind.SearchWithoutValue = SearchWithoutValueS
            Me.VMRegHistoryFind.SearchThreadCount = 103
            ' Each flag bit is tested on its own. ScanName and ScanVal are only ever switched on
            ' here, keeping the new instance's values when their bit is absent. The KEY_NAME bit
            ' sets ScanKey to False.
            If (FlagsS And VReg.SEARCH_FLAGS.KEY_NAME) = VReg.SEARCH_FLAGS.KEY_NAME Then
                Me.VMRegHistoryFind.ScanKey = False
            End If
            If (FlagsS And VReg.SEARCH_FLAGS.VALUE_NAME) = VReg.SEARCH_FLAGS.VALUE_NAME Then
                Me.VMRegHistoryFind.ScanName = True
            End If
            If (FlagsS And VReg.SEARCH_FLAGS.VALUE_VALUE) = VReg.SEARCH_FLAGS.VALUE_VALUE Then
                Me.VMRegHistoryFind.ScanVal = True
            End If
            ' All value-type filters are switched on, so string, expandable, multi-string, DWORD,
            ' QWORD and binary values are all considered.
            Me.VMRegHistoryFind.StringS = True
            Me.VMRegHistoryFind.ExpandStringS = True
            Me.VMRegHistoryFind.MultyStringS = True
            Me.VMRegHistoryFind.DwordS = True
            Me.VMRegHistoryFind.QwordS = True
            Me.VMRegHistoryFind.BinaryS = True
            Me.VMRegHistoryFind.DoSearch()
        End If
    End Function
    ''' <summary>
    ''' Receives each hit from the current VMRegHistoryFind and appends a checked row to TempArr
    ''' rather than to ListView7, which gets all rows in one AddRange when StartHistoryScans
    ''' finishes. Columns are entry caption, value name, value and root\key path; Tag holds
    ''' CurrentHistoryIdentify.
    ''' </summary>
    Private Sub VMRegHistoryFind_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegHistoryFind.SearchFound

        ' On Error Resume Next


        If sValueName = "*" And sValue = "*" Then
            Exit Sub
        End If
        ' The row caption comes from the current entry name, not from the hit itself.
        TempNode = New ListViewItem(Me.CurrentHistoryC, 14)
        ' SubItems.Add receives 1, 2 and 3 as initial text, which each .Text assignment overwrites
        ' at once. Only the order of the three calls sets the column layout.
        TempNode.SubItems.Add(1).Text = sValueName
        TempNode.SubItems.Add(2).Text = sValue
        TempNode.SubItems.Add(3).Text = sRootKey & "\" & sKey
        TempNode.Tag = Me.CurrentHistoryIdentify
        TempNode.IndentCount = 1
        TempNode.Checked = True

        ' Trace: with Iccv at 4 before this hit, it becomes 5 and TempArr grows to upper bound 5
        ' (six slots). The row goes in slot 4, leaving slot 5 empty for the next hit or for the
        ' final trim.
        Iccv += 1
        ReDim Preserve TempArr(Iccv)

        TempArr(Iccv - 1) = TempNode


        ' The status label refreshes only on every 200th hit: once vcountUPD reaches 200, the
        ' label shows Iccv and the counter restarts at 0.
        vcountUPD += 1
        If vcountUPD > 199 Then
            Me.ToolStripLabel3.Text = LanguageBD(164) & " " & Iccv
            vcountUPD = 0
        End If
    End Sub

    ''' <summary>
    ''' Toggles the disk-clean scan on FstartS and FstartSOk. When both are False it only records
    ''' the mode in RegOrDr, arms Timer1 and sets the running captions. Otherwise it stops Timer1
    ''' and, unless a deletion is under way, runs StartDiskCScans and then handles a pending stop.
    ''' </summary>
    Private Sub Button39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button39.Click

        ' On Error Resume Next

        If FstartS = False And FstartSOk = False Then
            ' A RegOrDr of 1 becomes 3; any other value becomes 2.
            If RegOrDr = 1 Then
                RegOrDr = 3
            Else
                RegOrDr = 2
            End If
            Me.Timer1.Enabled = True
            If Me.Button9.Visible = True Then
                Button9_Click(Me, System.EventArgs.Empty)
            End If
            Me.Button39.Text = LanguageBD(185)
            Me.ToolStripLabel2.Text = LanguageBD(156)
        Else

            Me.Timer1.Enabled = False
            Me.Button39.Focus()
            ' While NowIsDelFile is nonzero, this branch only stops Timer1 and moves focus.
            If NowIsDelFile = 0 Then


                ' SetWinStyle(8, False) and NowIsFindFile = 1 bracket the StartDiskCScans call.
                ' Style 8 is switched back on afterwards only when ListView9 has items.
                SetWinStyle(8, False)
                NowIsFindFile = 1
                Me.ListView9.Visible = False

                StartDiskCScans()
                ' ListView9 stays hidden only when Button9 is showing and tab 1 is selected.
                If Me.Button9.Visible = True And Me.TabControl1.SelectedIndex = 1 Then
                    Me.ListView9.Visible = False
                Else
                    Me.ListView9.Visible = True
                End If
                NowIsFindFile = 0

                If Me.ListView9.Items.Count > 0 Then
                    SetWinStyle(8, True)
                End If
                ' stopwithoneclick1 is cleared after every pass here. When it was set, the scan
                ' state and caption are reset, and the label reports zero items, plus the total
                ' size if AllSizeF is positive, before the list and AllSizeF are cleared.
                If stopwithoneclick1 = True Then
                    Me.DiskCleanScannStatus = 0
                    StopFingFileAndFolder()
                    Me.Button39.Text = LanguageBD(147)
                    If AllSizeF > 0 Then
                        Me.ToolStripLabel2.Text = LanguageBD(164) & " " & "0 | " & GetSize(AllSizeF)
                    Else
                        Me.ToolStripLabel2.Text = LanguageBD(164) & " " & "0"
                    End If
                    Me.ProgressBar6.Visible = False
                    Me.ProgressBar6.Value = 0
                    Me.ListView9.Items.Clear()
                    AllSizeF = 0
                End If
                stopwithoneclick1 = False
            End If
            Me.ToolStrip1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Whenever Button39 receives focus, focus is passed on to TabPage2.
    ''' </summary>
    Private Sub Button39_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button39.GotFocus
        Me.TabPage2.Focus()
    End Sub
    ''' <summary>
    ''' MouseDown shows the normal image. MouseMove won't swap it back while a button is held, so
    ''' this look lasts until release and the next move.
    ''' </summary>
    Private Sub Button39_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button39.MouseDown
        Me.Button39.BackgroundImage = BtnNormal
    End Sub
    ''' <summary>
    ''' The hover image appears only when NowIsDelFile is 0.
    ''' </summary>
    Private Sub Button39_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button39.MouseHover
        If Me.NowIsDelFile = 0 Then
            Me.Button39.BackgroundImage = BtnMove

        End If
    End Sub

    Private Sub Button39_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button39.MouseLeave
        Me.Button39.BackgroundImage = BtnNormal
    End Sub

    ''' <summary>
    ''' Brings back the hover image on movement once all mouse buttons are up, undoing the normal
    ''' image set by MouseDown. It is skipped while NowIsDelFile is nonzero.
    ''' </summary>
    Private Sub Button39_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button39.MouseMove

        If Me.NowIsDelFile = 0 Then

            If Control.MouseButtons = MouseButtons.None Then
                Me.Button39.BackgroundImage = BtnMove

            End If
        End If
    End Sub
End Class
