' Builds and maintains the uninstall list in ListView5. Each registry key reported by the
' VMRegUnistallManagers search is read for its uninstall command, icon source, display name,
' publisher, size, version, last-write date and a system/hidden flag, and the fields are joined
' with a fixed separator token and passed to AddItemUM together with an icon choice. Double-click
' and Timer2 read each row's Name back as a root plus key path: double-click opens regedit at that
' key, and Timer2 (enabled after an uninstaller is launched) drops rows whose key has disappeared.
' Selection copies the chosen row into the shared fields CurentUninstallS, CurentUninstallNameS
' and CurIconP, and ProgressBar3 is advanced in batches as search hits arrive.
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.Threading
Imports System.Diagnostics
Imports System.Environment
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Security
Imports System.Security.Principal
Imports System.Drawing.Imaging

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs once per key found by the registry search, and TrN is passed unchanged to AddItemUM1
    ''' and AddItemUM. Fields are read only if the key still exists, but the progress counters at
    ''' the end run for every hit.
    ''' </summary>
    Private Sub VMRegUnistallManagers_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegUnistallManagers.SearchFound
        ' A runtime error skips only the failing statement. For example, a last-write date that
        ' does not match "yyyy.M.d" leaves the date field empty, and a failed icon extraction
        ' skips AddItemUM1, yet the row is still added with the fields already gathered.
        On Error Resume Next
        Dim ProgPathA As String = ""
        Dim Reg1 As String
        Dim rt As Integer = 0
        Dim LIA, vCentIcon As Integer
        Dim ProgName, ProgPath As String
        Dim ProgUp1 As String = ""
        Dim ProgUninstallStr As String = ""
        Dim ProgPublisher As String = ""
        Dim ProgUpU As String = ""
        Dim ProgUpD44 As String = ""
        Dim ProgUpD2 As String = ""
        Dim ProgUpD1 As String = ""
        ' Stays "0" unless SystemComponent, NoRemove, ParentKeyName, the InstallShield lookup or
        ' the no-icon rule below marks the entry. It becomes the flag field of the packed row
        ' string.
        Dim Progsystemnumb As String = "0"
        Dim ShunkaUninstal As Integer = 0
        ' Set to 1 once ProgPath names an existing file usable as the icon source. Each later icon
        ' fallback runs only while it is still 0.
        Dim ShowUpdateNameProgram As Integer = 0
        ' Set to 1 when DisplayName was read from the key, even if it was blank. It decides
        ' whether the MSI and InstallShield name lookups run and whether an entry without an icon
        ' is flagged "1".
        Dim UpdatePrdName As Integer = 0
        Dim RegRoot As Module1.ERegistryPossibleRoots
        Dim RegRoot2 As Microsoft.Win32.RegistryHive
        Dim vFoundicoCheckEL2 As Integer = 0
        Dim ProgisMSInew2 As String = ""
        ' Set to 1 when the icon path came from an MSI ProductIcon value. That allows extraction
        ' from files other than .exe/.dll whose path contains "icon".
        Dim VTypeIco As Integer = 0
        ' Set to 1 when an msiexec entry yields no icon file. ProgPath then becomes the marker
        ' "Msi" so that icon kind 2 is chosen.
        Dim VenderMSI As Integer = 0

        ' Only these two roots are mapped, and the comparison ignores case.
        Select Case LCase(sRootKey)
            Case LCase("HKEY_LOCAL_MACHINE")
                RegRoot = ERegistryPossibleRoots.HKEY_LOCALE_MACHINE
                RegRoot2 = RegistryHive.LocalMachine
            Case LCase("HKEY_CURRENT_USER")
                RegRoot = ERegistryPossibleRoots.HKEY_CURRENT_USER
                RegRoot2 = RegistryHive.CurrentUser
        End Select

        ' The last segment of the key path is the fallback display name whenever DisplayName is
        ' blank or absent.
        ProgName = GetLastKeyInPath(sKey)
        If CheckKeyExist(RegRoot, sKey) = True Then
            ProgPathA = ""
            ProgPath = ""
            '========================
            Reg1 = GetRegValue(RegRoot2, sKey, "UninstallString", rt)
            ' rt = 0 is treated as a successful read, and the string "vErrorV64/32_NoName" as the
            ' sentinel for a value that is not there. Every value read below follows this same
            ' pattern.
            If rt = 0 Then


                If Reg1 <> "vErrorV64/32_NoName" Then

                    If Trim(Reg1) = "" Then
                        ProgUninstallStr = ""

                    Else
                        ProgUninstallStr = Reg1
                        ' CorectStr reduces the command to a file path. When it reports that two
                        ' paths were found, the path GetSecondFilePath takes from the same command
                        ' is used instead.
                        ProgPath = CorectStr(Reg1)
                        If ProgPath = "vErrorV32_64TwoPathFound" Then
                            ProgPath = CorectStr(GetSecondFilePath(Reg1))
                        End If
                    End If


                Else
                    ProgUninstallStr = ""
                End If
            End If
            '========================
            ProgPathA = ""
            ' DisplayIcon is preferred over the uninstall path as the icon source. A candidate is
            ' kept only if InitFileEX confirms the file; otherwise ProgPath is cleared, so an
            ' unusable path never survives this step.
            Reg1 = GetRegValue(RegRoot2, sKey, "DisplayIcon", rt)
            If rt = 0 Then


                If Reg1 <> "vErrorV64/32_NoName" Then

                    ' A blank DisplayIcon falls back to the path taken from the uninstall command.
                    If Trim(Reg1) = "" Then
                        If ProgPath <> "" Then
                            If InitFileEX(ProgPath) = True Then
                                ProgPath = ProgPath
                                ShowUpdateNameProgram = 1
                            Else
                                ProgPath = ""
                            End If
                        End If
                    Else

                        ProgPathA = CorectStr(Reg1)
                        If InitFileEX(ProgPathA) = True Then
                            ProgPath = ProgPathA
                            ShowUpdateNameProgram = 1
                        Else
                            If ProgPath <> "" Then
                                If InitFileEX(ProgPath) = True Then
                                    ProgPath = ProgPath
                                    ShowUpdateNameProgram = 1
                                Else
                                    ProgPath = ""
                                End If
                            End If
                        End If
                    End If


                Else
                    If ProgPath <> "" Then
                        If InitFileEX(ProgPath) = True Then
                            ProgPath = ProgPath
                            ShowUpdateNameProgram = 1
                        Else
                            ProgPath = ""
                        End If
                    End If
                End If
            End If
            '========================

            ProgPathA = ""
            ' A DisplayName that exists but is blank still sets UpdatePrdName, and the key name is
            ' shown instead.
            Reg1 = GetRegValue(RegRoot2, sKey, "DisplayName", rt)
            If rt = 0 Then
                If Reg1 <> "vErrorV64/32_NoName" Then

                    If Trim(Reg1) = "" Then
                        UpdatePrdName = 1
                        ProgUp1 = ProgName
                    Else
                        UpdatePrdName = 1
                        ProgUp1 = Trim(Reg1)
                    End If


                Else
                    ProgUp1 = ProgName
                End If
            End If
            '========================
            Reg1 = GetRegValue(RegRoot2, sKey, "Publisher", rt)
            If rt = 0 Then


                If Reg1 <> "vErrorV64/32_NoName" Then

                    If Trim(Reg1) = "" Then
                        ProgPublisher = ""
                    Else
                        ProgPublisher = Reg1
                    End If

                Else
                    ProgPublisher = ""
                End If
            End If
            '========================
            Reg1 = GetRegValue(RegRoot2, sKey, "EstimatedSize", rt)
            ' Kept as raw text here. It is converted to a readable size near the end of the
            ' handler.
            If rt = 0 Then


                If Reg1 <> "vErrorV64/32_NoName" Then

                    If Trim(Reg1) = "" Then
                        ProgUpU = ""
                    Else
                        ProgUpU = Reg1
                    End If

                Else
                    ProgUpU = ""
                End If
            End If
            '========================
            Reg1 = GetRegValue(RegRoot2, sKey, "DisplayVersion", rt)
            If rt = 0 Then


                If Reg1 <> "vErrorV64/32_NoName" Then

                    If Trim(Reg1) = "" Then
                        ProgUpD2 = ""
                    Else
                        ProgUpD2 = Reg1
                    End If

                Else
                    ProgUpD2 = ""
                End If
            End If
            '========================
            ProgUpD1 = CStr(System.DateTime.ParseExact(RegAPI.GetLastTimeRegKey(RegRoot2, sKey).Trim, "yyyy.M.d", Nothing))
            '========================
            Reg1 = GetRegValue(RegRoot2, sKey, "SystemComponent", rt)

            ' The trimmed SystemComponent text is stored as is, so any value other than "0" counts
            ' as flagged in the checks below.
            If rt = 0 Then

                If Reg1 <> "vErrorV64/32_NoName" Then

                    If Trim(Reg1) = "" Then
                        Progsystemnumb = "0"
                    Else
                        Progsystemnumb = Trim(Reg1)
                    End If

                Else
                    Progsystemnumb = "0"
                End If
            End If

            ' NoRemove is consulted only for entries that are not already flagged and have no
            ' uninstall command.
            If Progsystemnumb = "0" Then
                If ProgUninstallStr = "" Then
                    Reg1 = GetRegValue(RegRoot2, sKey, "NoRemove", rt)
                    If rt = 0 Then


                        If Reg1 <> "vErrorV64/32_NoName" Then

                            If Trim(Reg1) = "" Then
                                Progsystemnumb = "0"
                            Else
                                Progsystemnumb = Trim(Reg1)
                            End If

                        Else
                            Progsystemnumb = "0"
                        End If
                    End If
                End If
            End If
            ' Any non-blank ParentKeyName flags the entry "1".
            If Progsystemnumb = "0" Then
                Reg1 = GetRegValue(RegRoot2, sKey, "ParentKeyName", rt)
                If rt = 0 Then


                    If Reg1 <> "vErrorV64/32_NoName" Then

                        If Trim(Reg1) = "" Then
                            Progsystemnumb = "0"
                        Else
                            Progsystemnumb = "1"
                        End If

                    Else
                        Progsystemnumb = "0"
                    End If
                End If
            End If
            '========================
            If ProgUninstallStr = "" Then

                ' With no uninstall command, the Products\<decodeMSI(key name)>\InstallProperties
                ' key is looked up under the installer roots in INSTALERD2, skipping the last two
                ' indices. For example, with indices 0..4 only 0..2 are tried. The first root
                ' where the key exists ends the loop, whether or not LocalPackage could be read
                ' there.
                For LIA = 0 To UBound(INSTALERD2) - 2
                    If Module1.InitKey(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, (INSTALERD2(LIA) & "\Products\") & decodeMSI(GetLastKeyInPath(sKey)) & "\InstallProperties") = True Then
                        Reg1 = GetRegValue(Microsoft.Win32.RegistryHive.LocalMachine, (INSTALERD2(LIA) & "\Products\") & decodeMSI(GetLastKeyInPath(sKey)) & "\InstallProperties", "LocalPackage", rt)


                        If rt = 0 Then

                            If Reg1 <> "vErrorV64/32_NoName" Then
                                ' The LocalPackage value stands in as the uninstall string.
                                ProgUninstallStr = Reg1
                                ' If the key had no DisplayName, the InstallProperties path is
                                ' remembered so the name can be taken from there.
                                If UpdatePrdName = 0 Then
                                    vFoundicoCheckEL2 = 1
                                    ProgisMSInew2 = INSTALERD2(LIA) & "\Products\" & decodeMSI(GetLastKeyInPath(sKey)) & "\InstallProperties"
                                End If
                            End If
                        End If

                        Exit For
                    End If
                Next LIA
            End If


            ' The fallback name is taken from InstallProperties DisplayName, and a blank or absent
            ' value gives the key name. The InstallShield branch below runs only when this lookup
            ' was not set up.
            If vFoundicoCheckEL2 = 1 Then
                If Len(ProgisMSInew2) > 0 Then
                    Reg1 = Module1.GetRegValue(Microsoft.Win32.RegistryHive.LocalMachine, ProgisMSInew2, "DisplayName", rt)

                    If rt = 0 Then

                        If Reg1 <> "vErrorV64/32_NoName" Then
                            If Trim(Reg1) = "" Then
                                ProgUp1 = ProgName
                            Else
                                ProgUp1 = Trim(Reg1)
                            End If
                        Else
                            ProgUp1 = ProgName
                        End If
                    End If
                End If
            Else
                If UpdatePrdName = 0 Then
                    ' For InstallShield entries without a DisplayName, ProductGuid names a folder
                    ' under AllPaths(3). Its Version.ini SoftwareFriendlyName replaces the name,
                    ' with the current name as the default, and the entry is flagged "1".
                    If InStr(ProgUninstallStr.ToLower, "installshield installation information") <> 0 Then
                        Reg1 = GetRegValue(RegRoot2, sKey, "ProductGuid", rt)
                        If rt = 0 Then
                            If Reg1 <> "vErrorV64/32_NoName" Then
                                If Trim(Reg1) = "" Then
                                Else
                                    If Module1.InitFileEX(AllPaths(3) & "\InstallShield Installation Information\" & Reg1 & "\Version.ini") = True Then
                                        ProgUp1 = Trim(Iniwork.sGetINI(AllPaths(3) & "\InstallShield Installation Information\" & Reg1 & "\Version.ini", "Version", "SoftwareFriendlyName", ProgUp1))
                                        Progsystemnumb = "1"
                                    End If
                                End If
                            Else

                            End If
                        End If

                    End If
                End If
            End If

            ' MSI icon fallbacks are tried while no icon file has been found: first HKCU, then
            ' HKCR Installer\Products\<decoded key name> ProductIcon. ProgPath keeps the candidate
            ' even when the file check fails, so a non-empty ProgPath here does not prove a usable
            ' icon.
            If ShowUpdateNameProgram = 0 Then
                If Module1.InitKey(ERegistryPossibleRoots.HKEY_CURRENT_USER, "Software\Microsoft\Installer\Products\" & decodeMSI(GetLastKeyInPath(sKey))) = True Then
                    Reg1 = GetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Installer\Products\" & decodeMSI(GetLastKeyInPath(sKey)), "ProductIcon", rt)

                    If rt = 0 Then

                        If Reg1 <> "vErrorV64/32_NoName" Then
                            ProgPath = CorectStr(Reg1)
                            If Module1.InitFileEX(ProgPath) = True Then

                                ShowUpdateNameProgram = 1
                                VTypeIco = 1
                            End If
                        End If
                    End If
                End If
            End If

            If ShowUpdateNameProgram = 0 Then
                If Module1.InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(GetLastKeyInPath(sKey))) = True Then
                    Reg1 = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, "Installer\Products\" & decodeMSI(GetLastKeyInPath(sKey)), "ProductIcon", rt)

                    If rt = 0 Then

                        If Reg1 <> "vErrorV64/32_NoName" Then
                            ProgPath = CorectStr(Reg1)
                            If Module1.InitFileEX(ProgPath) = True Then

                                ShowUpdateNameProgram = 1
                                VTypeIco = 1
                            End If
                        End If
                    End If
                End If

            End If
            '===============
            If ShowUpdateNameProgram = 0 Then

                ' The length test keeps Mid from reading past a short string. Only commands
                ' starting with "msiexec", in any case, take this branch.
                If Len(ProgUninstallStr) >= 7 Then

                    If Mid(LCase(Trim(ProgUninstallStr)), 1, 7) = "msiexec" Then
                        ' The Installer folder sits beside the system directory. For example, with
                        ' a system directory of C:\Windows\System32, the file checked is
                        ' C:\Windows\Installer\<CorectIstallerMSI result>\ARPPRODUCTICON.EXE.
                        If Module1.InitFileEX(My.Computer.FileSystem.GetParentPath(System.Environment.SystemDirectory) & "\Installer\" & CorectIstallerMSI(ProgUninstallStr) & "\ARPPRODUCTICON.EXE") = True Then


                            ProgPath = My.Computer.FileSystem.GetParentPath(System.Environment.SystemDirectory) & "\Installer\" & CorectIstallerMSI(ProgUninstallStr) & "\ARPPRODUCTICON.EXE"
                            ShowUpdateNameProgram = 1

                        End If
                        If ShowUpdateNameProgram = 0 Then

                            ' The same HKCU and HKCR ProductIcon lookups follow, this time keyed
                            ' by the product code that CorectIstallerMSI takes from the command
                            ' rather than by the registry key name.
                            If Module1.InitKey(ERegistryPossibleRoots.HKEY_CURRENT_USER, "Software\Microsoft\Installer\Products\" & decodeMSI(CorectIstallerMSI(ProgUninstallStr))) = True Then
                                Reg1 = GetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Microsoft\Installer\Products\" & decodeMSI(CorectIstallerMSI(ProgUninstallStr)), "ProductIcon", rt)


                                If rt = 0 Then

                                    If Reg1 <> "vErrorV64/32_NoName" Then
                                        ProgPath = CorectStr(Reg1)
                                        If Module1.InitFileEX(ProgPath) = True Then

                                            ShowUpdateNameProgram = 1
                                            VTypeIco = 1
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If ShowUpdateNameProgram = 0 Then
                            If Module1.InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, "Installer\Products\" & decodeMSI(CorectIstallerMSI(ProgUninstallStr))) = True Then
                                Reg1 = GetRegValue(Microsoft.Win32.RegistryHive.ClassesRoot, "Installer\Products\" & decodeMSI(CorectIstallerMSI(ProgUninstallStr)), "ProductIcon", rt)

                                If rt = 0 Then

                                    If Reg1 <> "vErrorV64/32_NoName" Then
                                        ProgPath = CorectStr(Reg1)
                                        If Module1.InitFileEX(ProgPath) = True Then

                                            ShowUpdateNameProgram = 1
                                            VTypeIco = 1
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' No icon was found for this msiexec entry, so it is marked so that the
                        ' MSI generic icon kind is chosen below.
                        If ShowUpdateNameProgram = 0 Then
                            VenderMSI = 1
                            ProgPath = "Msi"
                        End If
                    End If
                End If
            End If


            Dim extractIcon As Icon = Nothing
            ' vCentIcon is passed to AddItemUM. It is 0 after an extracted icon has been added
            ' through AddItemUM1, 1 when no usable icon exists, and 2 for an msiexec entry with no
            ' icon.
            vCentIcon = 0

            ' With no icon source at all, an entry that also lacked a DisplayName is flagged "1".
            If ProgPath = "" Or ProgPath = "vErrorV32_64TwoPathFound" Or ProgPath = "vErrorV64/32_NoName" Then
                ProgPath = ""
                vCentIcon = 1
                If UpdatePrdName = 0 Then Progsystemnumb = "1"
            Else
                If ShowUpdateNameProgram = 1 Then


                    ' Endings are compared in lower case. Other files are used only when they came
                    ' from a ProductIcon value and "icon" appears after the first three characters
                    ' of the path (IndexOf > 2).
                    If ProgPath.ToLower.EndsWith(".exe") Or ProgPath.ToLower.EndsWith("ico") Or ProgPath.ToLower.EndsWith(".dll") Then
                        extractIcon = Icon.ExtractAssociatedIcon(ProgPath)
                        ' ListViewNameUM1 selects the target list and must be set before
                        ' AddItemUM1 is called.
                        ListViewNameUM1 = ListView5
                        AddItemUM1(extractIcon.ToBitmap, TrN)

                    Else
                        If VTypeIco = 1 Then
                            If ProgPath.ToLower.IndexOf("icon") > 2 Then
                                extractIcon = Icon.ExtractAssociatedIcon(ProgPath)
                                ListViewNameUM1 = ListView5
                                AddItemUM1(extractIcon.ToBitmap, TrN)

                            Else
                                vCentIcon = 1
                            End If
                        Else
                            vCentIcon = 1
                        End If
                    End If
                Else
                    ' ProgPath is non-empty but no icon was confirmed. The "Msi" marker gives kind
                    ' 2, and a stale candidate path gives the generic kind 1.
                    If VenderMSI = 1 Then
                        vCentIcon = 2
                    Else
                        vCentIcon = 1
                    End If
                End If
            End If
            ' The raw EstimatedSize text is kept in its own field next to the formatted size.
            ProgUpD44 = ProgUpU
            If Len(Trim(ProgUpU)) > 0 Then
                ' Val reads the leading number and the result is multiplied by 1024 before GetSize
                ' formats it. For example, "1536" becomes 1572864, and non-numeric text becomes 0.
                ProgUpU = Module1.GetSize(CDbl(Val(ProgUpU) * 1024))
            End If
            ListViewNameUM = ListView5
            ' Fields are joined with the separator token in this order: name, publisher, uninstall
            ' command, date, formatted size, version, raw size, flag, root\key. ProgPath goes
            ' separately behind its own separator. Button25 runs SubItems(5) text and the
            ' selection handler reads SubItems(4).Tag, so reordering fields can change what those
            ' handlers see.
            AddItemUM(("-.-+/‡¦‡\+-.-" & ProgUp1 & "-.-+/‡¦‡\+-.-" & ProgPublisher & "-.-+/‡¦‡\+-.-" & ProgUninstallStr & "-.-+/‡¦‡\+-.-" & ProgUpD1 & "-.-+/‡¦‡\+-.-" & CStr(ProgUpU) & "-.-+/‡¦‡\+-.-" & CStr(ProgUpD2) & "-.-+/‡¦‡\+-.-" & ProgUpD44 & "-.-+/‡¦‡\+-.-" & Progsystemnumb & "-.-+/‡¦‡\+-.-" & sRootKey & "\" & sKey & "-.-+/‡¦‡\+-.-"), "-.-+/‡¦‡\+-.-" & ProgPath, vCentIcon, TrN)
        End If


        ' The counters advance for every hit, and the bar is refreshed once per nine hits. On the
        ' ninth hit vcountUPD reaches 9, which exceeds 8, so AddValueUM runs on ProgressBar3 and
        ' the count is reset.
        vcountUPD += 1
        PBc += 1
        If vcountUPD > 8 Then
            ProgBarNameUM = ProgressBar3
            AddValueUM()
            vcountUPD = 0
        End If
    End Sub
    ''' <summary>
    ''' Sorting by the clicked column is handed to Sorters.LVSorts.
    ''' </summary>
    Private Sub ListView5_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView5.ColumnClick
        Sorters.LVSorts(ListView5, ListView5.Columns(e.Column), e.Column)
    End Sub

    Private Sub ListView5_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView5.MouseDoubleClick
        On Error Resume Next


        ' A running regedit is closed first so that the new instance started below reads the
        ' LastKey value written here.
        Dim Regk() As Process = Process.GetProcessesByName("regedit")
        For Each Regm As Process In Regk
            If LCase(Regm.ProcessName) = LCase("regedit") Then
                Regm.Kill()
                Exit For
            End If
        Next Regm

        ' On OS versions whose leading number is 6 or more (Val of "6.1" gives 6), LastKey gets
        ' the row name directly. Older versions need the "My Computer\" prefix.
        If Convert.ToInt32(Val(GetOSv())) >= 6 Then
            ' With nothing selected, SelectedIndices.Item(0) throws and the write is skipped, but
            ' regedit is still started.
            Module1.SetRegValue(RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey", ListView5.Items(ListView5.SelectedIndices.Item(0)).Name, RegistryValueKind.String)
        Else
            Module1.SetRegValue(RegistryHive.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey", "My Computer\" & ListView5.Items(ListView5.SelectedIndices.Item(0)).Name, RegistryValueKind.String)
        End If

        System.Diagnostics.Process.Start("regedit.exe")
    End Sub

    Private Sub ListView5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView5.SelectedIndexChanged
        UninstalllCheckSel()
    End Sub
    ''' <summary>
    ''' Returns False without changing anything until loading has reached LoadSmRules and tab index
    ''' 5 is active. Otherwise it returns True.
    ''' </summary>
    Private Function UninstalllCheckSel() As Boolean
        If AppLoadComplete <> LoadAppsTask.LoadSmRules Then Exit Function
        If TabControl1.SelectedIndex <> 5 Then Exit Function
        If ListView5.SelectedItems.Count = 1 Then
            Label31.Text = ListView5.SelectedItems(0).Text
            ' Label31 is right-aligned using its width after the new text is set. For example,
            ' with a form width of 900, TabLeftJ 200 and a label width of 100, Left = 558.
            Label31.Left = Me.Width - TabLeftJ - 42 - Label31.Width
            CurentUninstallS = ListView5.SelectedItems(0).Name.ToString
            CurentUninstallNameS = ListView5.SelectedItems(0).Text
            ' CurIconP is read from the Tag of sub-item 4, not from its text.
            CurIconP = ListView5.SelectedItems(0).SubItems(4).Tag
            ' Underlining CTRLname14 marks that a single row is selected, and the Else branch
            ' resets it to regular.
            Me.CTRLname14.Font = New Font(CTRLname14.Font.Name, CTRLname14.Font.Size, FontStyle.Underline)
        Else
            Label31.Text = ""
            CurentUninstallS = ""
            CurentUninstallNameS = ""
            CurIconP = ""
            Me.CTRLname14.Font = New Font(CTRLname14.Font.Name, CTRLname14.Font.Size, FontStyle.Regular)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Rechecks every row's registry key on each tick. The timer is not disabled here, so it keeps
    ''' checking after Button25 enables it.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        On Error Resume Next
        Dim i As Integer
        Dim rt As Integer = 0
        Dim RKU As String = ""
        Dim RKP As String = ""
        Dim RPindex As String = ""
        Dim Rvvvv As Boolean
        ' The loop runs backwards so that removing a row does not shift the indices still to be
        ' visited.
        For i = ListView5.Items.Count - 1 To 0 Step -1
            RPindex = ListView5.Items(i).Name.ToString
            ' The row name is split into a root name and a key path, and rows that fail to split
            ' are left alone.
            Rvvvv = RootAnadKeys(RPindex, RKU, RKP)
            If Rvvvv = True Then
                Select Case LCase(RKU)
                    Case LCase("HKEY_LOCAL_MACHINE")
                        If Module1.InitKey(ERegistryPossibleRoots.HKEY_LOCALE_MACHINE, RKP) = False Then
                            ' The entry is removed from VirtualLVUninstallM by the Tag of sub-item
                            ' 0 before the row itself is removed, since the Tag can no longer be
                            ' read once the row is gone.
                            VirtualLVUninstallM.Remove(ListView5.Items(i).SubItems(0).Tag)
                            ListView5.Items(i).Remove()

                            ' Switching AutoArrange on and off re-arranges the remaining items
                            ' after the removal.
                            ListView5.AutoArrange = True
                            ListView5.AutoArrange = False
                            ' The selection display and current uninstall fields are cleared
                            ' because the removed row may have been the selected one.
                            Label31.Text = ""
                            CurentUninstallS = ""
                            CurentUninstallNameS = ""


                        End If
                    Case LCase("HKEY_CURRENT_USER")
                        If Module1.InitKey(ERegistryPossibleRoots.HKEY_CURRENT_USER, RKP) = False Then
                            ' HKCU rows get the same removal and clearing as the HKLM case above.
                            VirtualLVUninstallM.Remove(ListView5.Items(i).SubItems(0).Tag)
                            ListView5.Items(i).Remove()

                            ListView5.AutoArrange = True
                            ListView5.AutoArrange = False
                            Label31.Text = ""
                            CurentUninstallS = ""
                            CurentUninstallNameS = ""


                        End If

                End Select
            End If
        Next i


    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        Button25.Focus()
        If ListView5.SelectedItems.Count = 1 Then
            Me.Focus()
            Try
                If ListView5.SelectedItems.Count = 1 Then
                    ' The text of sub-item 5 is run as a command line. Timer2 is then enabled to
                    ' drop the row once its key is gone, and any launch failure shows message 265
                    ' from LanguageBD instead.
                    Shell(ListView5.Items(ListView5.SelectedItems(0).Index).SubItems(5).Text, AppWinStyle.NormalFocus)
                    Me.Timer2.Enabled = True
                End If
            Catch ex As Exception
                MsgBox(LanguageBD(265), MsgBoxStyle.Information, "JCleaner")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until loading has reached LoadSmRules. The two menu checks map to a display
    ''' mode: neither checked gives 1, both give 0, Microsoft software only gives 2, and system
    ''' components only gives 3.
    ''' </summary>
    Private Sub WorkUnistalShow()
        If AppLoadComplete <> LoadAppsTask.LoadSmRules Then Exit Sub
        If SystemComponentsToolStripMenuItem.Checked = False And MicrosoftSoftwareToolStripMenuItem1.Checked = False Then
            SetShowAppUnistall(1)
            ' EnableReverceList is raised only for this column-0 sort and reset right after, so
            ' later header clicks sort normally.
            Sorters.EnableReverceList = 1
            Sorters.LVSorts(ListView5, ListView5.Columns(0), 0)
            Sorters.EnableReverceList = 0
        ElseIf SystemComponentsToolStripMenuItem.Checked = True And MicrosoftSoftwareToolStripMenuItem1.Checked = True Then
            SetShowAppUnistall(0)
            Sorters.EnableReverceList = 1
            Sorters.LVSorts(ListView5, ListView5.Columns(0), 0)
            Sorters.EnableReverceList = 0
        ElseIf SystemComponentsToolStripMenuItem.Checked = False And MicrosoftSoftwareToolStripMenuItem1.Checked = True Then
            SetShowAppUnistall(2)
            Sorters.EnableReverceList = 1
            Sorters.LVSorts(ListView5, ListView5.Columns(0), 0)
            Sorters.EnableReverceList = 0
        ElseIf SystemComponentsToolStripMenuItem.Checked = True And MicrosoftSoftwareToolStripMenuItem1.Checked = False Then
            SetShowAppUnistall(3)
            Sorters.EnableReverceList = 1
            Sorters.LVSorts(ListView5, ListView5.Columns(0), 0)
            Sorters.EnableReverceList = 0
        Else
        End If
    End Sub


    ''' <summary>
    ''' Clears the filter box of the active tab: TextBox3 on tab 3, and TextBox2 on tab 5 only while
    ''' NowIsGetUnistal is 0.
    ''' </summary>
    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        On Error Resume Next
        Select Case TabControl1.SelectedIndex
            Case 3
                Button31.Focus()
                TextBox3.Text = ""
            Case 5

                If NowIsGetUnistal = 0 Then
                    Button31.Focus()
                    TextBox2.Text = ""
                End If
        End Select
    End Sub
End Class
