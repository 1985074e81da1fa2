' Runs three registry scans: file-type class keys, App Paths entries and Start Menu MenuOrder
' keys. Each scan replaces its VReg search object with a fresh one, sizes ProgressBar2 from subkey
' counts taken by GetRegCount, and then calls DoSearch for a top-level key-name search on the
' native path. Where isWin64 reports true, it repeats the search on the matching Wow6432Node path.
' RegErrorScannStatus is checked before the first search and again after each DoSearch, so a zero
' value stops the remaining searches. iAm picks machine-wide roots for the first two scans, while
' StartMenu always reads the current user.
Imports System.Security
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Varibles"

#End Region

    ''' <summary>
    ''' Filled by StartMenu, either from the "Common Programs" value under HKLM Shell Folders or
    ''' from Environment.SpecialFolder.CommonPrograms.
    ''' </summary>
    Dim commonstartmenuPath$
    ''' <summary>
    ''' Reset to 0 at the start of every scan method in this file.
    ''' </summary>
    Dim SleepRefresh1%
    ''' <summary>
    ''' Set to 25 when iAm is true and to 5 otherwise, at the same point where sp gets 20 or 2.
    ''' </summary>
    Dim sl%

#Region "RegClean"

#Region "FileType"

    ''' <summary>
    ''' Does nothing unless XPsizeW equals 1; it then scans the classes root and, on 64-bit, its
    ''' Wow6432Node branch.
    ''' </summary>
    Public Sub FileTyped()
        ' With On Error Resume Next, a statement that throws is skipped and execution goes on with
        ' the next one, so a failed count or search does not end the scan.
        On Error Resume Next
        If XPsizeW = 1 Then
            SleepRefresh1 = 0
            ' Every VReg field used by the file-type scan is dropped and recreated, so no earlier
            ' run leaves state in these objects.
            VMRegWithProgIDFTYPE = Nothing
            VMRegWithProgIDFTYPE = New VReg
            VMRegShellNew_FTYPEd = Nothing
            VMRegShellNew_FTYPEd = New VReg
            VMRegOpenWithList_FTYPEd = Nothing
            VMRegOpenWithList_FTYPEd = New VReg
            VMRegShellEX_FTYPE = Nothing
            VMRegShellEX_FTYPE = New VReg
            VMRegShellEX_FTYPE2 = Nothing
            VMRegShellEX_FTYPE2 = New VReg
            VMRegShell_FTYPE = Nothing
            VMRegShell_FTYPE = New VReg
            VMReg1 = Nothing
            VMReg1 = New VReg

            Dim REGROOT As VReg.ROOT_KEYS
            Dim SYSREGROOT As Microsoft.Win32.RegistryHive
            Dim REGSUBKEY$

            ' REGSUBKEY keeps a trailing backslash so that appending "Wow6432Node" gives a valid
            ' path. For example, "Software\Classes\" becomes "Software\Classes\Wow6432Node", and
            ' TrimEnd gives "Software\Classes" for the native search. When iAm is true, "" yields
            ' "Wow6432Node" directly under HKEY_CLASSES_ROOT.
            If iAm Then
                REGROOT = VReg.ROOT_KEYS.HKEY_CLASSES_ROOT
                SYSREGROOT = _
                    Microsoft.Win32.RegistryHive.ClassesRoot
                REGSUBKEY = ""
                sl = 25
                sp = 20
            Else
                REGROOT = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                SYSREGROOT = _
                    Microsoft.Win32.RegistryHive.CurrentUser
                REGSUBKEY = "Software\Classes\"
                sl = 5
                sp = 2
            End If

            ProgressBar2.Value = 0
            ' The progress maximum is the native subkey count plus the Wow6432Node subkey count.
            ' Both are counted even when the Wow6432Node search below is skipped.
            ProgressBar2.Maximum = _
                CInt(GetRegCount(SYSREGROOT, _
                            REGSUBKEY.TrimEnd("\"c), _
                            WindowsApplication1.Module1.GetCountType. _
                                Regkeys) + GetRegCount(SYSREGROOT, _
                                                       REGSUBKEY & "Wow6432Node", _
                                                       WindowsApplication1 _
                                                           .Module1.GetCountType.Regkeys))
            ' CurrentScan and CurrentSubScan1 are set only when the scan is allowed to run; a zero
            ' status leaves them unchanged.
            If RegErrorScannStatus <> 0 Then
                CurrentScan = 20
                CurrentSubScan1 = 1
                VMReg1.RootKey = REGROOT
                VMReg1.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                ' An empty SearchString with RecurseSearch False keeps the key-name search to the
                ' direct subkeys of this path.
                VMReg1.SubKey = REGSUBKEY.TrimEnd("\"c)
                VMReg1.SearchString = ""
                VMReg1.RecurseSearch = False
                VMReg1.SearchWithoutKeys = False
                VMReg1.SearchWithoutValue = True
                VMReg1.SearchThreadCount = CountCore
                VMReg1.DoSearch()

                ' A zero status set during the first search stops the method before the
                ' Wow6432Node search.
                If RegErrorScannStatus = 0 Then Exit Sub
                If isWin64() Then
                    ' Every search property is assigned again, so the second DoSearch gets the
                    ' same settings with only SubKey changed.
                    VMReg1.RootKey = REGROOT
                    VMReg1.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                    VMReg1.SubKey = REGSUBKEY & "Wow6432Node"
                    VMReg1.SearchString = ""
                    VMReg1.RecurseSearch = False
                    VMReg1.SearchWithoutKeys = False
                    VMReg1.SearchWithoutValue = True
                    VMReg1.SearchThreadCount = CountCore
                    VMReg1.DoSearch()
                End If


            End If

        End If
    End Sub
#End Region

#Region "AppPathes"
    ''' <summary>
    ''' Searches the App Paths key and its Wow6432Node copy, under HKEY_LOCAL_MACHINE when iAm is
    ''' true and under HKEY_CURRENT_USER otherwise. REGSUBKEY is empty in both branches.
    ''' </summary>
    Public Sub AppPathes()
        On Error Resume Next
        SleepRefresh1 = 0

        VMRegAppPath = Nothing
        VMRegAppPath = New VReg
        Dim REGROOT As VReg.ROOT_KEYS
        Dim SYSREGROOT As Microsoft.Win32.RegistryHive
        Dim REGSUBKEY$
        If iAm Then
            REGROOT = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            SYSREGROOT = _
                Microsoft.Win32.RegistryHive.LocalMachine
            REGSUBKEY = ""
        Else
            REGROOT = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            SYSREGROOT = _
                Microsoft.Win32.RegistryHive.CurrentUser
            REGSUBKEY = ""
        End If

        ProgressBar2.Value = 0
        ' The added 1L keeps the maximum at least 1. If both keys are missing or empty, the counts
        ' give 0 + 0 + 1 = 1.
        ProgressBar2.Maximum = _
            CInt(GetRegCount(SYSREGROOT, _
                        "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths", _
                        WindowsApplication1.Module1.GetCountType.Regkeys) + _
                        GetRegCount( _
                                    SYSREGROOT, _
                       "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths", WindowsApplication1.Module1.GetCountType.Regkeys) + 1L)


        ' Unlike FileTyped, the scan markers are set before the status check, so they change even
        ' when no search runs.
        CurrentScan = 30
        CurrentSubScan1 = 1

        If RegErrorScannStatus <> 0 Then


            VMRegAppPath.RootKey = REGROOT
            VMRegAppPath.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegAppPath.SubKey = _
                "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths"
            VMRegAppPath.SearchString = ""
            VMRegAppPath.RecurseSearch = False
            VMRegAppPath.SearchWithoutKeys = False
            VMRegAppPath.SearchWithoutValue = True
            VMRegAppPath.SearchThreadCount = CountCore
            VMRegAppPath.DoSearch()
            ' A zero status after the native search skips the Wow6432Node search.
            If RegErrorScannStatus = 0 Then Exit Sub
            If isWin64() Then


                VMRegAppPath.RootKey = REGROOT
                VMRegAppPath.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                VMRegAppPath.SubKey = _
                    "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths"
                VMRegAppPath.SearchString = ""
                VMRegAppPath.RecurseSearch = False
                VMRegAppPath.SearchWithoutKeys = False
                VMRegAppPath.SearchWithoutValue = True
                VMRegAppPath.SearchThreadCount = CountCore
                VMRegAppPath.DoSearch()


            End If
        End If
    End Sub
#End Region

#Region "StartMenu"
    ''' <summary>
    ''' Searches the four MenuOrder Programs keys under HKEY_CURRENT_USER in this order: native
    ''' Start Menu2, its Wow6432Node copy, native Start Menu, and its Wow6432Node copy. The status
    ''' is checked between each step.
    ''' </summary>
    Public Sub StartMenu()
        On Error Resume Next
        Dim strData$
        ' Passed to GetRegValue as its fourth argument and tested after the call to choose where
        ' commonstartmenuPath comes from.
        Dim Wow6432Node% = 0

        SleepRefresh1 = 0

        VMRegStartMenu = Nothing
        VMRegStartMenu = New VReg

        ProgressBar2.Value = 0
        ' All four locations are counted, including both Wow6432Node paths, whether or not the
        ' 64-bit searches run later.
        ProgressBar2.Maximum = _
            CInt(GetRegCount( _
                        Microsoft.Win32.RegistryHive.CurrentUser, _
                        "Software\Microsoft\Windows\CurrentVersion\Explorer\MenuOrder\Start Menu2\Programs", GetCountType.Regkeys) + _
        GetRegCount( _
                     Microsoft.Win32.RegistryHive.CurrentUser, _
                     "Software\Microsoft\Windows\CurrentVersion\Explorer\MenuOrder\Start Menu\Programs", GetCountType.Regkeys) + _
        GetRegCount( _
                     Microsoft.Win32.RegistryHive.CurrentUser, _
                     "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\MenuOrder\Start Menu2\Programs", GetCountType.Regkeys) + _
        GetRegCount( _
                     Microsoft.Win32.RegistryHive.CurrentUser, _
                     "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\MenuOrder\Start Menu\Programs", GetCountType.Regkeys))


        strData = _
            GetRegValue( _
                        Microsoft.Win32.RegistryHive.LocalMachine, _
                        "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", _
                        "Common Programs", Wow6432Node)


        ' strData is used only while Wow6432Node is still 0 after GetRegValue; any other value
        ' switches to the CommonPrograms special folder path.
        If Wow6432Node = 0 Then
            commonstartmenuPath = strData
        Else
            commonstartmenuPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms)
        End If

        If RegErrorScannStatus <> 0 Then

            ' Uses the same CurrentScan value, 30, as AppPathes.
            CurrentScan = 30
            CurrentSubScan1 = 1



            VMRegStartMenu.RootKey = _
                VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegStartMenu.SearchFlags = _
                VReg.SEARCH_FLAGS.KEY_NAME
            VMRegStartMenu.SubKey = _
                "Software\Microsoft\Windows\CurrentVersion\Explorer\MenuOrder\Start Menu2" & _
                          "\Programs"
            VMRegStartMenu.SearchString = ""
            VMRegStartMenu.RecurseSearch = False
            VMRegStartMenu.SearchWithoutKeys = False
            VMRegStartMenu.SearchWithoutValue = True
            VMRegStartMenu.SearchThreadCount = CountCore
            VMRegStartMenu.DoSearch()
            ' A zero status after the first Start Menu2 search stops every later search.
            If RegErrorScannStatus = 0 Then Exit Sub
            If isWin64() Then

                VMRegStartMenu.RootKey = _
                    VReg.ROOT_KEYS.HKEY_CURRENT_USER
                VMRegStartMenu.SearchFlags = _
                    VReg.SEARCH_FLAGS.KEY_NAME
                VMRegStartMenu.SubKey = _
                    "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\MenuOrder\Start Menu2" & _
                                  "\Programs"
                VMRegStartMenu.SearchString = ""
                VMRegStartMenu.RecurseSearch = _
                    False
                VMRegStartMenu.SearchWithoutKeys = False
                VMRegStartMenu.SearchWithoutValue = True
                VMRegStartMenu.SearchThreadCount = CountCore
                VMRegStartMenu.DoSearch()

            End If

            ' Checked again so that a status cleared during either Start Menu2 search prevents the
            ' Start Menu searches.
            If RegErrorScannStatus = 0 Then Exit Sub
            VMRegStartMenu.RootKey = _
                VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegStartMenu.SearchFlags = _
                VReg.SEARCH_FLAGS.KEY_NAME
            VMRegStartMenu.SubKey = _
                "Software\Microsoft\Windows\CurrentVersion\Explorer\MenuOrder\Start Menu" & _
                          "\Programs"
            VMRegStartMenu.SearchString = ""
            VMRegStartMenu.RecurseSearch = False
            VMRegStartMenu.SearchWithoutKeys = False
            VMRegStartMenu.SearchWithoutValue = True
            VMRegStartMenu.SearchThreadCount = CountCore
            VMRegStartMenu.DoSearch()
            ' The last Wow6432Node search runs only if the status is still nonzero after the
            ' native Start Menu search.
            If RegErrorScannStatus = 0 Then Exit Sub
            If isWin64() Then

                VMRegStartMenu.RootKey = _
                    VReg.ROOT_KEYS.HKEY_CURRENT_USER
                VMRegStartMenu.SearchFlags = _
                    VReg.SEARCH_FLAGS.KEY_NAME
                VMRegStartMenu.SubKey = _
                    "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\MenuOrder\Start Menu" & _
                                  "\Programs"
                VMRegStartMenu.SearchString = ""
                VMRegStartMenu.RecurseSearch = _
                    False
                VMRegStartMenu.SearchWithoutKeys = False
                VMRegStartMenu.SearchWithoutValue = True
                VMRegStartMenu.SearchThreadCount = CountCore
                VMRegStartMenu.DoSearch()

            End If

        End If
    End Sub

#End Region

#End Region

End Class
