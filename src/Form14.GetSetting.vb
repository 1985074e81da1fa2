' Fills the pages of a settings window from stored configuration on demand, one page per call to
' GetSetting, and remembers which pages are already filled so that repeat calls return at once.
' Each page number selects a block that copies entries of the SettingAPP string array, where "1"
' means on, into check boxes, list items, combo boxes and track bars. Page 2 instead builds a
' two-root tree of scan targets from ScanDiskList and the application records in theAPP, and draws
' an icon list for it. LoadCopleteV is cleared on entry and set to 1 by each early return and by
' the normal end. The link-label handlers fill page 0 and show its group box while hiding the
' others.
Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds 0 while GetSetting is filling a page, and 1 once it has finished or has returned early
    ''' because the page was already filled.
    ''' </summary>
    Dim LoadCopleteV As Integer
    ''' <summary>
    ''' Raised to 1 only while page 9 assigns ComboBox1.SelectedIndex = 4. It is lowered again
    ''' before the track bars receive their stored values.
    ''' </summary>
    Dim IsSlideCng As Integer
    ''' <summary>
    ''' Eight slots, 0 to 7. Pages 0 to 6 use their own index and page 9 uses slot 7. A slot holding
    ''' 1 makes GetSetting skip that page, except that page 2 is rebuilt whenever
    ''' RefreshListAfrerUPD is set.
    ''' </summary>
    Dim PageSetIsLoad(7) As Integer

    Friend WithEvents LinkLabel19 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox29 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox31 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ListView8 As System.Windows.Forms.ListView
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Ploads picks the page and defaults to 0. Values with no matching Case (7, 8, 10 and up) only
    ''' reset and then set LoadCopleteV. Under On Error Resume Next a failing statement is skipped
    ''' and the rest of the page still runs, so a missing list item or settings index leaves that
    ''' one control unchanged.
    ''' </summary>
    Public Sub GetSetting(Optional ByVal Ploads As Integer = 0)
        On Error Resume Next
        ' Cleared before any work, so a caller reading it mid-load sees 0.
        LoadCopleteV = 0
        Select Case Ploads
            Case 0
                If PageSetIsLoad(0) = 1 Then
                    LoadCopleteV = 1
                    Exit Sub
                End If
                ' LanguageList is read only after GetLanguage has run on the Data\Language path
                ' under the application folder. Every entry of LanguageList is then added to
                ' ComboBox6 in order.
                GetLanguage(AppPath(True) & "Data\Language")
                Dim i As Integer

                For i = 0 To UBound(LanguageList)
                    ComboBox6.Items.Add(LanguageList(i))
                Next
                Dim IsLanguage As Boolean = False
                ' The stored language in SettingAPP(0) is matched case-insensitively, so a stored
                ' "english" selects an item "English".
                If ComboBox6.Items.Count > 0 Then
                    For i = 0 To ComboBox6.Items.Count - 1
                        If LCase(ComboBox6.Items(i).ToString) = LCase(SettingAPP(0)) Then
                            ComboBox6.SelectedIndex = i
                            IsLanguage = True
                            Exit For
                        End If
                    Next
                Else
                    ComboBox6.SelectedIndex = 0
                End If
                ' If nothing matched, the first language is chosen instead.
                If IsLanguage = False Then ComboBox6.SelectedIndex = 0

                ' CheckBox16 is enabled here only when setting 2 is on. Setting 3 decides
                ' CheckBox16's check state on its own.
                If SettingAPP(2) = "1" Then
                    CheckBox29.CheckState = CheckState.Checked
                    CheckBox16.Enabled = True
                End If

                If SettingAPP(3) = "1" Then
                    CheckBox16.CheckState = CheckState.Checked
                End If

                If SettingAPP(19) = "1" Then
                    CheckBox13.CheckState = CheckState.Checked
                End If


                ' LinkLabel4 is shown only when BackupTyped lies strictly inside this open range.
                ' Otherwise it keeps its current visibility.
                If BackupTyped > 96.847 And BackupTyped < 96.8507 Then
                    LinkLabel4.Visible = True
                End If
                ' Marks page 0 as filled, so the next call for it returns early.
                PageSetIsLoad(0) = 1

            Case 1
                If PageSetIsLoad(1) = 1 Then
                    LoadCopleteV = 1
                    Exit Sub
                End If
                ' Settings 4 to 15 map in order onto ListView1 items 0 to 11, so setting n drives
                ' item n minus 4. Only "1" checks an item; any other value leaves the item as it
                ' already is and does not uncheck it.
                If SettingAPP(4) = "1" Then ListView1.Items(0).Checked = True
                If SettingAPP(5) = "1" Then ListView1.Items(1).Checked = True
                If SettingAPP(6) = "1" Then ListView1.Items(2).Checked = True
                If SettingAPP(7) = "1" Then ListView1.Items(3).Checked = True
                If SettingAPP(8) = "1" Then ListView1.Items(4).Checked = True
                If SettingAPP(9) = "1" Then ListView1.Items(5).Checked = True
                If SettingAPP(10) = "1" Then ListView1.Items(6).Checked = True
                If SettingAPP(11) = "1" Then ListView1.Items(7).Checked = True
                If SettingAPP(12) = "1" Then ListView1.Items(8).Checked = True
                If SettingAPP(13) = "1" Then ListView1.Items(9).Checked = True
                If SettingAPP(14) = "1" Then ListView1.Items(10).Checked = True
                If SettingAPP(15) = "1" Then ListView1.Items(11).Checked = True

                ' Three more toggles, each tied to its own settings index.
                If SettingAPP(18) = "1" Then CheckBox31.CheckState = CheckState.Checked
                If SettingAPP(55) = "1" Then CheckBox3.CheckState = CheckState.Checked
                If SettingAPP(65) = "1" Then CheckBox5.CheckState = CheckState.Checked

                Dim i As Integer

                ' Setting 21 gives the number of entries. Val returns 0 for text that is not a
                ' number.
                Dim mMax As Integer = Val(SettingAPP(21))

                ' The loop stops after 8 entries whatever setting 21 says. Str puts a leading
                ' space before a positive number, so a setting of "12" yields the texts " 1"
                ' through " 8".
                For i = 1 To mMax
                    ComboBox7.Items.Add(Str(i))
                    If i >= 8 Then Exit For
                Next

                ' When setting 21 is 0, negative or not a number, this single entry keeps
                ' SelectedIndex 0 valid below.
                If ComboBox7.Items.Count <= 0 Then ComboBox7.Items.Add("1")

                ' Setting 20 is used directly as the list index, not as the text. A value of 3
                ' selects index 3, whose text is " 4". Values below 1 or past the last entry (at most
                ' index 7) fall back to index 0.
                If Val(SettingAPP(20)) > 0 And Val(SettingAPP(20)) < ComboBox7.Items.Count Then
                    ComboBox7.SelectedIndex = Val(SettingAPP(20))
                Else
                    ComboBox7.SelectedIndex = 0
                End If

                PageSetIsLoad(1) = 1

            Case 2

                ' A pending refresh forces a rebuild even if the page was filled before. The flag
                ' is cleared first, and the old images, image list and nodes are removed before a
                ' fresh ImageList is created below.
                If RefreshListAfrerUPD = True Then
                    RefreshListAfrerUPD = False
                    TreeView1.ImageList.Images.Clear()
                    TreeView1.ImageList.Dispose()
                    TreeView1.Nodes.Clear()
                Else
                    If PageSetIsLoad(2) = 1 Then
                        LoadCopleteV = 1
                        Exit Sub
                    End If
                End If
                ' Each icon is drawn at x offset 5 onto a 25 by 20 bitmap, so every image sits
                ' shifted 5 pixels right inside its cell.
                Dim bmpPoint As Point = New Point(5, 0)
                Dim bmpSize As Size = New Size(25, 20)
                ' A new ImageList is made on every fill. Indexes 0 to 5 hold the fixed icons, and
                ' icons added per application follow from index 6.
                TreeView1.ImageList = New ImageList()
                TreeView1.ImageList.ImageSize = bmpSize
                TreeView1.ImageList.ColorDepth = ColorDepth.Depth32Bit
                TreeView1.ImageList.TransparentColor = System.Drawing.Color.Transparent
                Dim bmp As Bitmap
                Dim imgGR As Graphics
                Dim i As Integer
                Dim sAPP() As String

                'Icon Work Start
                For i = 0 To 5
                    ' Resources dc20_0 to dc20_5 become image indexes 0 to 5. The roots use 2 and
                    ' 3, drives use 4, and applications without their own picture use 0.
                    bmp = New Bitmap(bmpSize.Width, bmpSize.Height)
                    imgGR = Graphics.FromImage(bmp)
                    imgGR.DrawImage(My.Resources.ResourceManager.GetObject("dc20_" & i.ToString), bmpPoint)
                    imgGR.Dispose()
                    TreeView1.ImageList.Images.Add(bmp)
                Next

                ' ScanDiskList is loaded lazily. Each entry is split on "|": field 0 goes into the
                ' node tag, field 1 sets the check state through Val, and field 2 is the node
                ' text.
                If ScanDiskList Is Nothing Then GetScanDiskList()
                sAPP = Split(ScanDiskList(0), "|")
                ' Entry 0 becomes the first root, keyed "soft". For example, an entry "X|1|Name"
                ' gives the tag "X|0", the text "Name" and a checked node, because any nonzero Val
                ' counts as True.
                TreeView1.Nodes.Add("soft", sAPP(2))
                TreeView1.Nodes(0).Tag = sAPP(0) & "|0"
                TreeView1.Nodes(0).Checked = Val(sAPP(1))
                TreeView1.Nodes(0).ImageIndex = 2
                TreeView1.Nodes(0).SelectedImageIndex = 2

                ' Entry 1 becomes the second root, keyed "hdrive", with "|1" as its tag suffix.
                sAPP = Split(ScanDiskList(1), "|")
                TreeView1.Nodes.Add("hdrive", sAPP(2))
                TreeView1.Nodes(1).Tag = sAPP(0) & "|1"
                TreeView1.Nodes(1).Checked = Val(sAPP(1))
                TreeView1.Nodes(1).ImageIndex = 3
                TreeView1.Nodes(1).SelectedImageIndex = 3

                ' Entries from index 2 up become children of the second root. The tag suffix is
                ' the list index i, so a child keeps its original position in the list even when
                ' Nothing entries before it were skipped.
                For i = 0 To UBound(ScanDiskList)
                    Select Case i
                        Case 0, 1

                        Case Else
                            If Not ScanDiskList(i) Is Nothing Then
                                sAPP = Split(ScanDiskList(i), "|")
                                TreeView1.Nodes(1).Nodes.Add("drive", sAPP(2))
                                TreeView1.Nodes(1).Nodes(TreeView1.Nodes(1).Nodes.Count - 1).Tag = sAPP(0) & "|" & i.ToString
                                TreeView1.Nodes(1).Nodes(TreeView1.Nodes(1).Nodes.Count - 1).Checked = Val(sAPP(1))
                                TreeView1.Nodes(1).Nodes(TreeView1.Nodes(1).Nodes.Count - 1).ImageIndex = 4
                                TreeView1.Nodes(1).Nodes(TreeView1.Nodes(1).Nodes.Count - 1).SelectedImageIndex = 4
                            End If
                    End Select
                Next
                ' GetDB runs at most once, guarded by OneUPDAppDB. Later rebuilds reuse the theAPP
                ' records it loaded.
                If Not OneUPDAppDB Then
                    GetDB()
                    OneUPDAppDB = True
                End If
                ' iApp and iData hold the last application id and data name, in lower case. Only
                ' consecutive records of the same application share one application node. If an
                ' application's records are not next to each other, a second node appears for it.
                Dim iApp As String = ""
                Dim iData As String = ""
                Dim sLang() As String
                Dim imgApp As Integer
                Dim imgData As Integer
                ' Only records whose App_id equals AppID, ignoring case, add nodes.
                For Each NowApp As AppSearchDB.AppDB In theAPP
                    With NowApp
                        If .App_id.ToLower = .AppID.ToLower Then
                            ' When iShowChildData is "true", the record adds an application node
                            ' plus one child per new data name. Otherwise it adds only an
                            ' application node.
                            If .iShowChildData.ToLower = "true" Then
                                If iApp <> LCase(.App_id) Then
                                    ' iLngA is split on ";" into a language index and picture
                                    ' data. A blank value, or one with fewer than two fields,
                                    ' leaves both parts blank, so the name and icon fallbacks
                                    ' apply.
                                    If .iLngA.Trim = "" Then
                                        ReDim sLang(2)
                                        sLang(0) = ""
                                        sLang(1) = ""
                                    Else
                                        sLang = Split(.iLngA, ";")
                                    End If
                                    If sLang.Length < 2 Then
                                        ReDim sLang(2)
                                        sLang(0) = ""
                                        sLang(1) = ""
                                    End If
                                    iApp = LCase(.App_id)
                                    iData = ""
                                    If sLang(0).Trim.Length > 0 Then

                                        ' The node text is LanguageAPP at the index in sLang(0)
                                        ' when that index is in range and the text is not blank,
                                        ' otherwise App_name. For example, "12;…" with
                                        ' LanguageAPP(12) = "Browser" gives the text "Browser".
                                        ' The node key is "FromDB" followed by iDefA.
                                        If Val(sLang(0)) < LanguageAPP.Length Then
                                            If LanguageAPP(sLang(0)) = Nothing Then LanguageAPP(sLang(0)) = ""
                                            If LanguageAPP(Val(sLang(0))).Trim.Length > 0 Then
                                                TreeView1.Nodes(0).Nodes.Add("FromDB" & .iDefA, LanguageAPP(Val(sLang(0))))
                                            Else
                                                TreeView1.Nodes(0).Nodes.Add("FromDB" & .iDefA, .App_name)
                                            End If
                                        Else
                                            TreeView1.Nodes(0).Nodes.Add("FromDB" & .iDefA, .App_name)
                                        End If
                                    Else
                                        TreeView1.Nodes(0).Nodes.Add("FromDB" & .iDefA, .App_name)
                                    End If

                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Tag = .App_id
                                    ' For applications that show children, the check state comes
                                    ' from the INI section DBapp keyed by App_id. The default is
                                    ' "1", so applications not listed there start checked.
                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Checked = Val(sGetINI(AppPath(0) & ConfPatch, "DBapp", .App_id, "1"))


                                    ' Picture data longer than 30 characters is turned into an
                                    ' image by GetPicDB and appended to the list. imgData keeps
                                    ' that index so child data nodes without a picture can reuse
                                    ' the application's icon.
                                    If sLang(1).Trim.Length > 30 Then
                                        Dim picB As Image = GetPicDB(sLang(1))
                                        bmp = New Bitmap(bmpSize.Width, bmpSize.Height)
                                        imgGR = Graphics.FromImage(bmp)
                                        imgGR.DrawImage(picB, bmpPoint)
                                        imgGR.Dispose()
                                        TreeView1.ImageList.Images.Add(bmp)
                                        imgApp = TreeView1.ImageList.Images.Count - 1
                                        imgData = imgApp
                                    Else
                                        imgApp = 0
                                        imgData = 0
                                    End If
                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).ImageIndex = imgApp
                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).SelectedImageIndex = imgApp

                                End If
                                ' This runs for the record that just created an application node
                                ' as well as for later records of the same application. Each new
                                ' iDataName adds one child under the most recent application node.
                                If iApp = LCase(.App_id) Then
                                    If iData <> LCase(.iDataName) Then
                                        If .iLng.Trim = "" Then
                                            ReDim sLang(2)
                                            sLang(0) = ""
                                            sLang(1) = ""
                                        Else
                                            sLang = Split(.iLng, ";")
                                        End If
                                        If sLang.Length < 2 Then
                                            ReDim sLang(2)
                                            sLang(0) = ""
                                            sLang(1) = ""
                                        End If
                                        iApp = LCase(.App_id)
                                        iData = LCase(.iDataName)
                                        If sLang(0).Trim.Length > 0 Then
                                            If Val(sLang(0)) < LanguageAPP.Length Then
                                                If LanguageAPP(sLang(0)) = Nothing Then LanguageAPP(sLang(0)) = ""
                                                If LanguageAPP(Val(sLang(0))).Trim.Length > 0 Then
                                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Add("FromDB" & .iDef, LanguageAPP(Val(sLang(0))))
                                                Else
                                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Add("FromDB" & .iDef, .iDataName)
                                                End If
                                            Else
                                                TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Add("FromDB" & .iDef, .iDataName)
                                            End If
                                        Else
                                            TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Add("FromDB" & .iDef, .iDataName)
                                        End If

                                        ' The child tag is App_id and iDataID joined with no
                                        ' separator. The child's check state comes from the
                                        ' record's SelForFind.
                                        TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes(TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Count - 1).Tag = .App_id & .iDataID
                                        TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes(TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Count - 1).Checked = Val(.SelForFind)


                                        ' A child with its own picture gets a new image index.
                                        ' Otherwise it takes imgData, which holds the
                                        ' application's icon index or 0.
                                        If sLang(1).Trim.Length > 30 Then
                                            Dim picB As Image = GetPicDB(sLang(1))
                                            bmp = New Bitmap(bmpSize.Width, bmpSize.Height)
                                            imgGR = Graphics.FromImage(bmp)
                                            imgGR.DrawImage(picB, bmpPoint)
                                            imgGR.Dispose()
                                            TreeView1.ImageList.Images.Add(bmp)
                                            imgApp = TreeView1.ImageList.Images.Count - 1
                                        Else
                                            If iApp = LCase(.App_id) Then
                                                If iData = LCase(.iDataName) Then
                                                    imgApp = imgData
                                                Else
                                                    imgApp = 0
                                                End If
                                            Else
                                                imgApp = 0
                                            End If
                                        End If
                                        TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes(TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Count - 1).ImageIndex = imgApp
                                        TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes(TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Nodes.Count - 1).SelectedImageIndex = imgApp
                                    End If
                                End If
                            Else
                                ' Records that do not show children add only an application node.
                                ' Here the check state comes from SelForFind instead of the INI
                                ' file, and iData is left unchanged.
                                If iApp <> LCase(.App_id) Then
                                    If .iLngA.Trim = "" Then
                                        ReDim sLang(2)
                                        sLang(0) = ""
                                        sLang(1) = ""
                                    Else
                                        sLang = Split(.iLngA, ";")
                                    End If
                                    If sLang.Length < 2 Then
                                        ReDim sLang(2)
                                        sLang(0) = ""
                                        sLang(1) = ""
                                    End If
                                    iApp = LCase(.App_id)
                                    If sLang(0).Trim.Length > 0 Then

                                        If Val(sLang(0)) < LanguageAPP.Length Then
                                            If LanguageAPP(sLang(0)) = Nothing Then LanguageAPP(sLang(0)) = ""
                                            If LanguageAPP(Val(sLang(0))).Trim.Length > 0 Then
                                                TreeView1.Nodes(0).Nodes.Add("FromDB" & .iDefA, LanguageAPP(Val(sLang(0))))
                                            Else
                                                TreeView1.Nodes(0).Nodes.Add("FromDB" & .iDefA, .App_name)
                                            End If
                                        Else
                                            TreeView1.Nodes(0).Nodes.Add("FromDB" & .iDefA, .App_name)
                                        End If
                                    Else
                                        TreeView1.Nodes(0).Nodes.Add("FromDB" & .iDefA, .App_name)
                                    End If

                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Tag = .App_id
                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).Checked = Val(.SelForFind)


                                    ' Unlike the branch above, imgData is not updated here, so
                                    ' only imgApp carries the new icon index.
                                    If sLang(1).Trim.Length > 30 Then
                                        Dim picB As Image = GetPicDB(sLang(1))
                                        bmp = New Bitmap(bmpSize.Width, bmpSize.Height)
                                        imgGR = Graphics.FromImage(bmp)
                                        imgGR.DrawImage(picB, bmpPoint)
                                        imgGR.Dispose()
                                        TreeView1.ImageList.Images.Add(bmp)
                                        imgApp = TreeView1.ImageList.Images.Count - 1
                                    Else
                                        imgApp = 0
                                    End If
                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).ImageIndex = imgApp
                                    TreeView1.Nodes(0).Nodes(TreeView1.Nodes(0).Nodes.Count - 1).SelectedImageIndex = imgApp

                                End If

                            End If
                        End If
                    End With
                Next

                ' Both roots are expanded, and their texts are replaced by LanguageBD entries 299
                ' and 300, overriding the text taken from ScanDiskList field 2.
                TreeView1.Nodes(0).Expand()
                TreeView1.Nodes(1).Expand()
                TreeView1.Nodes(0).EnsureVisible()
                TreeView1.Nodes(0).Text = LanguageBD(299)
                TreeView1.Nodes(1).Text = LanguageBD(300)
                ' The DiskCleaner/WinExp INI value defaults to "1", which expands the first
                ' application node under the first root.
                If Val(sGetINI(AppPath(0) & ConfPatch, "DiskCleaner", "WinExp", "1")) = "1" Then
                    TreeView1.Nodes(0).Nodes(0).Expand()
                End If
                ' Marks page 2 as filled until the next refresh request.
                PageSetIsLoad(2) = 1
            Case 3
                If PageSetIsLoad(3) = 1 Then
                    LoadCopleteV = 1
                    Exit Sub
                End If
                Dim i As Integer
                ' Sixteen history names are added, then "Others Software" as item 16. The check
                ' loop over indexes 0 to 16 therefore matches each ScanHistoryCheck flag to its
                ' item by position.
                For i = 0 To 15
                    ListView8.Items.Add(ScanHistoryList(i))
                    ListView8.Items(ListView8.Items.Count - 1).IndentCount = 1
                Next
                ListView8.Items.Add("Others Software")
                ListView8.Items(ListView8.Items.Count - 1).IndentCount = 1


                For i = 0 To 16
                    If ScanHistoryCheck(i) = "1" Then ListView8.Items(i).Checked = True
                Next

                For i = 0 To ListView8.Items.Count - 1
                    ' Every item, including the extra one, gets image index 6.
                    ListView8.Items(i).ImageIndex = 6
                Next
                PageSetIsLoad(3) = 1
                SetWinStyleS(8, True)
            Case 4
                ' Pages 4 to 6 fill no controls. They only mark themselves as loaded.
                If PageSetIsLoad(4) = 1 Then
                    LoadCopleteV = 1
                    Exit Sub
                End If

                PageSetIsLoad(4) = 1
            Case 5
                If PageSetIsLoad(5) = 1 Then
                    LoadCopleteV = 1
                    Exit Sub
                End If

                PageSetIsLoad(5) = 1
            Case 6
                If PageSetIsLoad(6) = 1 Then
                    LoadCopleteV = 1
                    Exit Sub
                End If
                PageSetIsLoad(6) = 1
            Case 9
                ' Page number 9 records its state in slot 7 of PageSetIsLoad.
                If PageSetIsLoad(7) = 1 Then
                    LoadCopleteV = 1
                    Exit Sub
                End If
                ' Setting 50 values 1 to 3 become ComboBox1 indexes directly. A value of 4 means
                ' custom values and needs at least one of settings 68 to 70 to differ from "0".
                ' For example, "4" with "0", "0", "0" selects 0, while "4" with "120", "50", "40"
                ' selects 4 and sets the three track bars.
                Select Case Val(SettingAPP(50))
                    Case 1 To 3
                        ComboBox1.SelectedIndex = Val(SettingAPP(50))
                    Case 4
                        If SettingAPP(68) = "0" And SettingAPP(69) = "0" And SettingAPP(70) = "0" Then
                            ComboBox1.SelectedIndex = 0
                        Else
                            IsSlideCng = 1
                            ComboBox1.SelectedIndex = 4
                            IsSlideCng = 0
                            ' A value outside a track bar's Minimum to Maximum range raises an
                            ' error, which On Error Resume Next skips, leaving that bar at its
                            ' previous value.
                            TrackBar1.Value = Val(SettingAPP(68))
                            TrackBar2.Value = Val(SettingAPP(69))
                            TrackBar3.Value = Val(SettingAPP(70))
                        End If
                    Case Else
                        ComboBox1.SelectedIndex = 0
                End Select

                ' Setting 82 maps onto ComboBox4 the same way, but a value of 4 needs no custom
                ' values.
                Select Case Val(SettingAPP(82))
                    Case 1 To 3
                        ComboBox4.SelectedIndex = Val(SettingAPP(82))
                    Case 4
                        ComboBox4.SelectedIndex = 4
                    Case Else
                        ComboBox4.SelectedIndex = 0
                End Select

                If SettingAPP(66) = "1" Then CheckBox6.CheckState = CheckState.Checked
                If SettingAPP(46) = "1" Then CheckBox1.CheckState = CheckState.Checked
                If SettingAPP(47) = "1" Then CheckBox2.CheckState = CheckState.Checked
                TrackBar7.Value = Val(SettingAPP(74))
                ' The label is built after the track bars are set. For example, values 120, 50 and
                ' 40 give "H: 120;  S: 50;  L: 40;".
                Label5.Text = "H: " & TrackBar1.Value.ToString & ";  S: " & TrackBar2.Value.ToString & ";  L: " & TrackBar3.Value.ToString & ";"
                ' Shows the TrackBar7 value with a unit, for example "7 px".
                Label7.Text = TrackBar7.Value.ToString & " px"
                PageSetIsLoad(7) = 1
        End Select

        ' Reached after any page that was filled, and for page numbers that match no Case.
        LoadCopleteV = 1
    End Sub


    ''' <summary>
    ''' Checks all twelve ListView1 items, the same ones that settings 4 to 15 drive on page 1. No
    ''' settings are written here.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim i As Integer
        For i = 0 To 11
            ListView1.Items(i).Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Fills page 0 first, through the default Ploads, so its controls are ready before GroupBox2
    ''' is shown and the other group boxes are hidden.
    ''' </summary>
    Sub LinkLabel19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel19.Click
        GetSetting()
        GroupBox2.Visible = True
        GroupBox5.Visible = False
        GroupBox6.Visible = False
        GroupBox7.Visible = False
        GroupBox11.Visible = False
        GroupBox1.Visible = False
        SetLeftBTN("LinkLabel19")
    End Sub


End Class
