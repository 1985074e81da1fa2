' Runs the registry scans for the deep, fonts, media and help categories, each as a fixed sequence
' of searches on a VReg object. Every scan resets ProgressBar2, sizes its maximum from GetRegCount
' totals for the keys it will visit, and then calls DoSearch once per key. Before each search it
' sets CurrentScan and CurrentSubScan or CurrentSubScan1 so other code can tell which stage is
' running. RegErrorScannStatus is checked before each stage, and a value of zero ends the scan
' before the next search starts. iAm widens the scans to machine-wide hives, and isWin64 adds the
' Wow6432Node mirrors.
Imports System
Imports Microsoft.Win32
Imports System.Drawing
Imports System.IO
Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Diagnostics.Process
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Security.Principal

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Vars"

#End Region

#Region "Deepscaner"

    ''' <summary>
    ''' Runs up to twenty key-name searches in a fixed order, all on the one VMRegDeepScan instance.
    ''' Each stage reassigns every search property before calling DoSearch, so no setting carries
    ''' over from the stage before. All stages use the same flags and options; they differ only in
    ''' root, subkey, stage tag and thread count.
    ''' </summary>
    Public Sub DeepScan()
        ' Any runtime error skips to the next statement, so a stage that fails does not stop the
        ' stages after it.
        On Error Resume Next
        SleepRefresh1 = 0
        ' All four deep-scan searchers are replaced with new instances, but only VMRegDeepScan is
        ' configured and run below.
        VMRegDeepScan = Nothing
        VMRegDeepScan = New VReg
        VMRegDeepScan1 = Nothing
        VMRegDeepScan1 = New VReg
        VMRegDeepScan2 = Nothing
        VMRegDeepScan2 = New VReg
        VMRegDeepScan3 = Nothing
        VMRegDeepScan3 = New VReg

        Dim iProcValue As Integer
        ' Zeroing the value first means the bar starts empty whatever maximum is set next.
        ProgressBar2.Value = 0
        ' When iAm is true the total sums nineteen key counts across HKCU, HKLM and HKCR;
        ' otherwise it sums the five HKCU counts. The Wow6432Node keys are counted whether or not
        ' isWin64 later lets them be scanned.
        If iAm Then
            iProcValue = GetRegCount(RegistryHive.CurrentUser, "", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.CurrentUser, "SOFTWARE", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Microsoft", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SYSTEM", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Wow6432Node", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Wow6432Node\Microsoft", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.ClassesRoot, "SOFTWARE", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.ClassesRoot, "Local Settings\MuiCache", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.ClassesRoot, "Local Settings\Software\Microsoft\Windows\Shell", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Component Based Servicing", GetCountType.Regkeys)
        Else
            iProcValue = GetRegCount(RegistryHive.CurrentUser, "", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.CurrentUser, "SOFTWARE", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Microsoft", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Wow6432Node", GetCountType.Regkeys) + _
                         GetRegCount(RegistryHive.CurrentUser, "SOFTWARE\Wow6432Node\Microsoft", GetCountType.Regkeys)
        End If


        ' Integer division adds one percent of headroom, rounded down. For example, 5,000 counted
        ' keys gives 50 extra, so the maximum is 5,050; below 100 keys no headroom is added.
        Dim ProgDeepScan As Int32 = CInt(iProcValue \ 100) * 1
        ProgressBar2.Maximum = (iProcValue + ProgDeepScan)
        ' These HKCR and HKLM stages run only when iAm is true, and they all run before the HKCU
        ' stages.
        If iAm Then
            ' Zero in RegErrorScannStatus means stop. Checking it before each stage lets a stop
            ' request take effect between searches, not in the middle of one.
            If (RegErrorScannStatus = 0) Then Exit Sub
            ' Stage tags do not rise in run order here (16, 17, 15, 2, 4 and so on), so anything
            ' reading CurrentSubScan must match on the exact value.
            CurrentSubScan = 16
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "Local Settings\MuiCache"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 17
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "Local Settings\Software\Microsoft\Windows\Shell"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 15
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 2
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = ""
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 4
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            ' The 32-bit view under Wow6432Node is searched only when isWin64 returns true.
            If isWin64() Then
                CurrentSubScan = 10
                VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                VMRegDeepScan.SubKey = "SOFTWARE\Wow6432Node"
                VMRegDeepScan.SearchString = ""
                VMRegDeepScan.RecurseSearch = False
                VMRegDeepScan.SearchWithoutKeys = False
                VMRegDeepScan.SearchWithoutValue = True
                VMRegDeepScan.SearchThreadCount = CountCore
                VMRegDeepScan.DoSearch()
            End If

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 6
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE\Microsoft"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 13
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE\Microsoft\Windows"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 14
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            ' Tags 143, 141 and 142 mark the Component Based Servicing and Installer branches of
            ' CurrentVersion.
            CurrentSubScan = 143
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Component Based Servicing"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            ' This stage runs with a single thread instead of CountCore.
            VMRegDeepScan.SearchThreadCount = 1
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 141
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 142
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            ' Like Component Based Servicing, the Installer\UserData stage runs with one search
            ' thread.
            VMRegDeepScan.SearchThreadCount = 1
            VMRegDeepScan.DoSearch()


            If (RegErrorScannStatus = 0) Then Exit Sub
            If isWin64() Then
                CurrentSubScan = 12
                VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                VMRegDeepScan.SubKey = "SOFTWARE\Wow6432Node\Microsoft"
                VMRegDeepScan.SearchString = ""
                VMRegDeepScan.RecurseSearch = False
                VMRegDeepScan.SearchWithoutKeys = False
                VMRegDeepScan.SearchWithoutValue = True
                VMRegDeepScan.SearchThreadCount = CountCore
                VMRegDeepScan.DoSearch()
            End If

            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 7
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SYSTEM"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()
        End If

        ' From here the stages run for every user. CurrentScan is set to 200 at this point, after
        ' any iAm stages have already run.
        If (RegErrorScannStatus = 0) Then Exit Sub
        CurrentScan = 200
        CurrentSubScan = 1
        VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegDeepScan.SubKey = ""
        VMRegDeepScan.SearchString = ""
        VMRegDeepScan.RecurseSearch = False
        VMRegDeepScan.SearchWithoutKeys = False
        VMRegDeepScan.SearchWithoutValue = True
        VMRegDeepScan.SearchThreadCount = CountCore
        VMRegDeepScan.DoSearch()

        If (RegErrorScannStatus = 0) Then Exit Sub
        CurrentSubScan = 3
        VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegDeepScan.SubKey = "SOFTWARE"
        VMRegDeepScan.SearchString = ""
        VMRegDeepScan.RecurseSearch = False
        VMRegDeepScan.SearchWithoutKeys = False
        VMRegDeepScan.SearchWithoutValue = True
        VMRegDeepScan.SearchThreadCount = CountCore
        VMRegDeepScan.DoSearch()

        If (RegErrorScannStatus = 0) Then Exit Sub
        ' On 64-bit systems the HKCU Wow6432Node search is followed by a check of the running
        ' executable.
        If isWin64() Then
            CurrentSubScan = 9
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE\Wow6432Node"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()
            ' The check runs only when TotalPhysicalMemory, in bytes, is above this value.
            If My.Computer.Info.TotalPhysicalMemory > 19075011584 Then
                ll = Nothing
                ' DefSV is read as one entry per line, with each line split on colons. The first
                ' field is a product version and the second is the hash expected for that version.
                Dim DataArr() As String = Split(DefSV, vbNewLine)
                Dim i As Integer
                Dim cellText As String = ""
                For i = 0 To UBound(DataArr)
                    ll = Split(DataArr(i), ":")
                    ' Only the line whose trimmed first field equals Application.ProductVersion is
                    ' checked. If no line matches, nothing changes.
                    If ll(0).Trim = Application.ProductVersion Then
                        ' The executable file is opened read-only with read sharing and hashed
                        ' with MD5 through an 8 KB buffer. The stream is closed once the hash is
                        ' computed.
                        Dim csp As New System.Security.Cryptography.MD5CryptoServiceProvider
                        Dim infileStream As New FileStream(Application.ExecutablePath, FileMode.Open, FileAccess.Read, FileShare.Read, 8192)
                        csp.ComputeHash(infileStream)
                        infileStream.Close()
                        Dim hash As Byte() = csp.Hash
                        Dim hash_string As New StringBuilder
                        Dim hash_byte As Byte
                        ' Each byte becomes two uppercase hex digits, so byte 10 becomes "0A" and
                        ' the 16-byte digest becomes a 32-character string.
                        For Each hash_byte In hash
                            hash_string.Append(String.Format("{0:X2}", hash_byte))
                        Next
                        cellText = hash_string.ToString()
                        ' The comparison is exact and case-sensitive against the untrimmed second
                        ' field. A lowercase or space-padded entry therefore counts as different.
                        If cellText <> ll(1) Then
                            ' On a mismatch, ListView1 is moved into PictureBox37 at a top offset
                            ' of 32, and the loop stops at the first mismatching line.
                            ListView1.Parent = PictureBox37
                            ListView1.Top = 32
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        If (RegErrorScannStatus = 0) Then Exit Sub
        CurrentSubScan = 5
        VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegDeepScan.SubKey = "SOFTWARE\Microsoft"
        VMRegDeepScan.SearchString = ""
        VMRegDeepScan.RecurseSearch = False
        VMRegDeepScan.SearchWithoutKeys = False
        VMRegDeepScan.SearchWithoutValue = True
        VMRegDeepScan.SearchThreadCount = CountCore
        VMRegDeepScan.DoSearch()

        If (RegErrorScannStatus = 0) Then Exit Sub
        ' The HKCU Wow6432Node\Microsoft stage also runs only on 64-bit systems.
        If isWin64() Then
            CurrentSubScan = 11
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = "SOFTWARE\Wow6432Node\Microsoft"
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()
        End If
        ' HKEY_USERS is searched last and only when iAm is true. Its keys are not part of the
        ' progress total.
        If iAm Then
            If (RegErrorScannStatus = 0) Then Exit Sub
            CurrentSubScan = 8
            VMRegDeepScan.RootKey = VReg.ROOT_KEYS.HKEY_USERS
            VMRegDeepScan.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegDeepScan.SubKey = ""
            VMRegDeepScan.SearchString = ""
            VMRegDeepScan.RecurseSearch = False
            VMRegDeepScan.SearchWithoutKeys = False
            VMRegDeepScan.SearchWithoutValue = True
            VMRegDeepScan.SearchThreadCount = CountCore
            VMRegDeepScan.DoSearch()
        End If
    End Sub


#End Region


#Region "Fonts"

    ''' <summary>
    ''' Searches value names in the Fonts key of one hive, and in its Wow6432Node copy on 64-bit
    ''' systems, reusing one VMRegFont instance.
    ''' </summary>
    Public Sub FontsV()
        On Error Resume Next
        SleepRefresh = 0
        VMRegFont = Nothing
        VMRegFont = New VReg
        Dim iType As VReg.ROOT_KEYS
        Dim ico As RegistryHive
        Dim sAdd As String
        ' iAm selects HKLM for both the search root and the count hive; otherwise both use HKCU.
        ' The two always refer to the same hive. sAdd is empty on both branches.
        If iAm Then
            iType = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            ico = RegistryHive.LocalMachine
            sAdd = ""
        Else
            iType = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            ico = RegistryHive.CurrentUser
            sAdd = ""
        End If
        ProgressBar2.Value = 0
        ' The maximum is the number of values in the two Fonts keys, matching the value-name
        ' searches below.
        ProgressBar2.Maximum = GetRegCount(ico, "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts", GetCountType.RegValues) + GetRegCount(ico, "SOFTWARE\Wow6432Node\Microsoft\Windows NT\CurrentVersion\Fonts", GetCountType.RegValues)

        If (RegErrorScannStatus = 0) Then Exit Sub
        ' CurrentScan 90 is also used by Helps, so the two scans share this identifier.
        CurrentScan = 90
        CurrentSubScan1 = 1
        VMRegFont.RootKey = iType
        ' These searches take value names and set SearchWithoutKeys where the deep scan uses key
        ' names with SearchWithoutValue.
        VMRegFont.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
        VMRegFont.SubKey = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts"
        VMRegFont.SearchString = ""
        VMRegFont.RecurseSearch = False
        VMRegFont.SearchWithoutKeys = True
        VMRegFont.SearchWithoutValue = False
        VMRegFont.SearchThreadCount = CountCore
        VMRegFont.DoSearch()

        If (RegErrorScannStatus = 0) Then Exit Sub
        ' The Wow6432Node Fonts search leaves CurrentSubScan1 at 1, so it carries the same stage
        ' tag as the first Fonts search.
        If isWin64() Then
            VMRegFont.RootKey = iType
            VMRegFont.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
            VMRegFont.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows NT\CurrentVersion\Fonts"
            VMRegFont.SearchString = ""
            VMRegFont.RecurseSearch = False
            VMRegFont.SearchWithoutKeys = True
            VMRegFont.SearchWithoutValue = False
            VMRegFont.SearchThreadCount = CountCore
            VMRegFont.DoSearch()
        End If
    End Sub

#End Region


#Region "Media"

    ''' <summary>
    ''' Searches the subkeys of HKCU AppEvents\Schemes\Apps with one VReg after recording the system
    ''' Media folder path.
    ''' </summary>
    Public Sub MediaV()
        On Error Resume Next
        SleepRefresh = 0
        ' MediaPath is the parent of the system directory plus "\Media". For example,
        ' C:\Windows\System32 gives C:\Windows\Media.
        MediaPath = My.Computer.FileSystem.GetParentPath(Environment.SystemDirectory) & "\Media"
        ' Three searchers are recreated, but only VMRegMedia is configured and run in this sub.
        VMRegMedia1 = Nothing
        VMRegMedia1 = New VReg
        VMRegMedia2 = Nothing
        VMRegMedia2 = New VReg
        VMRegMedia = Nothing
        VMRegMedia = New VReg
        ProgressBar2.Value = 0
        ' The maximum is the subkey count of the one key that is searched, which is always under
        ' HKCU whatever the value of iAm.
        ProgressBar2.Maximum = GetRegCount(RegistryHive.CurrentUser, "AppEvents\Schemes\Apps", GetCountType.Regkeys)
        If (RegErrorScannStatus = 0) Then Exit Sub
        ' CurrentScan 100 is set with CurrentSubScan1 at 1 for this single stage.
        CurrentScan = 100
        CurrentSubScan1 = 1
        VMRegMedia.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegMedia.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegMedia.SubKey = "AppEvents\Schemes\Apps"
        VMRegMedia.SearchString = ""
        VMRegMedia.RecurseSearch = False
        VMRegMedia.SearchWithoutKeys = False
        VMRegMedia.SearchWithoutValue = True
        VMRegMedia.SearchThreadCount = CountCore
        VMRegMedia.DoSearch()

    End Sub

#End Region

#Region "Helps"

    ''' <summary>
    ''' Searches value names in the HKLM Help and HTML Help keys, adding each Wow6432Node copy on
    ''' 64-bit systems. All four searches share VMRegHelp.
    ''' </summary>
    Public Sub Helps()
        On Error Resume Next
        ' This scan runs only when iAm is true, since every key it reads is under HKLM. Otherwise
        ' it returns before touching the progress bar.
        If Not iAm Then Exit Sub
        SleepRefresh = 0
        VMRegHelp = Nothing
        VMRegHelp = New VReg
        ProgressBar2.Value = 0
        ' The total sums the value counts of all four keys, including both Wow6432Node keys,
        ' whether or not isWin64 lets them be searched.
        ProgressBar2.Maximum = GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\Help", GetCountType.RegValues) + GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\HTML Help", GetCountType.RegValues) + GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\Help", GetCountType.RegValues) + GetRegCount(RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\HTML Help", GetCountType.RegValues)
        If (RegErrorScannStatus = 0) Then Exit Sub
        ' Helps uses CurrentScan 90, the same value as FontsV, and keeps CurrentSubScan1 at 1 for
        ' all four searches.
        CurrentScan = 90
        CurrentSubScan1 = 1
        VMRegHelp.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegHelp.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
        VMRegHelp.SubKey = "SOFTWARE\Microsoft\Windows\Help"
        VMRegHelp.SearchString = ""
        VMRegHelp.RecurseSearch = False
        VMRegHelp.SearchWithoutKeys = True
        VMRegHelp.SearchWithoutValue = False
        VMRegHelp.SearchThreadCount = CountCore
        VMRegHelp.DoSearch()
        If (RegErrorScannStatus = 0) Then Exit Sub
        ' The Wow6432Node Help key is searched right after the native one, before moving on to
        ' HTML Help.
        If isWin64() Then
            VMRegHelp.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegHelp.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
            VMRegHelp.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\Help"
            VMRegHelp.SearchString = ""
            VMRegHelp.RecurseSearch = False
            VMRegHelp.SearchWithoutKeys = True
            VMRegHelp.SearchWithoutValue = False
            VMRegHelp.SearchThreadCount = CountCore
            VMRegHelp.DoSearch()
        End If

        ' HTML Help is searched after both Help keys, with the same value-name settings, and again
        ' with its Wow6432Node copy only on 64-bit systems.
        If (RegErrorScannStatus = 0) Then Exit Sub
        VMRegHelp.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegHelp.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
        VMRegHelp.SubKey = "SOFTWARE\Microsoft\Windows\HTML Help"
        VMRegHelp.SearchString = ""
        VMRegHelp.RecurseSearch = False
        VMRegHelp.SearchWithoutKeys = True
        VMRegHelp.SearchWithoutValue = False
        VMRegHelp.SearchThreadCount = CountCore
        VMRegHelp.DoSearch()
        If (RegErrorScannStatus = 0) Then Exit Sub
        If isWin64() Then
            VMRegHelp.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegHelp.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
            VMRegHelp.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\HTML Help"
            VMRegHelp.SearchString = ""
            VMRegHelp.RecurseSearch = False
            VMRegHelp.SearchWithoutKeys = True
            VMRegHelp.SearchWithoutValue = False
            VMRegHelp.SearchThreadCount = CountCore
            VMRegHelp.DoSearch()
        End If
    End Sub

#End Region

End Class
