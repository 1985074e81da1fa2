' Lets the user edit one of three lists, picked by the shared CurentIgnoreType value: 0 is a
' registry-style ignore list stored in RegIgnore.jc, 1 is a file-system ignore list stored in
' FSIgnore.jc, and 2 is the list of file types scanned, kept in the DCUserFileType section of a
' settings file. Form7_Load builds the columns, localizes captions and fills ListView1 from the
' matching store. The toolbar and menu handlers then add, check, uncheck and delete rows and write
' each change straight back to that store. Every handler branches on CurentIgnoreType, so it must
' be set before the form loads and must not change while the form is open.
Imports System.Runtime.InteropServices

Partial Public Class Form7

    ''' <summary>
    ''' Name of the ignore file under the Data folder, set in Form7_Load for modes 0 and 1;
    ''' ToolStripButton1_Click and ToolStripButton4_Click build the file path from it.
    ''' </summary>
    Dim FileNameIgn As String

    Private Sub Form7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With On Error Resume Next, any failing step is skipped and loading goes on, so a missing
        ' column or language entry leaves a default caption rather than aborting the form.
        On Error Resume Next
        Me.Icon = Form1.Icon
        Dim Obj As Control
        Dim SpIn As Integer
        ListView1.Columns.Clear()
        ' Every mode gets this Name column; only modes 0 and 1 add a second Type column, so in
        ' mode 2 Columns(1) does not exist and Form7_Resize sizes column 0 alone.
        ListView1.Columns.Add(New ColHeader("Name", 264, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
        Select Case CurentIgnoreType
            Case 0
                Me.Text = LanguageBD(103)
                ListView1.Columns.Add(New ColHeader("Type", 97, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
                FileNameIgn = "RegIgnore.jc"
                ListView1.Columns(1).Text = LanguageBD(92)
                ListView1.Columns(0).Text = LanguageBD(89)
            Case 1
                Me.Text = LanguageBD(103)
                ListView1.Columns.Add(New ColHeader("Type", 97, HorizontalAlignment.Left, True, ColHeader.TypeItms.jSTR))
                FileNameIgn = "FSIgnore.jc"
                ListView1.Columns(0).Text = LanguageBD(297)
                ListView1.Columns(1).Text = LanguageBD(92)
                RadioButton2.Visible = False
                RadioButton3.Visible = False
            Case 2
                RadioButton1.Tag = "127"
                Me.Text = LanguageBD(296)
                ListView1.Columns(0).Text = LanguageBD(390)
                RadioButton2.Visible = False
                RadioButton3.Visible = False
                ToolStripButton1.Enabled = False
                ToolStripMenuItem8.Text = LanguageBD(101)
                ToolStripMenuItem9.Text = LanguageBD(102)
                ToolStripMenuItem10.Text = LanguageBD(301)
                DeleteToolStripMenuItem.Text = LanguageBD(121)
        End Select

        ' Each control whose Tag holds a number takes the language entry at that index as its
        ' text. A blank entry is skipped through return1, so the control keeps its designer text
        ' rather than turning empty.
        For Each Obj In EnumerateAllControlsOnAForm(Me)
            If Obj.Tag <> "" Then
                If Trim(LanguageBD(Val(Obj.Tag))) = "" Then GoTo return1
                Obj.Text = LanguageBD(Val(Obj.Tag))
            End If
return1:
        Next
        ToolStripButton4.Text = LanguageBD(127)
        ToolStripButton2.Text = LanguageBD(101)
        ToolStripButton3.Text = LanguageBD(102)
        ToolStripButton1.Text = LanguageBD(121)
        ListView1.SmallImageList = Form1.ImageList2
        ListView1.Items.Clear()
        Select Case CurentIgnoreType
            Case 0
                ' Modes 0 and 1 read their saved entries into ListView1 through GetIgnore; the
                ' third argument tells it which of the two list kinds is being read.
                GetIgnore(AppPath(False) & "Data\" & "RegIgnore.jc", IgnoredLoad.InListView, 0, False)
            Case 1
                GetIgnore(AppPath(False) & "Data\" & "FSIgnore.jc", IgnoredLoad.InListView, 1, False)
                RadioButton1.Text = LanguageBD(295)
            Case 2
                ListView1.SmallImageList = Form14.ImageList1
                RadioButton1.Text = RadioButton1.Text & ". " & LanguageBD(430)
                ' Built-in types come first, so their indices match GlobalVar.ScanFileTypeCheck,
                ' whose "1" entries set the check boxes. User types are appended after them by
                ' GetUserFileType, and other handlers treat indices 0 to 7 as built-in rows and
                ' higher ones as user rows.
                For SpIn = 0 To UBound(GlobalVar.ScanFileTypeList)
                    ListView1.Items.Add(GlobalVar.ScanFileTypeList(SpIn), 1)
                    ListView1.Items(ListView1.Items.Count - 1).IndentCount = 1
                Next
                For SpIn = 0 To UBound(GlobalVar.ScanFileTypeCheck)
                    If GlobalVar.ScanFileTypeCheck(SpIn) = "1" Then ListView1.Items(SpIn).Checked = True
                Next
                GetUserFileType()
        End Select
        If OStype = 5 Then ListView1.Width = ListView1.Width + XPsize
        ' Called by hand so the column widths fit the list view's current size before the form is
        ' first shown.
        Form7_Resize(sender, e)
        If ListView1.Items.Count > 0 Then
            ' When the list has rows and the version from GetOSv is 6 or higher, the "explorer"
            ' theme is applied. The extended style value is then read from the list view with one
            ' message, two flag bits (32 and 65536) are ORed in, and the result is written back
            ' with another message.
            If Convert.ToInt32(Val(GetOSv)) >= 6 Then
                SetWindowTheme(ListView1.Handle, "explorer", Nothing)
                Dim dwStyle As Integer = CInt(SendMessage(ListView1.Handle, 4151, 0, 0))
                dwStyle = dwStyle Or 32 Or 65536
                SendMessage(ListView1.Handle, 4150, 0, dwStyle)
            End If
        End If
        TextBox1.TabIndex = 0
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        LVSorts(ListView1, ListView1.Columns(e.Column), e.Column)
    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) _
        Handles ListView1.ItemChecked
        On Error Resume Next
        ' Only modes 0 and 1 enable Delete from check boxes; in mode 2 Delete follows the
        ' selection, handled in ListView1_MouseClick.
        If CurentIgnoreType >= 2 Then Exit Sub
        If ListView1.CheckedItems.Count > 0 Then
            ToolStripButton1.Enabled = True
        Else
            ToolStripButton1.Enabled = False
        End If
    End Sub

    Private Sub Form7_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _
        MyBase.Paint
        ' When OStype is above 5, a 2-pixel frame in LV_Border_Color is drawn around every list
        ' view on the form that has no border of its own.
        If OStype <= 5 Then Exit Sub
        Dim g As Graphics = e.Graphics
        Dim p As New Pen(LV_Border_Color, 2)
        For Each ctrl As Control In Me.Controls
            If TypeOf (ctrl) Is ListView AndAlso DirectCast(ctrl, ListView).BorderStyle = BorderStyle.None Then _
                g.DrawRectangle(p, New Rectangle(ctrl.Location, ctrl.Size))
        Next
        p.Dispose()
    End Sub

    Private Sub Form7_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Select Case CurentIgnoreType
            Case 0, 1
                ' Column 0 takes the width left after the Type column plus a 30-pixel margin; for
                ' example, a 400-pixel list with a 97-pixel Type column gives 400 - 97 - 30 = 273.
                ListView1.Columns(0).Width = ListView1.Width - ListView1.Columns(1).Width - 30
            Case 2
                ListView1.Columns(0).Width = ListView1.Width - 20
        End Select

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        On Error Resume Next
        Dim iz As Integer
        ' Add stays disabled for blank or space-only text. In mode 2 it is also disabled when the
        ' trimmed text matches an existing row regardless of case, which keeps a type from being
        ' added twice.
        If Trim(TextBox1.Text) = "" Then
            ToolStripButton4.Enabled = False
        Else
            ToolStripButton4.Enabled = True
        End If
        If CurentIgnoreType = 2 Then
            For iz = 0 To ListView1.Items.Count - 1
                If ListView1.Items(iz).Text.ToLower = TextBox1.Text.Trim.ToLower Then
                    ToolStripButton4.Enabled = False
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripButton1.Click
        Dim lz As Integer
        Dim i As Integer
        Select Case CurentIgnoreType
            Case 0, 1
                ' Checked rows are removed from the last index down to 0, so removing one row does
                ' not shift the rows still to be visited.
                For lz = ListView1.Items.Count - 1 To 0 Step -1
                    If ListView1.Items.Item(lz).Checked Then ListView1.Items.Item(lz).Remove()
                Next
                ' When no rows are left, the ignore file is deleted if InitFileEX reports it.
                ' Otherwise every remaining row is written again through AddInIgnore, and only the
                ' call for row 0 passes True as the fourth argument.
                If ListView1.Items.Count = 0 Then
                    If InitFileEX(AppPath(False) & "Data\" & FileNameIgn) Then _
                        My.Computer.FileSystem.DeleteFile(AppPath(False) & "Data\" & FileNameIgn)
                Else
                    Select Case CurentIgnoreType
                        Case 0
                            For i = 0 To ListView1.Items.Count - 1
                                If i = 0 Then
                                    AddInIgnore(AppPath(False) & "Data\" & FileNameIgn, _
                                                ListView1.Items(i).Text, _
                                                ListView1.Items(i).Tag, True, False, 0)
                                Else
                                    AddInIgnore(AppPath(False) & "Data\" & FileNameIgn, _
                                                ListView1.Items(i).Text, _
                                                ListView1.Items(i).Tag, False, False, 0)
                                End If
                            Next
                        Case 1
                            For i = 0 To ListView1.Items.Count - 1
                                If i = 0 Then
                                    AddInIgnore(AppPath(False) & "Data\" & FileNameIgn, _
                                                ListView1.Items(i).Text, _
                                                ListView1.Items(i).Tag, True, False, 1)
                                Else
                                    AddInIgnore(AppPath(False) & "Data\" & FileNameIgn, _
                                                ListView1.Items(i).Text, _
                                                ListView1.Items(i).Tag, False, False, 1)
                                End If
                            Next
                    End Select
                End If
            Case 2
                If ListView1.SelectedItems.Count = 1 Then
                    ' Only user-added types, at index 8 and above, can be deleted. The key is
                    ' written with '=' turned into ':' so it matches the key that GetUserFileType
                    ' and ListView1_ItemCheck use for the same row.
                    If ListView1.SelectedItems(0).Index > 7 Then
                        writeINI(AppPath(False) & ConfPatch, "DCUserFileType", _
                                   Replace(ListView1.Items(ListView1.SelectedItems(0).Index).Text, "=", ":"), "", True)
                        ListView1.Items(ListView1.SelectedItems(0).Index).Remove()
                        ToolStripButton1.Enabled = False
                    End If
                End If
        End Select
        ' When the last row is gone, the theme name is reset to an empty string, and the same two
        ' style bits as in Form7_Load are ORed in again.
        If ListView1.Items.Count = 0 Then
            If Convert.ToInt32(Val(GetOSv)) >= 6 Then
                SetWindowTheme(ListView1.Handle, "", Nothing)
                Dim dwStyle As Integer = CInt(SendMessage(ListView1.Handle, 4151, 0, 0))
                dwStyle = dwStyle Or 32 Or 65536
                SendMessage(ListView1.Handle, 4150, 0, dwStyle)
            End If
        End If
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripButton2.Click
        Dim i As Integer
        For i = 0 To ListView1.Items.Count - 1
            ' Each change of a check box raises ListView1_ItemCheck, so in mode 2 checking all
            ' rows also saves each row's new state.
            ListView1.Items.Item(i).Checked = True
        Next
    End Sub
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripButton3.Click
        Dim i As Integer
        For i = 0 To ListView1.Items.Count - 1
            ListView1.Items.Item(i).Checked = False
        Next
        ' Clearing every check leaves nothing to delete in modes 0 and 1, so Delete is disabled
        ' here without waiting for ListView1_ItemChecked.
        ToolStripButton1.Enabled = False
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripButton4.Click
        Dim i As Integer
        Dim t As String = ""
        Dim fl As Integer
        Dim UB As Integer, lb As Integer
        Select Case CurentIgnoreType
            Case 0
                ' The radio buttons map to the Type text shown in column 1. An entry is a
                ' duplicate only when both the name and that type match, so the same text may be
                ' listed once per type.
                If RadioButton1.Checked Then t = "Key"
                If RadioButton2.Checked Then t = "Value name"
                If RadioButton3.Checked Then t = "Data"
                For i = 0 To ListView1.Items.Count - 1
                    If ListView1.Items(i).Text = TextBox1.Text And _
                        ListView1.Items(i).SubItems(1).Text = t Then Exit Sub
                Next
            Case 1
                For i = 0 To ListView1.Items.Count - 1
                    If ListView1.Items(i).Text = TextBox1.Text Then Exit Sub
                Next
            Case 2
                Try
                    ' Each InStr result is 0 when the character is absent and its position
                    ' otherwise, so the ORed sum is nonzero, and the input is refused, as soon as
                    ' any character not allowed in file names appears.
                    If InStr(TextBox1.Text, "\") Or _
                        InStr(TextBox1.Text, "/") Or _
                        InStr(TextBox1.Text, ":") Or _
                        InStr(TextBox1.Text, "<") Or _
                        InStr(TextBox1.Text, ">") Or _
                        InStr(TextBox1.Text, "*") Or _
                        InStr(TextBox1.Text, "|") Or _
                        InStr(TextBox1.Text, "?") Or _
                        InStr(TextBox1.Text, Chr(34)) Then
                        MessageBox.Show(LanguageBD(433), "JCleaner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    Dim xElement() As String
                    ' Extensions the user may not add as scan types; an entry is refused if it
                    ' ends with any of them, ignoring case.
                    Dim sNG() As String = Split(".exe;.dll;.ocx;.sys;.386;.adv;.ani;.bcd;.cpl;.cur;.dev;.ico;.lnk;.ini;" & _
                                          ".vxd;.doc;.docx;.fla;.xls;.xlsx;.xml;.htm;.html;.csv;.pdf;.xltm;.xltx;.mht;.mhtml;" & _
                                          ".xlsb;.xlsm;.prm;.docm;.dotx;.bat;.rtf;.wps;.gif;.bmp;.jpg;.psd;.bas;.vbp;.frm;" & _
                                          ".ctl;.bin;.mp3;.wav;.ogg;.flac;.wma;.avi;.mpg;.png;.cls;.ctx;.res;.vob;.chm;.theme;" & _
                                          ".msstyles;.mid;.oca;.dat;.scr;.msc;.inf;.acm;.ax;.h;.ime;.nls;.manifest;.hlp;.vbs;" & _
                                          ".rom;.rs;drv;.cab;.zip;.rar;.tar;.img;.sln;.suo;.cd;.vb;.resx;.vbproj;.user;.settings;" & _
                                          ".myapp;.config;.cs;.csproj;.vspscc;.pfx;.7z", ";")
                    ' Several types may be entered at once, separated by semicolons. All pieces
                    ' are checked before any is saved, so one bad piece refuses the whole input.
                    xElement = Split(TextBox1.Text, ";")
                    Dim x As Integer
                    Dim leng As Integer
                    If Not xElement Is Nothing Then
                        UB = UBound(xElement)
                        For i = 0 To UB
                            ' '=' is stored as ':', since '=' separates key and value in the
                            ' INI-style settings file; GetUserFileType turns ':' back into '=' for
                            ' display.
                            xElement(i) = Replace(Trim(xElement(i)), "=", ":")
                            lb = UBound(sNG)
                            For x = 0 To lb
                                leng = Len(xElement(i))
                                If leng >= Len(sNG(x)) Then
                                    If xElement(i).ToLower.EndsWith(sNG(x).ToLower) Then
                                        MessageBox.Show(LanguageBD(434), "JCleaner", MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Information)
                                        Exit Sub
                                    End If
                                End If
                            Next
                            ' A piece needs a dot with at least one character after it. For
                            ' "backup.tmp", leng is 10 and the dot is at 7, so it passes; "name."
                            ' gives 5 and 5, and "tmp" gives a dot position of 0, so both fail. An
                            ' empty piece, such as one after a trailing semicolon, also fails
                            ' here.
                            fl = InStr(xElement(i), ".")
                            If leng > fl And fl > 0 Then
                            Else
                                MessageBox.Show(LanguageBD(435), "JCleaner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                        Next
                        For i = 0 To UB
                            If Len(Trim(xElement(i))) > 0 Then
                                ' New user types are saved with the value "0" and added to the
                                ' list unchecked, matching that saved state.
                                writeINI(AppPath(False) & "Data\Config.set", "DCUserFileType", xElement(i), "0", False)
                                ListView1.Items.Add(xElement(i), 1)
                                ListView1.Items(ListView1.Items.Count - 1).IndentCount = 1
                                TextBox1.Text = ""
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
        End Select


        ' Modes 0 and 1 save the entry through AddInIgnore with a type code: "1", "2" or "3" for
        ' the three registry radio buttons, or "all" for file-system entries. The last argument
        ' tells AddInIgnore which of the two list kinds is meant.
        Select Case CurentIgnoreType
            Case 0
                If RadioButton1.Checked Then _
                    AddInIgnore(AppPath(False) & "Data\" & FileNameIgn, TextBox1.Text, "1", False, True, 0)
                If RadioButton2.Checked Then _
                    AddInIgnore(AppPath(False) & "Data\" & FileNameIgn, TextBox1.Text, "2", False, True, 0)
                If RadioButton3.Checked Then _
                    AddInIgnore(AppPath(False) & "Data\" & FileNameIgn, TextBox1.Text, "3", False, True, 0)
            Case 1
                AddInIgnore(AppPath(False) & "Data\" & FileNameIgn, TextBox1.Text, "all", False, True, 1)
        End Select

        ' After an add, the list view gets the same "explorer" theme and style setup as in
        ' Form7_Load.
        If ListView1.Items.Count > 0 Then
            If Convert.ToInt32(Val(GetOSv)) >= 6 Then
                SetWindowTheme(ListView1.Handle, "explorer", Nothing)
                Dim dwStyle As Integer = CInt(SendMessage(ListView1.Handle, 4151, 0, 0))
                dwStyle = dwStyle Or 32 Or 65536
                SendMessage(ListView1.Handle, 4150, 0, dwStyle)
            End If
        End If

    End Sub
    Public Sub GetUserFileType()
        On Error Resume Next
        Dim Sp As Integer
        Dim Blist() As String
        ' Reads every key in the DCUserFileType section and shows each non-blank one as an
        ' indented row with ':' turned back into '='. A row is checked when its stored value is
        ' "1".
        Blist = sGetINIAllKeyInSection(AppPath(False) & "Data\Config.set", "DCUserFileType")
        For Sp = 0 To UBound(Blist)
            Blist(Sp) = Trim(Blist(Sp))
            If Trim(Blist(Sp)) <> "" Then
                ListView1.Items.Add(Replace(Trim(Blist(Sp)), ":", "="), 1)
                ListView1.Items(ListView1.Items.Count - 1).IndentCount = 1
                If sGetINI(AppPath(False) & "Data\Config.set", "DCUserFileType", Blist(Sp), "0") = "1" Then
                    ListView1.Items(ListView1.Items.Count - 1).Checked = True
                End If
            End If
        Next
        Exit Sub
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        ListView1.SelectedIndexChanged

    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        ListView1.MouseClick
        ' In mode 2, selecting a single row at index 8 or above enables Delete on the toolbar and
        ' in the menu. Selecting a built-in row at index 0 to 7 hides and disables it.
        If CurentIgnoreType <> 2 Then Exit Sub
        If ListView1.SelectedItems.Count <> 1 Then Exit Sub
        If ListView1.SelectedIndices.Item(0) > 7 Then
            ToolStripButton1.Enabled = True
            DeleteToolStripMenuItem.Visible = True
        Else
            ToolStripButton1.Enabled = False
            DeleteToolStripMenuItem.Visible = False
        End If
    End Sub
    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItem10.Click
        Dim i As Integer
        ' Restores a preset in which only the first three rows are checked; each change goes
        ' through ListView1_ItemCheck and, in mode 2, is saved.
        For i = 0 To ListView1.Items.Count - 1
            Select Case i
                Case 0, 1, 2
                    ListView1.Items.Item(i).Checked = True

                Case Else
                    ListView1.Items.Item(i).Checked = False
            End Select
        Next
    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItem8.Click
        ToolStripButton2.PerformClick()
    End Sub

    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItem9.Click
        ToolStripButton3.PerformClick()
    End Sub

    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) _
        Handles ListView1.ItemCheck
        On Error Resume Next
        ' Check changes are saved only when AppLoadComplete equals LoadSmRules, and only in mode
        ' 2.
        If AppLoadComplete <> LoadAppsTask.LoadSmRules Then Exit Sub
        If CurentIgnoreType <> 2 Then Exit Sub
        ' Built-in rows store their state under the DiskCleaner section, with the row index plus
        ' 10000 as the key (row 3 uses key 10003), and also update GlobalVar.ScanFileTypeCheck.
        ' User rows store it under their own type name with '=' turned into ':'.
        If e.Index <= 7 Then
            writeINI(AppPath(False) & ConfPatch, "DiskCleaner", (e.Index + 10000).ToString, CStr(e.NewValue), False)
            GlobalVar.ScanFileTypeCheck(e.Index) = CStr(e.NewValue)
        Else
            writeINI(AppPath(False) & ConfPatch, "DCUserFileType", _
                       Replace(ListView1.Items(e.Index).Text, "=", ":"), CStr(e.NewValue), False)
        End If
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        DeleteToolStripMenuItem.Click
        ' The menu Delete reuses the toolbar handler, so the index-8-and-above rule and the writes
        ' to the settings file stay in one place.
        ToolStripButton1.PerformClick()
    End Sub
End Class
