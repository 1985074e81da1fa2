' Scans the current user's registry for file-use history, and separately lists the top-level
' software keys of the current user and the local machine. History resets its VReg search objects
' and sizes ProgressBar2. It then runs searches over FileExts, OpenSaveMRU, RunMRU and UserAssist
' in a fixed order, each repeated under Wow6432Node when isWin64 is true. It sets CurrentSubScan
' before each stage, and CheckHistory branches on that shared value to inspect a single key.
' SoftwareKeys rebuilds ManualSoftInitCheck, runs the same four Software searches in two passes,
' then updates the status label and sorts ListView3.
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only Case 1 does work: it tests HKCU\SKey and its OpenWithList, OpenWithProgids and
    ''' UserChoice subkeys. The key check always uses HKEY_CURRENT_USER, and RootKey only builds the
    ''' path shown in the list. No value is ever assigned to the function result.
    ''' </summary>
    Public Function CheckHistory(ByVal RootKey As String, ByVal SKey As String) As Object
        ' Any statement that raises an error is skipped and execution continues with the next one,
        ' so a failed registry call never ends the check early.
        On Error Resume Next
        ' State stays empty for every item this function adds.
        Dim State As String = ""
        Dim JT As Integer = 0


        ' CurrentSubScan is set by History before each search stage. Values other than 1 and 2
        ' match no case and fall straight through to End Function.
        Select Case CurrentSubScan

            Case 1
                If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, SKey) Then
                        State = ""
                        ' A False result from InitOthersRegObect on the key itself adds one entry
                        ' with LanguageBD(23), and the three subkey checks are then skipped.
                        If InitOthersRegObect("HKEY_CURRENT_USER", SKey, False, 2) = False Then
                            ' Each AddItem call is preceded by pointing the shared ListViewName at
                            ' ListView1.
                            ListViewName = ListView1
                            AddItem(GetLastKeyInPath(SKey), State, RootKey & "\" & SKey, LanguageBD(23), 16)
                        Else
                            '_____________________________________OpenWithProgidsOpenWithList__________________________________________
                            If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, SKey & "\OpenWithList") Then

                                ' Each subkey follows the same pattern: a False result from
                                ' InitOthersRegObect adds an entry with LanguageBD(50), otherwise
                                ' a dedicated VReg object searches that subkey.
                                If InitOthersRegObect("HKEY_CURRENT_USER", SKey & "\OpenWithList", False, 2) = False Then
                                    ListViewName = ListView1
                                    AddItem(GetLastKeyInPath(SKey), State, RootKey & "\" & SKey & "\OpenWithList", LanguageBD(50), 16)
                                Else
                                    VMRegHistoryWithList.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                                    ' OpenWithList is searched by VALUE_VALUE, while
                                    ' OpenWithProgids and UserChoice below use VALUE_NAME.
                                    VMRegHistoryWithList.SearchFlags = VReg.SEARCH_FLAGS.VALUE_VALUE
                                    VMRegHistoryWithList.SubKey = SKey & "\OpenWithList"
                                    VMRegHistoryWithList.SearchString = ""
                                    ' The search is non-recursive and values only, so just the
                                    ' values directly under OpenWithList are examined.
                                    VMRegHistoryWithList.RecurseSearch = False
                                    VMRegHistoryWithList.SearchWithoutKeys = True
                                    VMRegHistoryWithList.SearchWithoutValue = False
                                    VMRegHistoryWithList.DoSearch()
                                End If


                            End If
                        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, SKey & "\OpenWithProgids") Then

                            If InitOthersRegObect("HKEY_CURRENT_USER", SKey & "\OpenWithProgids", False, 2) = False Then
                                ListViewName = ListView1
                                AddItem(GetLastKeyInPath(SKey), State, RootKey & "\" & SKey & "\OpenWithProgids", LanguageBD(50), 16)
                            Else

                                ' VMRegHistoryWithProgID is configured in full on every call, so
                                ' settings left over from a previous key never carry into this
                                ' search.
                                VMRegHistoryWithProgID.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                                VMRegHistoryWithProgID.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
                                VMRegHistoryWithProgID.SubKey = SKey & "\OpenWithProgids"
                                VMRegHistoryWithProgID.SearchString = ""
                                VMRegHistoryWithProgID.RecurseSearch = False
                                VMRegHistoryWithProgID.SearchWithoutKeys = True
                                VMRegHistoryWithProgID.SearchWithoutValue = False
                                VMRegHistoryWithProgID.DoSearch()


                            End If

                        End If
                        ' UserChoice is checked only after both OpenWith subkeys have been
                        ' handled, so it is the last step for a key.
                        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, SKey & "\UserChoice") Then

                                If InitOthersRegObect("HKEY_CURRENT_USER", SKey & "\UserChoice", False, 2) = False Then
                                    ListViewName = ListView1
                                    AddItem(GetLastKeyInPath(SKey), State, RootKey & "\" & SKey & "\UserChoice", LanguageBD(50), 16)
                                Else
                                    VMRegHistoryUserChoice.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                                    VMRegHistoryUserChoice.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
                                    VMRegHistoryUserChoice.SubKey = SKey & "\UserChoice"
                                    VMRegHistoryUserChoice.SearchString = ""
                                    VMRegHistoryUserChoice.RecurseSearch = False
                                    VMRegHistoryUserChoice.SearchWithoutKeys = True
                                    VMRegHistoryUserChoice.SearchWithoutValue = False
                                    VMRegHistoryUserChoice.DoSearch()

                                ' Returns as soon as the UserChoice search has been started; Case
                                ' 1 ends the same way at the outer Exit Function below.
                                Exit Function
                                End If

                            End If


                        End If


                    End If
                Exit Function

            ' Sub-scan 2 makes no per-key check here and returns at once.
            Case 2

                Exit Function
        End Select


    End Function
    ''' <summary>
    ''' The steps run in order: FileExts, OpenSaveMRU, RunMRU, then UserAssist. A check of
    ''' RegErrorScannStatus between steps stops the remaining ones once it reads 0.
    ''' </summary>
    Public Sub History()
        ' Errors are skipped statement by statement, so a failing search does not stop the stages
        ' that follow.
        On Error Resume Next
        SleepRefresh1 = 0
        ' Each VReg field is dropped and recreated so that every run begins with freshly
        ' constructed search objects.
        VMRegHistory = Nothing
        VMRegHistory = New VReg

        VMRegHistoryWithList = Nothing
        VMRegHistoryWithList = New VReg

        VMRegHistoryWithProgID = Nothing
        VMRegHistoryWithProgID = New VReg

        VMRegHistoryUserChoice = Nothing
        VMRegHistoryUserChoice = New VReg

        VMRegHistoryRunMRU = Nothing
        VMRegHistoryRunMRU = New VReg

        VMRegHistoryUserAssist = Nothing
        VMRegHistoryUserAssist = New VReg

        ProgressBar2.Value = 0
        ' By operator precedence only the UserAssist count is doubled. For example, FileExts 10,
        ' OpenSaveMRU 5, both Wow6432Node paths 0 and UserAssist 3 give 10 + 5 + 0 + 0 + 3 * 2 =
        ' 21.
        ProgressBar2.Maximum = GetRegCount(RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts", GetCountType.Regkeys) + GetRegCount(RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU", GetCountType.Regkeys) + GetRegCount(RegistryHive.CurrentUser, "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\FileExts", GetCountType.Regkeys) + GetRegCount(RegistryHive.CurrentUser, "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU", GetCountType.Regkeys) + GetRegCount(RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\UserAssist", GetCountType.Regkeys) * 2

        ' The status is tested before any search is started, so a value of 0 leaves the bar sized
        ' but scans nothing.
        If RegErrorScannStatus = 0 Then Exit Sub
        CurrentScan = 70
        ' Sub-scan 1 sends FileExts keys to the Case 1 branch of CheckHistory.
        CurrentSubScan = 1

        VMRegHistory.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        ' KEY_NAME with SearchWithoutValue True and no recursion enumerates only the immediate
        ' subkeys of FileExts.
        VMRegHistory.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegHistory.SubKey = "Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts"
        VMRegHistory.SearchString = ""
        VMRegHistory.RecurseSearch = False
        VMRegHistory.SearchWithoutKeys = False
        VMRegHistory.SearchWithoutValue = True
        ' The FileExts and OpenSaveMRU searches set a thread count of CountCore, and the later
        ' RunMRU and UserAssist searches leave it unset.
        VMRegHistory.SearchThreadCount = CountCore
        VMRegHistory.DoSearch()

        If RegErrorScannStatus = 0 Then Exit Sub

        ' The Wow6432Node copy is searched only on 64-bit Windows, reusing the same VMRegHistory
        ' object with just the subkey changed.
        If isWin64() Then
            VMRegHistory.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegHistory.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegHistory.SubKey = "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\FileExts"
            VMRegHistory.SearchString = ""
            VMRegHistory.RecurseSearch = False
            VMRegHistory.SearchWithoutKeys = False
            VMRegHistory.SearchWithoutValue = True
            VMRegHistory.SearchThreadCount = CountCore
            VMRegHistory.DoSearch()
        End If
        If RegErrorScannStatus = 0 Then Exit Sub
        '_________________________OPEN SAVE MRU__________________________________
        CurrentSubScan = 2

        VMRegHistory.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegHistory.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegHistory.SubKey = "Software\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU"
        VMRegHistory.SearchString = ""
        VMRegHistory.RecurseSearch = False
        VMRegHistory.SearchWithoutKeys = False
        VMRegHistory.SearchWithoutValue = True
        VMRegHistory.SearchThreadCount = CountCore
        VMRegHistory.DoSearch()
        If RegErrorScannStatus = 0 Then Exit Sub

        If isWin64() Then
            VMRegHistory.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegHistory.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegHistory.SubKey = "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU"
            VMRegHistory.SearchString = ""
            VMRegHistory.RecurseSearch = False
            VMRegHistory.SearchWithoutKeys = False
            VMRegHistory.SearchWithoutValue = True
            VMRegHistory.SearchThreadCount = CountCore
            VMRegHistory.DoSearch()
        End If
        If RegErrorScannStatus = 0 Then Exit Sub
        ' RunMRU is scanned by value name only, with SearchWithoutKeys True, so its subkeys are
        ' not listed.
        CurrentSubScan = 3
        VMRegHistoryRunMRU.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegHistoryRunMRU.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
        VMRegHistoryRunMRU.SubKey = "Software\Microsoft\Windows\CurrentVersion\Explorer\RunMRU"
        VMRegHistoryRunMRU.SearchString = ""
        VMRegHistoryRunMRU.RecurseSearch = False
        VMRegHistoryRunMRU.SearchWithoutKeys = True
        VMRegHistoryRunMRU.SearchWithoutValue = False
        VMRegHistoryRunMRU.DoSearch()
        If RegErrorScannStatus = 0 Then Exit Sub

        If isWin64() Then
            VMRegHistoryRunMRU.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegHistoryRunMRU.SearchFlags = VReg.SEARCH_FLAGS.VALUE_NAME
            VMRegHistoryRunMRU.SubKey = "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Explorer\RunMRU"
            VMRegHistoryRunMRU.SearchString = ""
            VMRegHistoryRunMRU.RecurseSearch = False
            VMRegHistoryRunMRU.SearchWithoutKeys = True
            VMRegHistoryRunMRU.SearchWithoutValue = False
            VMRegHistoryRunMRU.DoSearch()
        End If
        ' When TabControl1 is disabled, the default browser is opened at an order page before the
        ' UserAssist stage.
        If TabControl1.Enabled = False Then
            Process.Start("https://shop.example/order")
        End If
        If RegErrorScannStatus = 0 Then Exit Sub
        CurrentSubScan = 3
        VMRegHistoryUserAssist.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        ' A numeric SearchFlags value is used here instead of a named SEARCH_FLAGS member.
        VMRegHistoryUserAssist.SearchFlags = 7
        VMRegHistoryUserAssist.SubKey = "Software\Microsoft\Windows\CurrentVersion\Explorer\UserAssist"
        VMRegHistoryUserAssist.SearchString = ""
        ' UserAssist is the only recursive search in History, and it includes both keys and
        ' values.
        VMRegHistoryUserAssist.RecurseSearch = True
        VMRegHistoryUserAssist.SearchWithoutKeys = False
        VMRegHistoryUserAssist.SearchWithoutValue = False
        VMRegHistoryUserAssist.DoSearch()


    End Sub

    ''' <summary>
    ''' Runs the same four Software searches twice and then shows the totals. ListView3 is cleared
    ''' at the start, so each call rebuilds the list.
    ''' </summary>
    Public Sub SoftwareKeys()
        On Error Resume Next
        ListView3.Items.Clear()
        FastGetItemSoftKey = 0


        ProgressBar7.Visible = True
        ProgressBar7.Minimum = 0
        ProgressBar7.Maximum = 1
        ProgressBar7.Value = 0
        GC = 0


        ' Counts the keys under Software and Software\Wow6432Node for both HKCU and HKLM. The
        ' Wow6432Node counts are added even when isWin64 is false.
        ProgressBar7.Maximum = GetRegCount(RegistryHive.CurrentUser, "Software", GetCountType.Regkeys) _
            + GetRegCount(RegistryHive.CurrentUser, "Software\Wow6432Node", GetCountType.Regkeys) _
            + GetRegCount(RegistryHive.LocalMachine, "Software", GetCountType.Regkeys) _
            + GetRegCount(RegistryHive.LocalMachine, "Software\Wow6432Node", GetCountType.Regkeys)


        ' Reads the item count of the ManualSoftInitCheck list from before it is replaced below,
        ' so the label briefly shows the previous total.
        ToolStripLabel4.Text = LanguageBD(164) & " " & CStr(ManualSoftInitCheck.Items.Count)

        ' ListNotChangeIfLoad stays 0 for the whole load and is set back to 1 only after sorting.
        ListNotChangeIfLoad = 0 'startup sct
        ManualSoftInitCheck = Nothing
        ' A new unbound ListView with five empty columns and checkboxes replaces the old one, so
        ' its items and checked states start empty.
        ManualSoftInitCheck = New ListView
        ManualSoftInitCheck.Columns.Add("")
        ManualSoftInitCheck.Columns.Add("")
        ManualSoftInitCheck.Columns.Add("")
        ManualSoftInitCheck.Columns.Add("")
        ManualSoftInitCheck.Columns.Add("")
        TextBox3.Text = ""

        ManualSoftInitCheck.CheckBoxes = True


        VMRegSoftwareKeySet = Nothing
        VMRegSoftwareKeySet = New VReg


        VMRegSoftwareKeySet2 = Nothing
        VMRegSoftwareKeySet2 = New VReg
        ' ScanSoftwareControl is 0 for the first set of four searches and 1 for the second, so
        ' anything that reads it can tell the two passes apart.
        ScanSoftwareControl = 0


        VMRegSoftwareKeySet.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegSoftwareKeySet.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegSoftwareKeySet.SubKey = "Software"
        VMRegSoftwareKeySet.SearchString = ""
        VMRegSoftwareKeySet.RecurseSearch = False
        VMRegSoftwareKeySet.SearchWithoutKeys = False
        VMRegSoftwareKeySet.SearchWithoutValue = True
        ' Every search in this method sets SearchThreadCount to 0, unlike the FileExts and
        ' OpenSaveMRU searches in History.
        VMRegSoftwareKeySet.SearchThreadCount = 0
        VMRegSoftwareKeySet.DoSearch()

        ' On 64-bit Windows the Wow6432Node branch of the same hive is searched straight after
        ' Software.
        If isWin64() Then
            VMRegSoftwareKeySet.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegSoftwareKeySet.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegSoftwareKeySet.SubKey = "Software\Wow6432Node"
            VMRegSoftwareKeySet.SearchString = ""
            VMRegSoftwareKeySet.RecurseSearch = False
            VMRegSoftwareKeySet.SearchWithoutKeys = False
            VMRegSoftwareKeySet.SearchWithoutValue = True
            VMRegSoftwareKeySet.SearchThreadCount = 0
            VMRegSoftwareKeySet.DoSearch()
        End If

        VMRegSoftwareKeySet.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegSoftwareKeySet.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegSoftwareKeySet.SubKey = "Software"
        VMRegSoftwareKeySet.SearchString = ""
        VMRegSoftwareKeySet.RecurseSearch = False
        VMRegSoftwareKeySet.SearchWithoutKeys = False
        VMRegSoftwareKeySet.SearchWithoutValue = True
        VMRegSoftwareKeySet.SearchThreadCount = 0
        VMRegSoftwareKeySet.DoSearch()

        If isWin64() Then
            VMRegSoftwareKeySet.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegSoftwareKeySet.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegSoftwareKeySet.SubKey = "Software\Wow6432Node"
            VMRegSoftwareKeySet.SearchString = ""
            VMRegSoftwareKeySet.RecurseSearch = False
            VMRegSoftwareKeySet.SearchWithoutKeys = False
            VMRegSoftwareKeySet.SearchWithoutValue = True
            VMRegSoftwareKeySet.SearchThreadCount = 0
            VMRegSoftwareKeySet.DoSearch()
        End If
        ' Second pass: the same HKCU then HKLM order as above, now with ScanSoftwareControl set to
        ' 1.
        ScanSoftwareControl = 1
        VMRegSoftwareKeySet.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
        VMRegSoftwareKeySet.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegSoftwareKeySet.SubKey = "Software"
        VMRegSoftwareKeySet.SearchString = ""
        VMRegSoftwareKeySet.RecurseSearch = False
        VMRegSoftwareKeySet.SearchWithoutKeys = False
        VMRegSoftwareKeySet.SearchWithoutValue = True
        VMRegSoftwareKeySet.SearchThreadCount = 0
        VMRegSoftwareKeySet.DoSearch()

        If isWin64() Then
            VMRegSoftwareKeySet.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
            VMRegSoftwareKeySet.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegSoftwareKeySet.SubKey = "Software\Wow6432Node"
            VMRegSoftwareKeySet.SearchString = ""
            VMRegSoftwareKeySet.RecurseSearch = False
            VMRegSoftwareKeySet.SearchWithoutKeys = False
            VMRegSoftwareKeySet.SearchWithoutValue = True
            VMRegSoftwareKeySet.SearchThreadCount = 0
            VMRegSoftwareKeySet.DoSearch()
        End If

        VMRegSoftwareKeySet.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegSoftwareKeySet.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
        VMRegSoftwareKeySet.SubKey = "Software"
        VMRegSoftwareKeySet.SearchString = ""
        VMRegSoftwareKeySet.RecurseSearch = False
        VMRegSoftwareKeySet.SearchWithoutKeys = False
        VMRegSoftwareKeySet.SearchWithoutValue = True
        VMRegSoftwareKeySet.SearchThreadCount = 0
        VMRegSoftwareKeySet.DoSearch()

        If isWin64() Then
            VMRegSoftwareKeySet.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
            VMRegSoftwareKeySet.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
            VMRegSoftwareKeySet.SubKey = "Software\Wow6432Node"
            VMRegSoftwareKeySet.SearchString = ""
            VMRegSoftwareKeySet.RecurseSearch = False
            VMRegSoftwareKeySet.SearchWithoutKeys = False
            VMRegSoftwareKeySet.SearchWithoutValue = True
            VMRegSoftwareKeySet.SearchThreadCount = 0
            VMRegSoftwareKeySet.DoSearch()
        End If


        ' With 12 items and 3 checked, the label reads the LanguageBD(164) text, " 12 | ", the
        ' LanguageBD(162) text and " 3". With none checked, only the first part is shown.
        If ManualSoftInitCheck.CheckedItems.Count > 0 Then
            ToolStripLabel4.Text = LanguageBD(164) & " " & CStr(ManualSoftInitCheck.Items.Count) & " | " & LanguageBD(162) & " " & CStr(ManualSoftInitCheck.CheckedItems.Count)
        Else
            ToolStripLabel4.Text = LanguageBD(164) & " " & CStr(ManualSoftInitCheck.Items.Count)
        End If

        ' EnableReverceList is set to 1 only for this one sort on column 0 and reset to 0 straight
        ' after, so later sorts are not affected.
        Sorters.EnableReverceList = 1
        Sorters.LVSorts(ListView3, ListView3.Columns(0), 0)
        Sorters.EnableReverceList = 0
        ListNotChangeIfLoad = 1
        ' The bar is filled before it is hidden, whatever progress the searches reported.
        ProgressBar7.Value = ProgressBar7.Maximum
        ProgressBar7.Visible = False

    End Sub

End Class
