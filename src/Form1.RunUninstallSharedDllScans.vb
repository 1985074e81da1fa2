' Drives the registry scans for startup entries, uninstall records and shared DLL references, and
' supplies the UI-thread helpers that their results pass through. Each scan method sizes
' ProgressBar2 from GetRegCount totals and then configures a VReg searcher key by key. When
' isWin64 reports a 64-bit system, it repeats the search for the Wow6432Node copy of each key. It
' checks RegErrorScannStatus before each search, so a zero stops the scan. Search hits arrive
' through events such as VMReg1.SearchFound, and the Add* and SetValue helpers re-invoke
' themselves on the UI thread when needed, reading their target control from shared fields
' (LabelsName, ProgBarName, ListViewName) that callers assign first.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.AccessControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "


#Region " RegistryWorksStartUP "
    ''' <summary>
    ''' Enumerates the values of the Run and RunOnce keys, HKLM first (CurrentSubScan 1) then HKCU
    ''' (CurrentSubScan 2), each followed by its Wow6432Node twin on 64-bit systems. One VReg
    ''' instance is reused for all eight searches by overwriting its properties before each
    ''' DoSearch.
    ''' </summary>
    Sub StartUP() 'VMRegStartUP
        ' With On Error Resume Next a failing count or search falls through to the next statement,
        ' so one unreadable key does not end the remaining scans.
        On Error Resume Next
        ' Zeroing the hit counter makes the first hit of this scan update the status label at
        ' once.
        SleepRefresh1 = 0
        VMRegStartUP = Nothing
        VMRegStartUP = New VReg

        ProgressBar2.Value = 0
        ' The bar's maximum is the total value count across all eight keys, the Wow6432Node ones
        ' included whatever isWin64 returns; AddValue raises Maximum if hits run past it.
        ProgressBar2.Maximum = GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", GetCountType.RegValues) + GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", GetCountType.RegValues) + GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", GetCountType.RegValues) + GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", GetCountType.RegValues) + GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run", GetCountType.RegValues) + GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce", GetCountType.RegValues) + GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run", GetCountType.RegValues) + GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce", GetCountType.RegValues)
        ' RegErrorScannStatus is tested before every search; a value of 0 returns at once and
        ' skips every key not yet searched.
        If RegErrorScannStatus = 0 Then Exit Sub
        ' Set before the first DoSearch so they hold 40 and 1 while the HKLM keys are searched;
        ' CurrentSubScan switches to 2 for the HKCU keys.
        CurrentScan = 40
        CurrentSubScan = 1
        VMRegStartUP.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        ' Searches value data with an empty SearchString, no recursion and key names excluded; the
        ' other seven searches repeat these settings and change only RootKey and SubKey.
        VMRegStartUP.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
        VMRegStartUP.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        VMRegStartUP.SearchString = ""
        VMRegStartUP.RecurseSearch = False
        VMRegStartUP.SearchWithoutKeys = True
        VMRegStartUP.SearchWithoutValue = False
        VMRegStartUP.SearchThreadCount = CountCore
        VMRegStartUP.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub



        ' The Wow6432Node copy holds the 32-bit programs' view of these keys on 64-bit Windows, so
        ' it is searched only when isWin64 is True.
        If isWin64() Then
            VMRegStartUP.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegStartUP.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            VMRegStartUP.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run"
            VMRegStartUP.SearchString = ""
            VMRegStartUP.RecurseSearch = False
            VMRegStartUP.SearchWithoutKeys = True
            VMRegStartUP.SearchWithoutValue = False
            VMRegStartUP.SearchThreadCount = CountCore
            VMRegStartUP.DoSearch()
        End If

        If RegErrorScannStatus = 0 Then Exit Sub


        VMRegStartUP.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegStartUP.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
        VMRegStartUP.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
        VMRegStartUP.SearchString = ""
        VMRegStartUP.RecurseSearch = False
        VMRegStartUP.SearchWithoutKeys = True
        VMRegStartUP.SearchWithoutValue = False
        VMRegStartUP.SearchThreadCount = CountCore
        VMRegStartUP.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub


        If isWin64() Then
            VMRegStartUP.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegStartUP.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            VMRegStartUP.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce"
            VMRegStartUP.SearchString = ""
            VMRegStartUP.RecurseSearch = False
            VMRegStartUP.SearchWithoutKeys = True
            VMRegStartUP.SearchWithoutValue = False
            VMRegStartUP.SearchThreadCount = CountCore
            VMRegStartUP.DoSearch()
        End If

        If RegErrorScannStatus = 0 Then Exit Sub

        ' From here the HKCU hive is searched in the same order: Run, Wow Run, RunOnce, Wow
        ' RunOnce.
        CurrentSubScan = 2
        VMRegStartUP.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegStartUP.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
        VMRegStartUP.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        VMRegStartUP.SearchString = ""
        VMRegStartUP.RecurseSearch = False
        VMRegStartUP.SearchWithoutKeys = True
        VMRegStartUP.SearchWithoutValue = False
        VMRegStartUP.SearchThreadCount = CountCore
        VMRegStartUP.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub


        If isWin64() Then
            VMRegStartUP.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegStartUP.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            VMRegStartUP.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run"
            VMRegStartUP.SearchString = ""
            VMRegStartUP.RecurseSearch = False
            VMRegStartUP.SearchWithoutKeys = True
            VMRegStartUP.SearchWithoutValue = False
            VMRegStartUP.SearchThreadCount = CountCore
            VMRegStartUP.DoSearch()
        End If

        If RegErrorScannStatus = 0 Then Exit Sub


        VMRegStartUP.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegStartUP.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
        VMRegStartUP.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"
        VMRegStartUP.SearchString = ""
        VMRegStartUP.RecurseSearch = False
        VMRegStartUP.SearchWithoutKeys = True
        VMRegStartUP.SearchWithoutValue = False
        VMRegStartUP.SearchThreadCount = CountCore
        VMRegStartUP.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub

        If isWin64() Then
            VMRegStartUP.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegStartUP.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            VMRegStartUP.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce"
            VMRegStartUP.SearchString = ""
            VMRegStartUP.RecurseSearch = False
            VMRegStartUP.SearchWithoutKeys = True
            VMRegStartUP.SearchWithoutValue = False
            VMRegStartUP.SearchThreadCount = CountCore
            VMRegStartUP.DoSearch()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Runs two passes: key-name searches under Installer\UserData in HKLM and HKCU (plus
    ''' Wow6432Node on 64-bit), then key-name searches under each Uninstall key. The HKLM Uninstall
    ''' keys are searched only when iAm is True.
    ''' </summary>
    Sub Uninstall()
        On Error Resume Next
        ' Mass and INSTALERD are reset before any search; ReDim without Preserve discards the old
        ' contents and leaves two empty slots, indexes 0 and 1.
        Mass = 0

        ReDim INSTALERD(1)
        If RegErrorScannStatus = 0 Then Exit Sub
        VMRegMSI = Nothing
        VMRegMSI = New VReg
        ' Each UserData search gets a fresh VReg and runs with SearchThreadCount 0 instead of
        ' CountCore; KEY_NAME with SearchWithoutValue True looks at key names only.
        VMRegMSI.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegMSI.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegMSI.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData"
        VMRegMSI.SearchString = ""
        VMRegMSI.RecurseSearch = False
        VMRegMSI.SearchWithoutKeys = False
        VMRegMSI.SearchWithoutValue = True
        VMRegMSI.SearchThreadCount = 0
        VMRegMSI.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub
        If isWin64() Then
            VMRegMSI = Nothing
            VMRegMSI = New VReg
            VMRegMSI.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegMSI.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegMSI.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Installer\UserData"
            VMRegMSI.SearchString = ""
            VMRegMSI.RecurseSearch = False
            VMRegMSI.SearchWithoutKeys = False
            VMRegMSI.SearchWithoutValue = True
            VMRegMSI.SearchThreadCount = 0
            VMRegMSI.DoSearch()
        End If


        If RegErrorScannStatus = 0 Then Exit Sub
        VMRegMSI = Nothing
        VMRegMSI = New VReg
        VMRegMSI.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegMSI.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegMSI.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData"
        VMRegMSI.SearchString = ""
        VMRegMSI.RecurseSearch = False
        VMRegMSI.SearchWithoutKeys = False
        VMRegMSI.SearchWithoutValue = True
        VMRegMSI.SearchThreadCount = 0
        VMRegMSI.DoSearch()
        If RegErrorScannStatus = 0 Then Exit Sub
        If isWin64() Then
            VMRegMSI = Nothing
            VMRegMSI = New VReg
            VMRegMSI.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegMSI.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegMSI.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Installer\UserData"
            VMRegMSI.SearchString = ""
            VMRegMSI.RecurseSearch = False
            VMRegMSI.SearchWithoutKeys = False
            VMRegMSI.SearchWithoutValue = True
            VMRegMSI.SearchThreadCount = 0
            VMRegMSI.DoSearch()
        End If

        ' VMRegUninstall serves all four Uninstall searches below; VMRegUninstall2 is only created
        ' here.
        SleepRefresh1 = 0
        VMRegUninstall = Nothing
        VMRegUninstall = New VReg
        VMRegUninstall2 = Nothing
        VMRegUninstall2 = New VReg

        ProgressBar2.Value = 0


        ' With iAm True the bar covers all four Uninstall keys and the HKLM ones are searched;
        ' otherwise only the two HKCU counts are summed and the HKLM searches are skipped.
        If iAm Then
            ' Regkeys counts subkeys here, one per uninstall entry, rather than values.
            ProgressBar2.Maximum = GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys) + GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys) + GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys) + GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys)

            If RegErrorScannStatus = 0 Then Exit Sub
            CurrentScan = 50
            CurrentSubScan = 1
            VMRegUninstall.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegUninstall.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegUninstall.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
            VMRegUninstall.SearchString = ""
            VMRegUninstall.RecurseSearch = False
            VMRegUninstall.SearchWithoutKeys = False
            VMRegUninstall.SearchWithoutValue = True
            VMRegUninstall.SearchThreadCount = CountCore
            VMRegUninstall.DoSearch()


            If RegErrorScannStatus = 0 Then Exit Sub
            If isWin64() Then
                VMRegUninstall.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                VMRegUninstall.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                VMRegUninstall.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                VMRegUninstall.SearchString = ""
                VMRegUninstall.RecurseSearch = False
                VMRegUninstall.SearchWithoutKeys = False
                VMRegUninstall.SearchWithoutValue = True
                VMRegUninstall.SearchThreadCount = CountCore
                VMRegUninstall.DoSearch()
            End If


        Else
            ProgressBar2.Maximum = GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys) + GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall", GetCountType.Regkeys)
        End If


        If RegErrorScannStatus = 0 Then Exit Sub
        ' The HKCU Uninstall keys are searched whatever iAm is.
        CurrentSubScan = 2
        VMRegUninstall.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegUninstall.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegUninstall.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
        VMRegUninstall.SearchString = ""
        VMRegUninstall.RecurseSearch = False
        VMRegUninstall.SearchWithoutKeys = False
        VMRegUninstall.SearchWithoutValue = True
        VMRegUninstall.SearchThreadCount = CountCore
        VMRegUninstall.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub
        If isWin64() Then
            VMRegUninstall.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegUninstall.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegUninstall.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
            VMRegUninstall.SearchString = ""
            VMRegUninstall.RecurseSearch = False
            VMRegUninstall.SearchWithoutKeys = False
            VMRegUninstall.SearchWithoutValue = True
            VMRegUninstall.SearchThreadCount = CountCore
            VMRegUninstall.DoSearch()
        End If


        ' Filling the bar at the end shows completion even when the hits fell short of the counted
        ' total or AddValue's stepping left a remainder.
        ProgressBar2.Value = ProgressBar2.Maximum
    End Sub

#Region " SharedDLL "
    ''' <summary>
    ''' Searches the value data of the HKLM SharedDLLs key and, on 64-bit systems, its Wow6432Node
    ''' twin. It does nothing when iAm is False, and every key it reads is under HKLM. CurrentScan
    ''' is set to 50, the same number Uninstall uses.
    ''' </summary>
    Sub SharedDLL()
        On Error Resume Next
        If iAm = False Then Exit Sub
        SleepRefresh1 = 0

        VMRegSharedDll = Nothing
        VMRegSharedDll = New VReg

        ProgressBar2.Value = 0
        ProgressBar2.Maximum = GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\SharedDLLs", GetCountType.RegValues) + GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\SharedDLLs", GetCountType.RegValues)

        CurrentScan = 50


        If RegErrorScannStatus = 0 Then Exit Sub
        VMRegSharedDll.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegSharedDll.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
        VMRegSharedDll.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\SharedDLLs"
        VMRegSharedDll.SearchString = ""
        VMRegSharedDll.RecurseSearch = False
        VMRegSharedDll.SearchWithoutKeys = True
        VMRegSharedDll.SearchWithoutValue = False
        VMRegSharedDll.SearchThreadCount = CountCore
        VMRegSharedDll.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub
        If isWin64() Then
            VMRegSharedDll.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegSharedDll.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
            VMRegSharedDll.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\SharedDLLs"
            VMRegSharedDll.SearchString = ""
            VMRegSharedDll.RecurseSearch = False
            VMRegSharedDll.SearchWithoutKeys = True
            VMRegSharedDll.SearchWithoutValue = False
            VMRegSharedDll.SearchThreadCount = CountCore
            VMRegSharedDll.DoSearch()
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Handles each hit from VMReg1: shows the key on Label1 with an HKCR\ prefix, passes the root
    ''' and key to CheckFileType, and advances ProgressBar2 through AddValue(sp).
    ''' </summary>
    Private Sub VMReg1_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMReg1.SearchFound
        On Error Resume Next
        ' SleepRefresh1 counts hits and wraps at sl, so the label is written only on every sl-th
        ' hit; with sl at 50, hits 1, 51 and 101 update it. This keeps cross-thread Invoke calls
        ' rare during fast searches.
        If SleepRefresh1 = 0 Then
            ' AddText reads the shared LabelsName field, so it has to point at Label1 before the
            ' call.
            LabelsName = Label1
            AddText("HKCR\" & sKey)
        End If

        CheckFileType(sRootKey, sKey)
        SleepRefresh1 = SleepRefresh1 + 1
        If SleepRefresh1 >= sl Then SleepRefresh1 = 0
        ' ProgBarName is likewise assigned before AddValue, which reads it.
        ProgBarName = ProgressBar2
        AddValue(sp)

    End Sub
    ''' <summary>
    ''' Off the UI thread it wraps itself in a writetext delegate, and Invoke blocks until the UI
    ''' thread has run it; the label is read from LabelsName at that moment, not captured when the
    ''' call began.
    ''' </summary>
    Sub AddText(ByVal text As String)
        If LabelsName.InvokeRequired Then
            Dim d As New writetext(AddressOf AddText)
            LabelsName.Invoke(d, New Object() {text})
        Else
            LabelsName.Text = text
        End If
    End Sub
    Sub AddTextErrCount(ByVal text As String)
        If LabelsNameCountErr.InvokeRequired Then
            Dim d As New writeCountErr(AddressOf AddTextErrCount)
            LabelsNameCountErr.Invoke(d, New Object() {text})
        Else
            LabelsNameCountErr.Text = text
        End If
    End Sub
    ''' <summary>
    ''' Adds one finding to ListViewName and mirrors it into AutoScanErrInitCheck unless a filter
    ''' rejects it. The four strings become the item and its three subitems, and ItemsData is a
    ''' category code that is stored in Tag and mapped to an image index.
    ''' </summary>
    Sub AddItem(ByVal text As String, ByVal text1 As String, ByVal text2 As String, ByVal text3 As String, ByVal ItemsData As Integer)

        Dim m As Integer
        If ListViewName.InvokeRequired Then
            Dim d As New writeLV(AddressOf AddItem)
            ListViewName.Invoke(d, New Object() {text, text1, text2, text3, ItemsData})
        Else
            ' Filters run in order: IgnoredList, the fixed path list for category 21,
            ' CheckIgnorePlus, then CheckWowW32Folder; any True result drops the item.
            If IgnoredList(text, text1, text2) = True Then
                Exit Sub
            End If
            If ItemsData = 21 Then
                ' InStr gives 0 when a fragment is absent, so the Or of the positions is non-zero
                ' exactly when the lowercased text2 contains any fragment. Matching is by
                ' substring, so the ...\run fragment also matches RunOnce and RunMRU paths.
                If InStr(LCase(text2), "software\microsoft\windows nt\currentversion\fonts") Or InStr(LCase(text2), "software\microsoft\windows\help") Or InStr(LCase(text2), "software\microsoft\windows\currentversion\run") Or InStr(LCase(text2), "software\microsoft\windows\currentversion\explorer\fileexts") Or InStr(LCase(text2), "software\microsoft\windows\currentversion\explorer\comdlg32\opensavemru") Or InStr(LCase(text2), "software\microsoft\windows\currentversion\explorer\runmru") Or InStr(LCase(text2), "\software\wow6432node\microsoft\windows\html help") Or InStr(LCase(text2), "appevents\schemes\apps") Then
                    Exit Sub
                End If
            End If

            If CheckIgnorePlus(text2, text, text1, ItemsData) = True Then
                Exit Sub
            End If
            If CheckWowW32Folder(text2, text, text1, ItemsData) = True Then
                Exit Sub
            End If
            ' Maps the category code to an image index: 9 or 10 gives 2, 11 or 111 gives 3, and
            ' each code from 12 to 21 gives one more, up to 13. The variants 151 and 161 share the
            ' index of 15 and 16, and any unlisted code leaves m at 0.
            Select Case ItemsData
                Case 9, 10
                    m = 2
                Case 11, 111
                    m = 3
                Case 12
                    m = 4
                Case 13
                    m = 5
                Case 14
                    m = 6
                Case 15, 151
                    m = 7
                Case 16, 161
                    m = 8
                Case 17
                    m = 9
                Case 18
                    m = 10
                Case 19
                    m = 11
                Case 20
                    m = 12
                Case 21
                    m = 13
            End Select


            ' Add(text, m) uses m as the image index. Each SubItems.Add puts the number in as
            ' initial text, which the .Text assignment replaces at once. Name is the item's
            ' position at the time it was added, as a string.
            ListViewName.Items.Add(text, m)
            ListViewName.Items(ListViewName.Items.Count - 1).SubItems.Add(1).Text = text1
            ListViewName.Items(ListViewName.Items.Count - 1).SubItems.Add(2).Text = text2
            ListViewName.Items(ListViewName.Items.Count - 1).SubItems.Add(3).Text = text3
            ListViewName.Items(ListViewName.Items.Count - 1).Tag = ItemsData
            ListViewName.Items(ListViewName.Items.Count - 1).Name = ListViewName.Items.Count - 1
            ListViewName.Items(ListViewName.Items.Count - 1).IndentCount = 1

            ' The mirror copy has no image but keeps m as text in a fourth subitem, with the same
            ' Tag and Name scheme.
            AutoScanErrInitCheck.Items.Add(text)
            AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.Count - 1).SubItems.Add(1).Text = text1
            AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.Count - 1).SubItems.Add(2).Text = text2
            AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.Count - 1).SubItems.Add(3).Text = text3

            AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.Count - 1).SubItems.Add(4).Text = m.ToString
            AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.Count - 1).Tag = ItemsData
            AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.Count - 1).Name = AutoScanErrInitCheck.Items.Count - 1

            ' The error-count label shows the number of items in ListView1, read after the add.
            LabelsNameCountErr = Label16
            AddTextErrCount(ListView1.Items.Count.ToString)

        End If
    End Sub


    ''' <summary>
    ''' Appends an encoded string to VirtualLVUninstallM: an image prefix, then text, the entry's
    ''' number and text1. For icn 1 and 2 the prefix is a fixed 0 or 1, and any other icn adds
    ''' nothing.
    ''' </summary>
    Sub AddItemUM(ByVal text As String, ByVal text1 As String, ByVal icn As Integer, ByVal TrN As Integer)

        If ListViewNameUM.InvokeRequired Then
            Dim d As New writeLVUM(AddressOf AddItemUM)
            ListViewNameUM.Invoke(d, New Object() {text, text1, icn, TrN})
        Else
            ' Any exception from Add is swallowed, so a failed entry is silently dropped.
            Try
                If icn = 0 Then
                    ' UMt holds the image count right after this thread's last icon was added, so
                    ' subtracting 1 gives that icon's zero-based ImageList index. After a third
                    ' image the count is 3 and the prefix is 2. The middle number is the
                    ' collection's Count before this Add, minus one; it is also the entry's key,
                    ' which Timer2 removes it by.
                    VirtualLVUninstallM.Add((UMt(TrN) - 1).ToString & text & VirtualLVUninstallM.Count - 1 & text1, CStr(VirtualLVUninstallM.Count - 1))
                ElseIf icn = 1 Then
                    VirtualLVUninstallM.Add("0" & text & VirtualLVUninstallM.Count - 1 & text1, CStr(VirtualLVUninstallM.Count - 1))
                ElseIf icn = 2 Then
                    VirtualLVUninstallM.Add("1" & text & VirtualLVUninstallM.Count - 1 & text1, CStr(VirtualLVUninstallM.Count - 1))
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Adds an icon to ImageList5IconFile on the UI thread and stores the new image count in UMt
    ''' for thread TrN. AddItemUM with icn 0 depends on this having run first for the same TrN.
    ''' </summary>
    Sub AddItemUM1(ByVal img As Image, ByVal TrN As Integer)

        If ListViewNameUM1.InvokeRequired Then
            Dim d As New writeLVUM1(AddressOf AddItemUM1)
            ListViewNameUM1.Invoke(d, New Object() {img, TrN})
        Else
            Try
                ImageList5IconFile.Images.Add(img)
                UMt(TrN) = ImageList5IconFile.Images.Count
            Catch ex As Exception
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Advances ProgBarName in steps of Value: Pp counts calls, and only the Value-th call adds
    ''' Value and resets the count. With Value 5, calls 1 to 4 change nothing and call 5 adds 5. Pp
    ''' is one shared counter for whichever bar ProgBarName points to.
    ''' </summary>
    Sub AddValue(ByVal Value As Long)
        If ProgBarName.InvokeRequired Then
            Dim d As New writevalue(AddressOf AddValue)
            ProgBarName.Invoke(d, New Object() {Value})
        Else
            Pp = Pp + 1
            If Pp = Value Then
                Pp = 0
                ' ProgressBar rejects a Value above Maximum, so Maximum is raised first when the
                ' counted total was too small.
                If ProgBarName.Value + Value > ProgBarName.Maximum Then
                    ProgBarName.Maximum = ProgBarName.Value + Value

                End If
                ProgBarName.Value = ProgBarName.Value + Value

            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies the shared PBc into ProgBarNameUM on the UI thread. PBc is applied only while it is
    ''' below Maximum; at or above it, the bar keeps its last value.
    ''' </summary>
    Sub AddValueUM()
        If ProgBarNameUM.InvokeRequired Then
            Dim d As New writevalueUM(AddressOf AddValueUM)
            ProgBarNameUM.Invoke(d)
        Else
            If ProgBarNameUM.Maximum > PBc Then
                ProgBarNameUM.Value = PBc
            End If
        End If

    End Sub
    ''' <summary>
    ''' Sets ProgBarName's Maximum on the UI thread, reusing the writevalue delegate because it has
    ''' the same Long signature. A Maximum below the current Value pulls Value down to it, as
    ''' WinForms ProgressBar does.
    ''' </summary>
    Sub SetValue(ByVal Maximum As Long)
        If ProgBarName.InvokeRequired Then
            Dim d As New writevalue(AddressOf SetValue)
            ProgBarName.Invoke(d, New Object() {Maximum})
        Else

            ProgBarName.Maximum = Maximum
        End If

    End Sub

#End Region

End Class
