' Deletes the registry entries behind checked scan results and writes the INI backups taken before
' deleting. DeleteErrors walks AutoScanErrInitCheck from last row to first and picks a key or
' value deletion from each checked row's Tag. It then removes the handled row from that list and
' the row at the same index from ListView1, and refreshes the status labels. CreateBackupAutomatic
' saves the same checked rows to the file at vBackUPpath using the same Tag codes, and
' CreateBackupUninstallM saves one uninstall key. Backups must run before DeleteErrors, because
' DeleteErrors removes the checked rows the backups read. All three advance or rely on shared form
' state: Form2.ProgressBar1, vBackUPpath, RestoreFirst and NeedRescanReg.
Imports System.IO
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loops from the end of AutoScanErrInitCheck so that RemoveAt never shifts the index of a row
    ''' not yet visited. SubItems(2) holds a key path and SubItems(0) holds a value name or a
    ''' class-root key name, depending on the Tag. The function always returns 0.
    ''' </summary>
    Public Function DeleteErrors() As Integer
        ' Any failing registry call or list access is skipped and the loop carries on with the
        ' next statement, so a missing key never stops the rest of the batch.
        On Error Resume Next
        Dim prt As String = ""
        Dim ValueREG As String
        Dim REGtypeErr As Integer = 0
        Dim Loader As Integer = ListView1.CheckedItems.Count
        Dim ErrorPos As Integer
        Dim sRep As Integer = 0

        ' Every third pass pumps the message queue: sRep goes 1, 2, 3, and at 3 the test Not (3 <
        ' 3) is true, DoEvents runs and sRep resets to 0.
        For ErrorPos = AutoScanErrInitCheck.Items.Count - 1 To 0 Step -1
            sRep = sRep + 1
            If Not (sRep < 3) Then
                Application.DoEvents()
                sRep = 0
            End If

            ' Unchecked rows get no deletion and stay in AutoScanErrInitCheck, but the ListView1
            ' check below still runs for their index.
            If AutoScanErrInitCheck.Items(ErrorPos).Checked Then
                Select Case AutoScanErrInitCheck.Items(ErrorPos).Tag
                    ' Tag 9 deletes a single value, named by SubItems(0), under the key in
                    ' SubItems(2), and flags the registry for a rescan.
                    Case 9
                        DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)
                        NeedRescanReg = 1
                    Case 10
                        ' Tag 10 deletes the key in SubItems(2), then prunes up to two ancestor
                        ' levels and finally the class key named in SubItems(0).
                        DelRegKeys(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, True)
                        NeedRescanReg = 1
                        Dim gbr1 As String
                        Dim gbr2 As String
                        ' Pruning depends on how many backslashes the path has. With 3, one level
                        ' is checked. With 4, the check is repeated on the mode-0 result. Any
                        ' other count skips pruning.
                        Select Case CountCHARstr(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, "\")
                            Case 3
                                ' When the mode-1 result of ShortKeyOneBackSlash no longer exists
                                ' under HKEY_CLASSES_ROOT, the mode-0 result is deleted as a whole
                                ' tree.
                                If Not InitOthersRegObect("HKEY_CLASSES_ROOT", ShortKeyOneBackSlash(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, 1), False, 0L) Then
                                    DelRegKeys(ShortKeyOneBackSlash(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, 0), True)
                                End If
                            Case 4
                                If Not InitOthersRegObect("HKEY_CLASSES_ROOT", ShortKeyOneBackSlash(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, 1), False, 0L) Then
                                    DelRegKeys(ShortKeyOneBackSlash(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, 0), True)
                                End If
                                ' Feeds the mode-0 result back into ShortKeyOneBackSlash, so the
                                ' same existence check and delete run one level further up.
                                Dim ClearSubkey2 As String = ShortKeyOneBackSlash(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, 0)
                                If Not InitOthersRegObect("HKEY_CLASSES_ROOT", ShortKeyOneBackSlash(ClearSubkey2, 1), False, 0L) Then
                                    DelRegKeys(ShortKeyOneBackSlash(ClearSubkey2, 0), True)
                                End If
                        End Select

                        ' Reads the class key's ShellFolder value. A nonzero REGtypeErr means the
                        ' read failed, and gbr1 then holds a fixed literal, so the CLSID lookup
                        ' below tests that literal instead of a missing value.
                        ValueREG = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text, "ShellFolder", REGtypeErr)
                        If REGtypeErr = 0 Then
                            gbr1 = ValueREG
                        Else
                            gbr1 = "maker.example: Welcome :)"
                        End If

                        ' Does the same for Source Filter into gbr2. REGtypeErr is overwritten by
                        ' this second read.
                        ValueREG = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text, "Source Filter", REGtypeErr)
                        If REGtypeErr = 0 Then
                            gbr2 = ValueREG
                        Else
                            gbr2 = "maker.example: Welcome :)"
                        End If

                        ' The class key is kept when any listed subkey exists under it, or when a
                        ' CLSID key named by gbr1 or gbr2 exists. Or does not short-circuit, so
                        ' every InitKey call runs even after one has matched. The Then branch is
                        ' empty on purpose.
                        If (InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\InprocServer32") Or
                          InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\InprocServer") Or
                          InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\DefaultIcon") Or
                          InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\Shell") Or
                          InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\shellex") Or
                          InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\ToolboxBitmap32") Or
                          InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\TypeLib") Or
                            InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\PropertySheetHandlers") Or
                            InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\DropHandler") Or
                            InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\IconHandler") Or
                             InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\LocalServer32") Or
                             InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\DragDropHandlers") Or
                             InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\ProxyStubClsid32") Or
                             InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\ProxyStubClsid") Or
                             InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\Implemented Categories") Or
                             InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\ExtendedErrors") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\0") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\HELPDIR") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\LocalServer") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\Required Categories") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\AsynchronousInterface") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\SynchronousInterface") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\InprocHandler32") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\InprocHandler") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\AutoTreatAs") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\TreatAs") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\AutoConvertTo") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\Forward") Or
                                InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\BaseInterface") Or
                                InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\SupportedExtension") Or
                                InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\PersistentHandler") Or
                                InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\OpenWithProgids") Or
                                InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\OpenWithList") Or
                                InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\CurVer") Or
                                 InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\Extensions") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\protocol") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text + "\protocol") Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" + gbr1) Or InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "CLSID\" + gbr2)) Then

                        Else
                            ' Even with no remaining subkeys, a blank name, "ftp" or
                            ' "Wow6432Node\ftp" is never deleted. The comparison trims and
                            ' lower-cases first, so "  FTP " also matches.
                            If Trim(AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text) = "" Or LCase(Trim(AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)) = LCase("ftp") Or LCase(Trim(AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)) = LCase("Wow6432Node\ftp") Then

                            Else
                                ' Reached only when no listed subkey or CLSID link exists and the
                                ' name passed the exclusions, so the now-empty class key is
                                ' removed.
                                DelRegKeys(AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text, True)
                            End If
                        End If

                    Case 11
                        ' Tags 11 and 111 delete only while Ppc is below zero. Otherwise nothing
                        ' is deleted, but the row is still removed from the list further down.
                        If Ppc < 0 Then
                            DelRegKeys(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, True)
                            NeedRescanReg = 1
                        End If
                    Case 111
                        If Ppc < 0 Then
                            DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)
                            NeedRescanReg = 1
                        End If
                    ' Tags 12 to 20 and their 151/161 variants delete without conditions and do
                    ' not set NeedRescanReg. Key tags call DelRegKeys, and value tags call
                    ' DelRegValue with SubItems(0) as the value name.
                    Case 12
                        DelRegKeys(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, True)
                    Case 13
                        DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)
                    Case 14
                        DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)
                    Case 15
                        DelRegKeys(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, True)
                    Case 151
                        DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)
                    Case 16
                        DelRegKeys(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, True)
                    Case 161
                        DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)
                    Case 17
                        DelRegKeys(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, True)
                    Case 18
                        DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)
                    Case 19
                        DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)

                    Case 20
                        DelRegKeys(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, True)
                    ' Tag 21 deletes its value only when AutoScanPatchN is 1 and Ppc is below
                    ' zero.
                    Case 21
                        If AutoScanPatchN = 1 Then
                            If Ppc < 0 Then
                                DelRegValue(AutoScanErrInitCheck.Items(ErrorPos).SubItems(2).Text, AutoScanErrInitCheck.Items(ErrorPos).SubItems(0).Text)
                            End If

                        End If

                End Select

                ' The cap keeps Value from exceeding Maximum, which a WinForms ProgressBar
                ' rejects. Each checked row adds one step.
                If Form2.ProgressBar1.Value < Form2.ProgressBar1.Maximum Then
                    Form2.ProgressBar1.Value += 1
                End If

                ' Every checked row leaves AutoScanErrInitCheck, whatever its Tag and whether or
                ' not anything was deleted, including unknown Tags.
                AutoScanErrInitCheck.Items.RemoveAt(ErrorPos)
            End If

            ' ListView1 is indexed with the same ErrorPos, so this relies on the two lists holding
            ' matching rows in the same order. The guard skips indexes beyond ListView1's current
            ' length.
            If ListView1.Items.Count > ErrorPos Then

                If ListView1.Items(ErrorPos).Checked Then

                    ' When AutoScanPatchN is 0 or GlobalVar.jb7(2) is not "195", checked rows
                    ' tagged "21" stay in ListView1. Otherwise every checked row at this index is
                    ' removed.
                    If AutoScanPatchN = 0 Or GlobalVar.jb7(2) <> "195" Then
                        If Not (ListView1.Items(ErrorPos).Tag = "21") Then
                            ListView1.Items.RemoveAt(ErrorPos)
                        End If
                    Else
                        ListView1.Items.RemoveAt(ErrorPos)
                    End If

                End If

            End If

        Next ErrorPos

        ' The Form6 summary is refreshed only while that form is shown, using the checked count
        ' left after removal.
        If Form6.Visible Then
            Form6.LinkLabel31.Text = LanguageBD(202) + ": " + CStr(ListView1.CheckedItems.Count) + " " + LanguageBD(196)
        End If
        ' Example: with 10 rows left and 2 still checked, the label reads text 164, " 10 | ", text
        ' 162, " 2". With none checked, only the total is shown.
        If ListView1.CheckedItems.Count > 0 Then
            ToolStripLabel1.Text = LanguageBD(164) + " " + CStr(ListView1.Items.Count) + " | " + LanguageBD(162) + " " + CStr(ListView1.CheckedItems.Count)
        Else
            ToolStripLabel1.Text = LanguageBD(164) + " " + CStr(ListView1.Items.Count)
        End If

        ' Once ListView1 is empty, the window style is switched back with SetWinStyle(0, False).
        If ListView1.Items.Count = 0 Then
            SetWinStyle(0, False)
        End If

        Return 0
    End Function


    ''' <summary>
    ''' Writes a header section and then one backup entry per checked row of AutoScanErrInitCheck,
    ''' all to vBackUPpath. The function always returns 0, and errors are skipped by On Error Resume
    ''' Next.
    ''' </summary>
    Public Function CreateBackupAutomatic() As Integer
        On Error Resume Next

        Dim Backup_Errors As Integer = 0

        ' Creates the Backup folder under the application path when it is missing, before any INI
        ' write into it.
        If InitFileEX(AppPath(False) + "Backup") = False Then
            My.Computer.FileSystem.CreateDirectory(AppPath(False) + "Backup")
        End If
        ' Clears RestoreFirst on every backup.
        RestoreFirst = 0
        ' An existing backup file accumulates its Errors count. For example, a stored value of 5
        ' with 3 checked rows becomes 8. Val turns a non-numeric stored value into 0.
        If InitFileEX(vBackUPpath) Then
            Backup_Errors = CInt(Val(Iniwork.sGetINI(vBackUPpath, "Data", "Errors", "0")))
            Iniwork.writeINI(vBackUPpath, "Data", "Errors", (Backup_Errors + AutoScanErrInitCheck.CheckedItems.Count).ToString(), False)
            ' Date is written day first with dots, for example 07.03.2024. Time uses a 24-hour
            ' clock without a leading zero on the hour, for example 9:05:30.
            Iniwork.writeINI(vBackUPpath, "Data", "Date", Format(Now, "dd.MM.yyyy"), False)
            Iniwork.writeINI(vBackUPpath, "Data", "Time", Format(Now, "H:mm:ss"), False)
            Iniwork.writeINI(vBackUPpath, "Data", "User", My.User.Name.ToString, False)
        Else
            ' A new backup file starts its Errors count at the number of checked rows. Date, Time
            ' and User are written the same way in both branches.
            Iniwork.writeINI(vBackUPpath, "Data", "Errors", CStr(AutoScanErrInitCheck.CheckedItems.Count), False)
            Iniwork.writeINI(vBackUPpath, "Data", "Date", Format(Now, "dd.MM.yyyy"), False)
            Iniwork.writeINI(vBackUPpath, "Data", "Time", Format(Now, "H:mm:ss"), False)
            Iniwork.writeINI(vBackUPpath, "Data", "User", My.User.Name.ToString, False)
        End If

        Dim i As Integer

        ' Iterates forward because this function removes no rows. Only checked rows are saved, so
        ' it must run before DeleteErrors removes them.
        For i = 0 To AutoScanErrInitCheck.Items.Count - 1
            If AutoScanErrInitCheck.Items(i).Checked Then
                ' Key Tags (10, 11, 12, 15, 16, 17, 20) pass False and empty names so the whole
                ' key is saved. Value Tags (9, 111, 13, 14, 151, 161, 18, 19, 21) pass True with
                ' SubItems(0) and SubItems(1). This matches DeleteErrors' split between DelRegKeys
                ' and DelRegValue.
                Select Case AutoScanErrInitCheck.Items(i).Tag
                    Case 9
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)
                    Case 10
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, False, "", "", False, 0)
                    Case 11
                        ' Tags 11, 111 and 21 are saved with no check of Ppc or AutoScanPatchN, so
                        ' they are saved even when DeleteErrors later skips deleting them.
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, False, "", "", False, 0)
                    Case 111
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)
                    Case 12
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, False, "", "", False, 0)
                    Case 13
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)
                    Case 14
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)
                    Case 15
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, False, "", "", False, 0)
                    Case 151
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)
                    Case 16
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, False, "", "", False, 0)
                    Case 161
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)
                    Case 17
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, False, "", "", False, 0)
                    Case 18
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)
                    Case 19
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)
                    Case 20
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, False, "", "", False, 0)
                    Case 21
                        SaveRegBackUP(vBackUPpath, AutoScanErrInitCheck.Items(i).SubItems(2).Text, True, AutoScanErrInitCheck.Items(i).SubItems(0).Text, AutoScanErrInitCheck.Items(i).SubItems(1).Text, False, 0)

                End Select
                ' Adds one progress step per checked row, matching the step DeleteErrors adds for
                ' the same row, so a backup followed by a delete advances the bar twice per row
                ' within Maximum.
                If Form2.ProgressBar1.Value < Form2.ProgressBar1.Maximum Then
                    Form2.ProgressBar1.Value += 1
                End If
            End If
        Next

        Return 0
    End Function


    ''' <summary>
    ''' Saves the single uninstall key in CurentUninstallS, labelled with CurentUninstallNameS, to
    ''' vBackUPpath. The function always returns 0.
    ''' </summary>
    Public Function CreateBackupUninstallM() As Integer
        On Error Resume Next

        If InitFileEX(AppPath(False) + "Backup") = False Then
            My.Computer.FileSystem.CreateDirectory(AppPath(False) + "Backup")

        End If
        RestoreFirst = 0
        ' Nothing is written, not even the header, unless an uninstall key is set. No Errors entry
        ' is written in this mode.
        If CurentUninstallS <> "" Then
            Iniwork.writeINI(vBackUPpath, "Data", "Software", CurentUninstallNameS, False)
            Iniwork.writeINI(vBackUPpath, "Data", "Date", Format(Now, "dd.MM.yyyy"), False)
            Iniwork.writeINI(vBackUPpath, "Data", "Time", Format(Now, "H:mm:ss"), False)
            Iniwork.writeINI(vBackUPpath, "Data", "User", My.User.Name.ToString, False)
            ' The key is saved whole, with False and empty value names, in the same way key Tags
            ' are saved in CreateBackupAutomatic.
            SaveRegBackUP(vBackUPpath, CurentUninstallS, False, "", "", False, 0)
        End If

        Return 0
    End Function

End Class
