' Runs the error-list view of the form, and the file and registry checks that decide whether a
' referenced program or key can be found. Button15 shows the list, sizes its columns and resets
' the filter picture boxes. The check events copy each row's check state into
' AutoScanErrInitCheck, matched by the row's numeric Name, and rebuild the status label from that
' copy. Double-clicking a row opens regedit at the key in the row's third column. CheckInSysPath
' probes AllPaths, App Paths and HKCR, passing split tokens to CheckInSysPath2, and both write the
' shared CountNowtSysPath and TMPfolderStart; InitOthersRegObect reports whether a key is absent
' or holds content.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Acts only while JButtState1 is 1, and any runtime error inside is skipped line by line.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        On Error Resume Next
        Button15.Focus()

        If JButtState1 = 1 Then
            ' Setting ListNotChangeIfLoad to 1 lets ListView1_ItemChecked refresh the status label
            ' again.
            ListNotChangeIfLoad = 1
            If ListView1.CheckedItems.Count > 0 Then
                ToolStripLabel1.Text = LanguageBD(164) & " " & ListView1.Items.Count & " | " & LanguageBD(162) & " " & ListView1.CheckedItems.Count
            Else
                ToolStripLabel1.Text = LanguageBD(164) & " " & ListView1.Items.Count
            End If

            ' Fixed widths come first, because the adaptive formula below works from the space
            ' left over after columns 0 and 1. With ListView1 1000 wide, 460 remains, so column 2
            ' gets CInt(460/1.7-14)=257 and column 3 gets CInt(460/2.44-15)=174.
            ListView1.Columns(0).Width = 300
            ListView1.Columns(1).Width = 240
            ListView1.Columns(2).Width = 186
            ListView1.Columns(3).Width = 186
            If SettingAPP(66) <> "1" Then
                ListView1.Columns(2).Width = CInt((ListView1.Width - ListView1.Columns(0).Width - ListView1.Columns(1).Width) / 1.7 - 14)
                ListView1.Columns(3).Width = CInt((ListView1.Width - ListView1.Columns(0).Width - ListView1.Columns(1).Width) / 2.44 - 15)
            End If

            ListView1.Visible = True
            ErrLShow = True
            Panel1.Visible = False
            SetCTRL(0)
            ' Every picture box from 19 to 30 is reset to the same checkbox1a image when the list
            ' is shown.
            PictureBox19.Image = My.Resources.Resources.checkbox1a
            PictureBox20.Image = My.Resources.Resources.checkbox1a
            PictureBox21.Image = My.Resources.Resources.checkbox1a
            PictureBox22.Image = My.Resources.Resources.checkbox1a
            PictureBox23.Image = My.Resources.Resources.checkbox1a
            PictureBox24.Image = My.Resources.Resources.checkbox1a
            PictureBox25.Image = My.Resources.Resources.checkbox1a
            PictureBox26.Image = My.Resources.Resources.checkbox1a
            PictureBox27.Image = My.Resources.Resources.checkbox1a
            PictureBox28.Image = My.Resources.Resources.checkbox1a
            PictureBox29.Image = My.Resources.Resources.checkbox1a
            PictureBox30.Image = My.Resources.Resources.checkbox1a
        End If
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' ListNotChangeIfLoad is held at 0 while LVSorts runs, so ListView1_ItemChecked skips its
        ' label refresh until sorting is done.
        ListNotChangeIfLoad = 0
        LVSorts(ListView1, ListView1.Columns(e.Column), e.Column)
        ListNotChangeIfLoad = 1
    End Sub

    ''' <summary>
    ''' ItemCheck is raised before the state changes, so e.CurrentValue is the old state and setting
    ''' e.NewValue can veto the change. Each row's Name must parse as an integer that is also a key
    ''' in AutoScanErrInitCheck.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        Dim i As Integer


        If LV1NotChange = True Then Exit Sub

        ' Rows are copied to the other list only while AutoScanErrListLoadCoplete is 0.
        If AutoScanErrListLoadCoplete = 0 Then
            On Error GoTo L2
            i = Convert.ToInt32(ListView1.Items(e.Index).Name)
            Select Case e.CurrentValue
                Case CheckState.Checked
                    ' A row being unchecked always unchecks its copy.
                    AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.IndexOfKey(i.ToString)).Checked = False
                Case CheckState.Unchecked
                    ' The tag limits hold unless AutoScanPatchN is nonzero and jb7(2) is "195". In
                    ' that case any row can be checked.
                    If AutoScanPatchN = 0 Or jb7(2) <> "195" Then
                        If ListView1.Items(e.Index).Tag = "21" Then
                            e.NewValue = CheckState.Unchecked
                        Else
                            ' A row whose Tag is "21", or contains "11", is kept unchecked. An
                            ' item with no Tag makes ToString throw here, which sends control to
                            ' L2.
                            If ListView1.Items(e.Index).Tag.ToString.Contains("11") Then
                                e.NewValue = CheckState.Unchecked
                            Else
                                AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.IndexOfKey(i.ToString)).Checked = True
                            End If
                        End If
                    Else
                        AutoScanErrInitCheck.Items(AutoScanErrInitCheck.Items.IndexOfKey(i.ToString)).Checked = True
                    End If
            End Select
        End If
        Exit Sub
' Any error above ends up here. If the key can be found, the copy is unchecked, so a failed update
' never leaves the copy checked.
L2:
        If AutoScanErrInitCheck.Items.ContainsKey(i.ToString) Then AutoScanErrInitCheck.Items(i.ToString).Checked = False
    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked

        If LV1NotChange = True Then Exit Sub

        ' The counts come from AutoScanErrInitCheck, not ListView1. The label therefore shows the
        ' copied state.
        If ListNotChangeIfLoad = 1 Then
            If AutoScanErrInitCheck.CheckedItems.Count > 0 Then
                ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count & " | " & LanguageBD(162) & " " & AutoScanErrInitCheck.CheckedItems.Count
            Else
                ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count
            End If
            ' Form6's link label is updated only while Form6 is open and an automatic operation is
            ' running, and it counts ListView1's checked rows.
            If Form6.Visible = True Then
                If CurAutoOperation > 0 Then
                    Form6.LinkLabel31.Text = LanguageBD(202) & ": " & ListView1.CheckedItems.Count & " " & LanguageBD(196)
                End If
            End If
        End If
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        On Error Resume Next
        ' Regedit reads LastKey when it starts, so any instance already running is closed first
        ' and a fresh one opens at the written key.
        Dim ps() As Process = System.Diagnostics.Process.GetProcessesByName("regedit")
        For Each proc As Process In ps
            If LCase(proc.ProcessName) = LCase("regedit") Then
                proc.Kill()
                Exit For
            End If
        Next

        ' Val of GetOSv picks the format. "6.1" gives 6 and writes the bare path, while "5.1"
        ' gives 5 and adds the "My Computer\" prefix. With no row selected, SelectedIndices(0)
        ' throws, so this write is skipped, but regedit is still launched.
        If Convert.ToInt32(Val(GetOSv)) >= 6 Then
            SetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey", ListView1.Items(ListView1.SelectedIndices(0)).SubItems(2).Text, Microsoft.Win32.RegistryValueKind.String)
        Else
            SetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey", "My Computer\" & ListView1.Items(ListView1.SelectedIndices(0)).SubItems(2).Text, Microsoft.Win32.RegistryValueKind.String)
        End If


        System.Diagnostics.Process.Start("regedit.exe")
    End Sub

    ''' <summary>
    ''' Returns True when the lowercased name can be resolved. The checks run in this order:
    ''' shortcut rules, files under AllPaths, App Paths, HKCR Applications, the split tokens, shape
    ''' rules and the !app package key. The first one that succeeds returns True.
    ''' </summary>
    Function CheckInSysPath(ByVal str As String) As Boolean
        On Error Resume Next
        Dim i As Integer
        Dim str5 As String = ""
        Dim res As String
        Dim tpval As Integer = 0
        str = str.ToLower

        CheckInSysPath = False

        ' CountNowtSysPath and TMPfolderStart are shared fields. Case 70 leaves CountNowtSysPath
        ' at whatever an earlier call set.
        Select Case CurrentScan
            Case 10
                ' Scans 10 and 20 with IgnWFullPath set accept any name without a drive path (":\"
                ' after the first character) without checking the disk.
                If IgnWFullPath = 1 Then
                    If str.IndexOf(":\") > 0 Then
                    Else
                        CheckInSysPath = True
                        Exit Function
                    End If
                End If
                CountNowtSysPath = UBound(AllPaths)
                TMPfolderStart = CountFirstSysPath
            Case 20
                If IgnWFullPath = 1 Then
                    If str.IndexOf(":\") > 0 Then
                    Else
                        CheckInSysPath = True
                        Exit Function
                    End If
                End If
                CountNowtSysPath = UBound(AllPaths)
                TMPfolderStart = CountFirstSysPath
            Case 70
                TMPfolderStart = 3
            Case Else
                CountNowtSysPath = CountFirstSysPath
                TMPfolderStart = CountFirstSysPath
        End Select

        ' Names that contain a dot are tried as written under AllPaths(0..CountNowtSysPath). Names
        ' without a dot are handed to CheckWithExtension, but only for
        ' AllPaths(0..TMPfolderStart).
        If InStr(str, ".") Then
            For i = 0 To CountNowtSysPath
                If InitFileEX2(CorectStr(AllPaths(i) & "\" & str)) Then
                    CheckInSysPath = True
                    Exit Function
                End If
            Next
        Else
            For i = 0 To TMPfolderStart
                If CheckWithExtension(AllPaths(i) & "\" & str) Then
                    CheckInSysPath = True
                    Exit Function
                End If
            Next i
        End If


        If InitKey(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & str) Then
            str5 = ""
            ' The App Paths default value counts only when tpval comes back 0 and is not blank. It
            ' is then tried as a file path as written and with ".exe" appended.
            res = GetRegValue(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & str, "", tpval)

            If tpval = 0 Then
                If Trim(res) = "" Then
                Else
                    If (InitFileEX2(CorectStr(Trim(res)))) Or (InitFileEX2(CorectStr(Trim(res & ".exe")))) Then
                        CheckInSysPath = True
                        Exit Function
                    End If
                End If
            End If
        End If

        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Applications\" & str) Then
            CheckInSysPath = True
        Else

            If CheckInSysPath = False Then
                str5 = str

                ' The name is split on spaces, then on semicolons, then on commas, and each
                ' non-empty token other than "rundll32" is checked on its own.
                ' "shell32.dll,control_rundll" does not split on space or ";", but the comma pass
                ' checks "shell32.dll" and "control_rundll". The "rundll32" test works on any
                ' casing because str was lowercased.
                Dim absd() As String = Split(str5, " ")
                For i = 0 To UBound(absd)
                    If Trim(absd(i)) <> "" Then
                        If absd(i) <> "rundll32" Then
                            If CheckInSysPath2(absd(i)) Then
                                CheckInSysPath = True
                                Exit Function
                            End If
                        End If
                    End If
                Next

            End If

            If CheckInSysPath = False Then
                str5 = str

                Dim absd() As String = Split(str5, ";")
                For i = 0 To UBound(absd)
                    If Trim(absd(i)) <> "" Then
                        If absd(i) <> "rundll32" Then
                            If CheckInSysPath2(absd(i)) Then
                                CheckInSysPath = True
                                Exit Function
                            End If
                        End If
                    End If
                Next

            End If


            If CheckInSysPath = False Then
                str5 = str
                Dim absd() As String = Split(str5, ",")
                For i = 0 To UBound(absd)
                    If Trim(absd(i)) <> "" Then
                        If absd(i) <> "rundll32" Then
                            If CheckInSysPath2(absd(i)) Then
                                CheckInSysPath = True
                                Exit Function
                            End If
                        End If
                    End If
                Next

            End If


            ' A dotted name with none of the AllEx entries in it, and without "!app", is accepted
            ' as is.
            If CheckInSysPath = False Then
                If InStr(str, ".") Then
                    Dim teds As Integer = 0
                    For i = 0 To UBound(AllEx)
                        If InStr(str, AllEx(i)) Then
                            teds = 1
                            Exit For
                        End If
                    Next
                    If teds = 0 Then
                        If InStr(str, "!app") < 1 Then
                            CheckInSysPath = True
                            Exit Function
                        End If
                    End If
                End If
            End If

            ' A name longer than 5 characters with a backslash at position 4 or later, and no
            ' drive at position 2, counts as found. For example "system32\foo.exe" passes because
            ' Mid gives "ys".
            If CheckInSysPath = False Then
                If Len(str) > 5 Then
                    If InStr(4, str, "\") Then
                        If Mid(str, 2, 2) <> ":\" Then
                            CheckInSysPath = True
                            Exit Function
                        End If
                    End If
                End If
            End If

            ' This step runs even after an earlier success, but it can only set True. It strips
            ' "!app" and looks for the remainder under the SystemAppData key in HKCR.
            If InStr(1, str, "!app") Then
                If Mid(str, 2, 2) <> ":\" Then
                    str5 = Replace(str, "!app", "")
                    If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Local Settings\Software\Microsoft\Windows\CurrentVersion\AppModel\SystemAppData\" & str5) Then
                        CheckInSysPath = True
                    End If
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' This reduced check is used for tokens. There is no lowercasing, no IgnWFullPath shortcut and
    ''' no HKCR or shape rules, only the AllPaths probes and App Paths. It sets the same shared
    ''' search bounds as CheckInSysPath.
    ''' </summary>
    Function CheckInSysPath2(ByVal str As String) As Boolean
        On Error Resume Next
        Dim i As Integer
        Dim str5 As String = ""
        Dim res As String
        Dim tpval As Integer = 0

        CheckInSysPath2 = False

        Select Case CurrentScan
            Case 10
                CountNowtSysPath = UBound(AllPaths)
                TMPfolderStart = CountFirstSysPath
            Case 20
                CountNowtSysPath = UBound(AllPaths)
                TMPfolderStart = CountFirstSysPath
            Case 70
                TMPfolderStart = 3
            Case Else
                CountNowtSysPath = CountFirstSysPath
                TMPfolderStart = CountFirstSysPath
        End Select

        If InStr(str, ".") Then
            For i = 0 To CountNowtSysPath
                If InitFileEX2(CorectStr(AllPaths(i) & "\" & str)) Then
                    CheckInSysPath2 = True
                    Exit Function
                End If
            Next
        Else
            For i = 0 To TMPfolderStart
                If CheckWithExtension(AllPaths(i) & "\" & str) Then
                    CheckInSysPath2 = True
                    Exit Function
                End If
            Next i
        End If


        If InitKey(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & str) Then
            str5 = ""
            res = GetRegValue(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & str, "", tpval)

            If tpval = 0 Then
                ' A blank App Paths default ends the check with False.
                If Trim(res) = "" Then Exit Function

                If (InitFileEX2(CorectStr(Trim(res)))) Or (InitFileEX2(CorectStr(Trim(res & ".exe")))) Then
                    CheckInSysPath2 = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' True means the key is missing or has content under the chosen test, and False means it
    ''' exists but is empty. An unrecognised root name falls back to HKEY_CLASSES_ROOT, and a typeds
    ''' outside 0 to 3 returns False for any existing key.
    ''' </summary>
    Public Function InitOthersRegObect(ByVal rootkeys As String, ByVal skey As String, Optional ByVal Recurese As Boolean = False, Optional ByVal typeds As Long = 0) As Boolean
        On Error Resume Next

        Dim Key1 As Microsoft.Win32.RegistryKey
        Dim Key2 As Microsoft.Win32.RegistryKey
        Dim x0 As Long = 0
        Dim x1 As Boolean = False
        Dim typ1 As Integer = 0
        Dim typ2 As Integer = 0
        Dim read1 As String
        Dim xroot As Microsoft.Win32.RegistryHive

        Select Case rootkeys
            Case "HKEY_CLASSES_ROOT"
                Key1 = Microsoft.Win32.Registry.ClassesRoot
                xroot = Microsoft.Win32.RegistryHive.ClassesRoot
            Case "HKEY_LOCAL_MACHINE"
                Key1 = Microsoft.Win32.Registry.LocalMachine
                xroot = Microsoft.Win32.RegistryHive.LocalMachine
            Case "HKEY_CURRENT_USER"
                Key1 = Microsoft.Win32.Registry.CurrentUser
                xroot = Microsoft.Win32.RegistryHive.CurrentUser
            Case "HKEY_USERS"
                Key1 = Microsoft.Win32.Registry.Users
                xroot = Microsoft.Win32.RegistryHive.Users
            Case Else
                Key1 = Microsoft.Win32.Registry.ClassesRoot
                xroot = Microsoft.Win32.RegistryHive.ClassesRoot
        End Select

        ' A key that cannot be opened counts as True, so callers cannot tell it apart from a key
        ' that has content.
        Key2 = Key1.OpenSubKey(skey)
        If Key2 Is Nothing Then
            InitOthersRegObect = True
            Exit Function
        Else
            Select Case typeds
                Case 0
                    ' Counting stops once the count passes 1, because only a count above zero
                    ' matters. DoEvents lets UI events run during these loops.
                    For Each skey1 As String In Key2.GetSubKeyNames()
                        System.Windows.Forms.Application.DoEvents()
                        If skey1 = "" Then Continue For
                        typ1 = typ1 + 1
                        If typ1 > 1 Then Exit For
                    Next
                    If typ1 = 0 Then
                        ' When enumeration finds no subkeys, GetRegCount is asked for a second
                        ' count.
                        If GetRegCount(xroot, skey, GetCountType.Regkeys) > 0 Then typ1 = 1
                    End If
                Case 1
                    ' The default value (empty name) and ThreadingModel are not counted as
                    ' content.
                    For Each skey1 As String In Key2.GetValueNames()
                        System.Windows.Forms.Application.DoEvents()
                        If (skey1 = "") Or (LCase(skey1) = LCase("ThreadingModel")) Then Continue For
                        typ2 = typ2 + 1
                        If typ2 > 1 Then Exit For
                    Next
                Case 2
                    For Each skey1 As String In Key2.GetSubKeyNames()
                        System.Windows.Forms.Application.DoEvents()
                        If skey1 = "" Then Continue For
                        typ1 = typ1 + 1
                        If typ1 > 1 Then Exit For
                    Next
                    If typ1 = 0 Then
                        If GetRegCount(xroot, skey, GetCountType.Regkeys) > 0 Then typ1 = 1
                    Else
                        ' Finding subkeys also marks values as present, so the value scan below is
                        ' skipped.
                        typ2 = 1
                    End If
                    If typ1 = 0 Then
                        For Each skey1 As String In Key2.GetValueNames()
                            System.Windows.Forms.Application.DoEvents()
                            If (skey1 = "") Or (LCase(skey1) = LCase("ThreadingModel")) Then Continue For
                            typ2 = typ2 + 1
                            If typ2 > 1 Then Exit For
                        Next
                    End If

                Case 3
                    For Each skey1 As String In Key2.GetSubKeyNames()
                        System.Windows.Forms.Application.DoEvents()
                        If skey1 = "" Then Continue For
                        typ1 = typ1 + 1
                        If typ1 > 1 Then Exit For
                    Next
                    If typ1 = 0 Then
                        If GetRegCount(xroot, skey, GetCountType.Regkeys) > 0 Then typ1 = 1
                    Else
                        typ2 = 1
                    End If
                    If typ1 = 0 Then
                        ' If the default value reads back with x0 at 0 and is blank, x1 is set so
                        ' the empty default is not counted.
                        read1 = GetRegValue(xroot, skey, "", x0)
                        If x0 = 0 Then
                            If Trim(read1) = "" Then
                                x1 = True
                            End If
                        End If

                        ' Every value counts except a blank default. A key holding only an empty
                        ' default ends this loop with typ2 at 0.
                        For Each skey1 As String In Key2.GetValueNames()
                            System.Windows.Forms.Application.DoEvents()
                            typ2 = typ2 + 1
                            If skey1 = "" Then
                                If x1 = True Then
                                    typ2 = typ2 - 1
                                End If
                            End If
                            If typ2 > 1 Then Exit For

                        Next

                        If typ2 = 0 Then
                            ' When enumeration finds nothing, the GetRegCount value count is used
                            ' instead. A count of 1 with a blank default is still treated as
                            ' empty.
                            typ2 = CInt(GetRegCount(xroot, skey, GetCountType.RegValues))
                            If typ2 = 1 Then
                                If x1 = True Then
                                    typ2 = 0
                                End If
                            End If
                        End If
                    End If

            End Select

        End If

        ' Key2 is closed only when it was opened. The root key in Key1 is not closed.
        If Key2 IsNot Nothing Then Key2.Close()
        If (typ1 > 0) Or (typ2 > 0) Then InitOthersRegObect = True Else InitOthersRegObect = False
    End Function

End Class
