' Collects candidate folders into the shared AllPaths array and handles the results of several
' registry searches, adding flagged entries to ListView1. The same file also sets default column
' widths, keeps Button15's look in step with mouse activity on Label16, filters ListView3 from the
' ManualSoftInitCheck list, and rebuilds the image lists behind the list views and tabs. Before
' each call to AddItem, AddText or AddValue, the code assigns ListViewName, LabelsName or
' ProgBarName. GetENV runs once, guarded by GetENV_STATUS, and grows AllPaths in place.
' CountFirstSysPath marks where the Steam-derived entries end.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs AllPaths to already have entries at indices 2 and 3, because they are used as base
    ''' folders. Because of On Error Resume Next, a failing step is skipped and the routine carries
    ''' on to the next one.
    ''' </summary>
    Public Sub GetENV()
        On Error Resume Next
        If GetENV_STATUS = True Then Exit Sub
        Dim CHECKPATH As String
        Dim o As Int64 = 0
        ' Each accepted path grows AllPaths by one with ReDim Preserve and is written at the new
        ' upper bound, so earlier entries keep their indices.
        If InitFileEX2(AllPaths(2) & "\Steam\bin\") = True Then
            ReDim Preserve AllPaths(UBound(AllPaths) + 1)
            AllPaths(UBound(AllPaths)) = AllPaths(2) & "\Steam\bin\"
        End If
        If InitFileEX2(AllPaths(3) & "\Steam\bin\") = True Then
            ReDim Preserve AllPaths(UBound(AllPaths) + 1)
            AllPaths(UBound(AllPaths)) = AllPaths(3) & "\Steam\bin\"
        End If
        ' The value read here is used only when o is 0 after the call and the trimmed text is not
        ' empty.
        Dim regstr As String = GetRegValue(RegistryHive.CurrentUser, "Software\Valve\Steam", "SteamPath", o)
        ' Forward slashes become backslashes, so "C:/Games/Steam" becomes "C:\Games\Steam" before
        ' InitFileEX2 checks it.
        CHECKPATH = Replace(regstr, "/", "\")
        If o = 0 Then
            If Len(Trim(CHECKPATH)) <> 0 Then
                If InitFileEX2(CHECKPATH) = True Then
                    ' One accepted Steam path adds two entries: the folder itself and the folder
                    ' with "\bin\" appended.
                    ReDim Preserve AllPaths(UBound(AllPaths) + 1)
                    AllPaths(UBound(AllPaths)) = CHECKPATH
                    ReDim Preserve AllPaths(UBound(AllPaths) + 1)
                    AllPaths(UBound(AllPaths)) = CHECKPATH & "\bin\"
                End If
            End If
        End If

        ' Repeats the same lookup under LocalMachine. The same folder can therefore appear twice
        ' if both hives hold it.
        regstr = GetRegValue(RegistryHive.LocalMachine, "Software\Valve\Steam", "SteamPath", o)
        CHECKPATH = Replace(regstr, "/", "\")
        If o = 0 Then
            If Len(Trim(CHECKPATH)) <> 0 Then
                If InitFileEX2(CHECKPATH) = True Then
                    ReDim Preserve AllPaths(UBound(AllPaths) + 1)
                    AllPaths(UBound(AllPaths)) = CHECKPATH
                    ReDim Preserve AllPaths(UBound(AllPaths) + 1)
                    AllPaths(UBound(AllPaths)) = CHECKPATH & "\bin\"
                End If
            End If
        End If
        ' Example: if AllPaths starts with an upper bound of 3, both fixed Steam bin folders are
        ' accepted (bound 5), and HKCU adds two entries (bound 7), then this stores 7. Entries
        ' added further down all sit above this index.
        CountFirstSysPath = UBound(AllPaths)

        ' Reads the default (unnamed) value of the open command. It passes through CorectStr and
        ' GetParentKeyPath, and is then checked with InitFileEX rather than InitFileEX2.
        CHECKPATH = GetRegValue(RegistryHive.ClassesRoot, "autocad\shell\open\command", "", o)
        CHECKPATH = GetParentKeyPath(CorectStr(CHECKPATH), 1)
        If o = 0 Then
            If Len(Trim(CHECKPATH)) <> 0 Then
                If InitFileEX(CHECKPATH) = True Then
                    ReDim Preserve AllPaths(UBound(AllPaths) + 1)
                    AllPaths(UBound(AllPaths)) = CHECKPATH
                End If
            End If
        End If
        Dim SA() As String
        Dim i As Integer, h As Integer, z As Integer
        ' Every environment variable value is split on ";". Only elements containing ":\" are
        ' checked. i counts variables and z counts elements across all of them. Once z passes 150,
        ' each later variable has only its first element checked. After 151 variables the outer
        ' loop stops.
        For Each kvp As DictionaryEntry In System.Environment.GetEnvironmentVariables
            i = i + 1
            SA = Split(CStr(kvp.Value), ";")
            For h = 0 To SA.Length - 1
                z = z + 1
                If InStr(SA(h), ":\") <> 0 Then
                    If InitFileEX(Trim(SA(h))) = True Then
                        ReDim Preserve AllPaths(UBound(AllPaths) + 1)
                        AllPaths(UBound(AllPaths)) = SA(h)
                    End If
                End If
                If z > 150 Then Exit For
            Next
            If i > 150 Then Exit For
        Next

        ' A fresh VReg object is configured fully before DoSearch. It then runs two
        ' single-threaded recursive searches for "InstallLocation": first under the native
        ' Uninstall key, then under Wow6432Node. Only SubKey differs between the two.
        VMRegCUSTOM_Find = Nothing
        VMRegCUSTOM_Find = New VReg
        VMRegCUSTOM_Find.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegCUSTOM_Find.SearchFlags = VReg.SEARCH_FLAGS.SEARCH_DEFAULT
        VMRegCUSTOM_Find.SubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
        VMRegCUSTOM_Find.SearchString = "InstallLocation"
        VMRegCUSTOM_Find.RecurseSearch = True
        VMRegCUSTOM_Find.SearchWithoutKeys = False
        VMRegCUSTOM_Find.SearchWithoutValue = False
        VMRegCUSTOM_Find.SearchThreadCount = 1
        VMRegCUSTOM_Find.DoSearch()

        VMRegCUSTOM_Find.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
        VMRegCUSTOM_Find.SearchFlags = VReg.SEARCH_FLAGS.SEARCH_DEFAULT
        VMRegCUSTOM_Find.SubKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
        VMRegCUSTOM_Find.SearchString = "InstallLocation"
        VMRegCUSTOM_Find.RecurseSearch = True
        VMRegCUSTOM_Find.SearchWithoutKeys = False
        VMRegCUSTOM_Find.SearchWithoutValue = False
        VMRegCUSTOM_Find.SearchThreadCount = 1
        VMRegCUSTOM_Find.DoSearch()
        ' Set only at the end, so a later call returns at once. With On Error Resume Next, errors
        ' above still reach this line.
        GetENV_STATUS = True
    End Sub

    ''' <summary>
    ''' Decodes each value name, first with DecodeUserAsist and then with DecodeEnvironmentPath. The
    ''' entry is listed (text LanguageBD(1), icon 161) only if the corrected path starts with a
    ''' drive form such as "C:\", checked at characters 2–3, and InitFileEX2 returns False for it.
    ''' </summary>
    Private Sub VMRegHistoryUserAssist_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegHistoryUserAssist.SearchFound
        On Error Resume Next
        Dim CHECKPATH As String = ""
        Dim br As Integer = 0
        ' SleepRefresh cycles 0, 1, 0, 1. Starting from 0, the first call skips the label and sets
        ' it to 1. The next call shows the key and wraps the counter back to 0. So the label is
        ' refreshed on every second callback.
        If SleepRefresh = 1 Then
            LabelsName = Label1
            AddText(sKey)
        End If
        Select Case lFound
            Case VReg.FOUND_WHERE.FOUND_IN_VALUE_NAME
                CHECKPATH = DecodeEnvironmentPath(DecodeUserAsist(sValueName))
                If Mid(CorectStr(CHECKPATH), 2, 2) = ":\" Then
                    If InitFileEX2(CorectStr(CHECKPATH)) = False Then
                        ListViewName = ListView1
                        AddItem(sValueName, sValue, sRootKey & "\" & sKey, LanguageBD(1) & " (" & CorectStr(CHECKPATH) & ")", 161)
                    End If
                End If
        End Select
        SleepRefresh = SleepRefresh + 1
        If SleepRefresh >= 2 Then SleepRefresh = 0

        ' The progress bar advances once per key-name match, not once per value.
        If lFound = VReg.FOUND_WHERE.FOUND_IN_KEY_NAME Then
            ProgBarName = ProgressBar2
            AddValue(1)
        End If
    End Sub

    ''' <summary>
    ''' Widths apply only when setting 66 is "1"; otherwise the current widths stay. If a view has
    ''' fewer columns than indexed, On Error Resume Next skips that line and the remaining widths
    ''' are still set.
    ''' </summary>
    Public Sub SetDefColumNoAuto()
        On Error Resume Next
        If GlobalVar.SettingAPP(66) = "1" Then
            ListView1.Columns(0).Width = 300
            ListView1.Columns(1).Width = 240
            ListView1.Columns(2).Width = 186
            ListView1.Columns(3).Width = 186
            ListView9.Columns(0).Width = 300
            ListView9.Columns(1).Width = 522
            ListView9.Columns(2).Width = 90
            ListView7.Columns(0).Width = 300
            ListView7.Columns(1).Width = 130
            ListView7.Columns(2).Width = 200
            ListView7.Columns(3).Width = 282
            ListView3.Columns(0).Width = 300
            ListView3.Columns(1).Width = 512
            ListView3.Columns(2).Width = 100
            ListView4.Columns(0).Width = 355
            ListView4.Columns(1).Width = 80
            ListView4.Columns(2).Width = 150
            ListView4.Columns(3).Width = 177
            ListView4.Columns(4).Width = 150
            ListView5.Columns(0).Width = 417
            ListView5.Columns(1).Width = 180
            ListView5.Columns(2).Width = 105
            ListView5.Columns(3).Width = 105
            ListView5.Columns(4).Width = 105
        End If
    End Sub

    ''' <summary>
    ''' A click on Label16 is handled exactly like a click on Button15.
    ''' </summary>
    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click
        Button15_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Hover and move switch Button15 to Count2 with a DarkGray border only while JButtState1 is 1.
    ''' Leave and mouse-up always restore Count and Silver.
    ''' </summary>
    Private Sub Label16_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label16.MouseHover
        If JButtState1 = 1 Then
            Button15.FlatAppearance.BorderColor = Color.DarkGray
            Button15.BackgroundImage = My.Resources.Count2
        End If
    End Sub

    Private Sub Label16_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label16.MouseLeave
        Button15.FlatAppearance.BorderColor = Color.Silver
        Button15.BackgroundImage = My.Resources.Count
    End Sub

    Private Sub Label16_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label16.MouseMove
        If JButtState1 = 1 Then
            Button15.FlatAppearance.BorderColor = Color.DarkGray
            Button15.BackgroundImage = My.Resources.Count2
        End If
    End Sub

    Private Sub Button15_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button15.MouseUp
        Button15.FlatAppearance.BorderColor = Color.Silver
        Button15.BackgroundImage = My.Resources.Count
        ' Moves focus to Label16 after release.
        Label16.Focus()
    End Sub

    Private Sub Label16_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label16.MouseDown
        ' Shows the pressed image whatever JButtState1 is, then forwards the press to Button15's
        ' handler.
        Button15.BackgroundImage = My.Resources.Count2
        Button15_MouseDown(sender, e)
    End Sub

    Private Sub Label16_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label16.MouseUp
        Button15.FlatAppearance.BorderColor = Color.Silver
        Button15.BackgroundImage = My.Resources.Count
        Label16.Focus()
    End Sub

    Private Sub ListView5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ListView5.Paint
        Dim g As Graphics = e.Graphics
        Dim myPen As New Pen(Color.Blue, 1)
        ' Width-1 and Height-1 keep the 1-pixel outline inside the control, since DrawRectangle
        ' also paints the right and bottom edges. The pen is created and disposed on each paint.
        g.DrawRectangle(myPen, New Rectangle(0, 0, ListView5.Width - 1, ListView5.Height - 1))
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds ListView3 from ManualSoftInitCheck on every keystroke. ManualSoftListLoadCoplete is
    ''' 1 only while the rebuild runs. The match is a case-insensitive substring test on the item
    ''' text or its first subitem. An empty box matches everything, because InStr with an empty
    ''' search string returns 1.
    ''' </summary>
    Private Sub TextBox3_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Dim i As Integer
        Dim ITEM(4) As String
        Dim GET_T_POS As Integer
        ManualSoftListLoadCoplete = 1
        ListView3.Items.Clear()
        ListView3.SuspendLayout()
        ListView3.BeginUpdate()
        ' The filter mode comes from the Tag of the first checked menu item. If none is checked,
        ' GET_T_POS stays 0 and all matching items are shown.
        For Each [geT] As ToolStripMenuItem In ToolStripDropDownButton3.DropDownItems
            If [geT].Checked = True Then
                GET_T_POS = CInt(Val([geT].Tag))
                Exit For
            End If
        Next
        Select Case GET_T_POS
            Case 0
                For i = 0 To ManualSoftInitCheck.Items.Count - 1
                    ITEM(0) = ManualSoftInitCheck.Items(i).Text
                    ITEM(1) = ManualSoftInitCheck.Items(i).SubItems(1).Text
                    ITEM(2) = ManualSoftInitCheck.Items(i).SubItems(2).Text
                    ITEM(3) = ManualSoftInitCheck.Items(i).SubItems(3).Text
                    ITEM(4) = ManualSoftInitCheck.Items(i).Tag.ToString

                    ' InStr returns a position, or 0 if there is no match. Or on two non-negative
                    ' integers is nonzero when either is, so this works as a logical "either field
                    ' matches".
                    If InStr(LCase(ITEM(0)), LCase(TextBox3.Text)) Or InStr(LCase(ITEM(1)), LCase(TextBox3.Text)) Then
                        ' SubItems(3) supplies the image index here and is also the value that
                        ' modes 1 and 2 test.
                        ListView3.Items.Add(ITEM(0), Convert.ToInt32(ITEM(3)))
                        ' The number passed to SubItems.Add only becomes initial text, which the
                        ' .Text assignment replaces at once.
                        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(1).Text = ITEM(1)
                        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(2).Text = ITEM(2)
                        ListView3.Items(ListView3.Items.Count - 1).Tag = ITEM(4)
                        ListView3.Items(ListView3.Items.Count - 1).Checked = ManualSoftInitCheck.Items(i).Checked
                        ListView3.Items(ListView3.Items.Count - 1).Name = ManualSoftInitCheck.Items(i).Name
                        ListView3.Items(ListView3.Items.Count - 1).IndentCount = 1
                    End If
                Next
            Case 1
                For i = 0 To ManualSoftInitCheck.Items.Count - 1
                    ITEM(0) = ManualSoftInitCheck.Items(i).Text
                    ITEM(1) = ManualSoftInitCheck.Items(i).SubItems(1).Text
                    ITEM(2) = ManualSoftInitCheck.Items(i).SubItems(2).Text
                    ITEM(3) = ManualSoftInitCheck.Items(i).SubItems(3).Text
                    ITEM(4) = ManualSoftInitCheck.Items(i).Tag.ToString
                    If InStr(LCase(ITEM(0)), LCase(TextBox3.Text)) Or InStr(LCase(ITEM(1)), LCase(TextBox3.Text)) Then
                        ' Mode 1 keeps only matches whose SubItems(3) text is "1"; mode 2 below
                        ' keeps only those with "0".
                        If LCase(ITEM(3)) = LCase("1") Then
                            ListView3.Items.Add(ITEM(0), Convert.ToInt32(ITEM(3)))
                            ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(1).Text = ITEM(1)
                            ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(2).Text = ITEM(2)
                            ListView3.Items(ListView3.Items.Count - 1).Tag = ITEM(4)
                            ListView3.Items(ListView3.Items.Count - 1).Checked = ManualSoftInitCheck.Items(i).Checked
                            ListView3.Items(ListView3.Items.Count - 1).Name = ManualSoftInitCheck.Items(i).Name
                            ListView3.Items(ListView3.Items.Count - 1).IndentCount = 1
                        End If
                    End If
                Next
            Case 2
                For i = 0 To ManualSoftInitCheck.Items.Count - 1
                    ITEM(0) = ManualSoftInitCheck.Items(i).Text
                    ITEM(1) = ManualSoftInitCheck.Items(i).SubItems(1).Text
                    ITEM(2) = ManualSoftInitCheck.Items(i).SubItems(2).Text
                    ITEM(3) = ManualSoftInitCheck.Items(i).SubItems(3).Text
                    ITEM(4) = ManualSoftInitCheck.Items(i).Tag.ToString
                    If InStr(LCase(ITEM(0)), LCase(TextBox3.Text)) Or InStr(LCase(ITEM(1)), LCase(TextBox3.Text)) Then
                        If LCase(ITEM(3)) = LCase("0") Then
                            ListView3.Items.Add(ITEM(0), Convert.ToInt32(ITEM(3)))
                            ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(1).Text = ITEM(1)
                            ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(2).Text = ITEM(2)
                            ListView3.Items(ListView3.Items.Count - 1).Tag = ITEM(4)
                            ListView3.Items(ListView3.Items.Count - 1).Checked = ManualSoftInitCheck.Items(i).Checked
                            ListView3.Items(ListView3.Items.Count - 1).Name = ManualSoftInitCheck.Items(i).Name
                            ListView3.Items(ListView3.Items.Count - 1).IndentCount = 1
                        End If
                    End If
                Next
        End Select
        ' SetWinStyle(2, ...) is told whether the filtered list ended up with any items.
        If ListView3.Items.Count > 0 Then
            SetWinStyle(2, True)
        Else
            SetWinStyle(2, False)
        End If
        ListView3.EndUpdate()
        ListView3.ResumeLayout()
        ManualSoftListLoadCoplete = 0
    End Sub

    Private Sub TextBox2_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' Re-runs WorkUnistalShow on each change, except while NowIsGetUnistal is 7.
        If NowIsGetUnistal = 7 Then Exit Sub
        WorkUnistalShow()
    End Sub

    ''' <summary>
    ''' Treats each found value name as a key under HKEY_CLASSES_ROOT. Blank names are ignored. When
    ''' InitKey returns False, the name is listed with text LanguageBD(64) and icon 111.
    ''' </summary>
    Private Sub VMRegWithProgIDFTYPE_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegWithProgIDFTYPE.SearchFound
        On Error Resume Next
        Dim AllFound_TOLGUID As String
        Dim CHECKPATH As String = ""
        Dim br As Integer = 0
        CHECKPATH = ""
        AllFound_TOLGUID = sValueName
        If Trim(AllFound_TOLGUID) = "" Then Exit Sub
        If InitKey(ERegistryPossibleRoots.HKEY_CLASSES_ROOT, AllFound_TOLGUID) = False Then
            ListViewName = ListView1
            AddItem(AllFound_TOLGUID, "", sRootKey & "\" & sKey, LanguageBD(64), 111)
        End If
    End Sub

    ''' <summary>
    ''' Writes at index Mass2 and then grows the array by one, so one spare slot always stays at the
    ''' end. Example: with Mass2 = 0 and an upper bound of 0, the key goes to slot 0, Mass2 becomes
    ''' 1 and the bound becomes 1.
    ''' </summary>
    Private Sub VMRegMSI2_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegMSI2.SearchFound
        On Error Resume Next
        INSTALERD2(Mass2) = sKey
        Mass2 = Mass2 + 1
        ReDim Preserve INSTALERD2(UBound(INSTALERD2) + 1)
    End Sub

    ''' <summary>
    ''' x = 1 also reloads the tab images: nine images, of which tabs 0–6 use indices 0–6. Any x
    ''' rebuilds ImageList2. Only the default x = 0 goes on to reload startup entries and refresh
    ''' the ListView4 summary.
    ''' </summary>
    Public Function SetIcons(Optional ByVal x As Integer = 0) As Boolean
        On Error Resume Next
        If x = 1 Then
            ImageListTab.Images.Clear()
            ImageListTab.ImageSize = New Size(24, 24)
            ImageListTab.TransparentColor = Color.Transparent
            ImageListTab.ColorDepth = ColorDepth.Depth32Bit
            ImageListTab.Images.Add(My.Resources.tab0)
            ImageListTab.Images.Add(My.Resources.tab1)
            ImageListTab.Images.Add(My.Resources.tab2)
            ImageListTab.Images.Add(My.Resources.tab3)
            ImageListTab.Images.Add(My.Resources.tab4)
            ImageListTab.Images.Add(My.Resources.tab5)
            ImageListTab.Images.Add(My.Resources.tab6)
            ImageListTab.Images.Add(My.Resources.tab8)
            ImageListTab.Images.Add(My.Resources.tab9)
            TabControl1.TabPages(0).ImageIndex = 0
            TabControl1.TabPages(1).ImageIndex = 1
            TabControl1.TabPages(2).ImageIndex = 2
            TabControl1.TabPages(3).ImageIndex = 3
            TabControl1.TabPages(4).ImageIndex = 4
            TabControl1.TabPages(5).ImageIndex = 5
            TabControl1.TabPages(6).ImageIndex = 6
        End If
        ' The four list views are detached from ImageList2 before it is cleared and reattached
        ' after it is refilled.
        ListView1.SmallImageList = Nothing
        ListView3.SmallImageList = Nothing
        ListView7.SmallImageList = Nothing
        ListView9.SmallImageList = Nothing
        ImageList2.Images.Clear()
        ImageList2.ImageSize = New Size(20, 20)
        ImageList2.TransparentColor = Color.Transparent
        ImageList2.ColorDepth = ColorDepth.Depth32Bit
        ' Insertion order sets the icon indices: 0 and 1 are both app20, hl20 sits at 8 and 14,
        ' reg20 is 17, and dc20_0 to dc20_5 fill 18–23.
        ImageList2.Images.Add(My.Resources.app20)
        ImageList2.Images.Add(My.Resources.app20)
        ImageList2.Images.Add(My.Resources.ac20)
        ImageList2.Images.Add(My.Resources.Ft20)
        ImageList2.Images.Add(My.Resources.ap20)
        ImageList2.Images.Add(My.Resources.su20)
        ImageList2.Images.Add(My.Resources.Sd20)
        ImageList2.Images.Add(My.Resources.un20)
        ImageList2.Images.Add(My.Resources.hl20)
        ImageList2.Images.Add(My.Resources.w20)
        ImageList2.Images.Add(My.Resources.Fn20)
        ImageList2.Images.Add(My.Resources.hp20)
        ImageList2.Images.Add(My.Resources.so20)
        ImageList2.Images.Add(My.Resources.ds20)
        ImageList2.Images.Add(My.Resources.hl20)
        ImageList2.Images.Add(My.Resources.tab8)
        ImageList2.Images.Add(My.Resources.tab9)
        ImageList2.Images.Add(My.Resources.reg20)
        Dim i As Integer
        For i = 0 To 5
            ImageList2.Images.Add(My.Resources.ResourceManager.GetObject("dc20_" & i.ToString))
        Next
        ImageList5ForSrartUp.Images.Clear()
        ImageList5ForSrartUp.ImageSize = New Size(20, 20)
        ImageList5ForSrartUp.ColorDepth = ColorDepth.Depth32Bit
        ImageList5ForSrartUp.TransparentColor = Color.Transparent
        ListView1.SmallImageList = ImageList2
        ListView3.SmallImageList = ImageList2
        ListView7.SmallImageList = ImageList2
        ListView9.SmallImageList = ImageList2
        If x = 0 Then
            Timer2.Enabled = False
            StartUPRunKeys()
            SetWinStyle(3, True)
            If ListView4.CheckedItems.Count > 0 Then
                ' The label always shows the total item count. The checked count is appended only
                ' when at least one item is checked.
                ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count & " | " & LanguageBD(162) & " " & ListView4.CheckedItems.Count
            Else
                ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
            End If
        End If
    End Function

    ''' <summary>
    ''' Unchecks every item whose Tag differs from the clicked one, then passes the clicked Tag to
    ''' SelErrType as a number. Val turns non-numeric text into 0.
    ''' </summary>
    Private Sub ToolStripDropDownButton2_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripDropDownButton2.DropDownItemClicked
        For Each itm As ToolStripMenuItem In ToolStripDropDownButton2.DropDownItems
            If itm.Tag = e.ClickedItem.Tag Then
            Else
                itm.Checked = False
            End If
        Next
        SelErrType(CInt(Val(e.ClickedItem.Tag)))
    End Sub

    Private Sub ToolStripDropDownButton2_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton2.DropDownClosed
        ' Returns focus to the tool strip once the menu closes.
        ToolStrip1.Focus()
    End Sub

End Class
