' Lays out the main window's header, tool strip and tab area, applies colour styles to the header,
' buttons and progress bars, and routes menu items, header buttons and a header double-click to
' dialogs and handlers. Header styles are numbered 0–4: ChangeHPIC advances the stored number,
' saves it, and then either selects it in Form14's combo box or passes it to SetHeaders, which
' writes tint values, calls SetHeaderColor, places the header buttons and finishes with
' ResizedForm. Button6 toggles a settings view by moving Form14's group boxes into this form, and
' SetSettingPos sizes them there. A registry-search event collects path-like values into AllPaths
' until a hit limit is reached. Most handlers run under On Error Resume Next, so a failing
' statement is skipped and the rest still run.
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Drawing.Drawing2D
Imports VBnet
Imports System.Net.Sockets
Imports WindowsApplication1.UI

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stacks the tab control under the header. The header height is the menu strip height minus 1
    ''' when the menu is visible, otherwise PictureBox1's height. The tab top adds the tool strip
    ''' height plus 22, and the tab height takes what is left of the form after the status strip and
    ''' a 57-pixel margin, adjusted by XPsizeH. Example: a visible 24-pixel menu and a 25-pixel tool
    ''' strip give MTop 23 and a tab top of 70.
    ''' </summary>
    Public Function SetBtnPos() As Boolean
        Dim MTop As Integer = 0

        If MenuStrip1.Visible = True Then
            MTop = MTop + (MenuStrip1.Height - 1)
        Else
            MTop = MTop + PictureBox1.Height
        End If
        TabControl1.Top = MTop + ToolStrip1.Height + 22
        TabControl1.Height = Me.Height - MTop - ToolStrip1.Height - 57 - StatusStrip1.Height + XPsizeH
        ' This works out to MTop + 12, so the tool strip sits 10 pixels above the tab control. In
        ' the example above it lands at 35.
        ToolStrip1.Top = TabControl1.Top - ToolStrip1.Height - 10

        ' в TabControl1
        ListView1.Top = 0
        ' Each list view is pinned to the top of its page and given the page height minus 2. The
        ' views and pages do not share numbers: 1/TabPage1, 9/TabPage2, 7/TabPage3, 3/TabPage12,
        ' 4/TabPage7 and 5/TabPage8.
        ListView1.Height = TabPage1.Height - 2
        ListView9.Top = 0
        ListView9.Height = TabPage2.Height - 2
        ListView7.Top = 0
        ListView7.Height = TabPage3.Height - 2
        ListView3.Top = 0
        ListView3.Height = TabPage12.Height - 2
        ListView4.Top = 0
        ListView4.Height = TabPage7.Height - 2
        ListView5.Top = 0

        ListView5.Height = TabPage8.Height - 2
    End Function

    ''' <summary>
    ''' Runs the same Start1Click as header Button8.
    ''' </summary>
    Private Sub ClickModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClickModeToolStripMenuItem.Click
        On Error Resume Next
        Start1Click()
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        ' ShowDialog blocks until Form16 closes. Disposing the default instance afterwards means
        ' the next access creates a fresh form.
        Form16.ShowDialog(Me)
        Form16.Dispose()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        On Error Resume Next
        ' Reuses header Button6's handler, so the menu item and the button toggle the settings
        ' view in the same way.
        Button6_Click(Me, System.EventArgs.Empty)
    End Sub

    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        Form9.ShowDialog(Me)
        Form9.Dispose()
    End Sub

    Private Sub CheckUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckUpdateToolStripMenuItem.Click
        ' Both globals are set before ShowDialog, because that call blocks until Form13 is closed.
        ShowUPDwindow = 1
        FormUPDloadType = 1
        Form13.ShowDialog(Me)
        Form13.Dispose()
    End Sub

    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        On Error Resume Next
        ' Focus goes to Button2 and then to the form before the modal dialog opens. Under On Error
        ' Resume Next, a failure here does not stop the dialog from opening.
        Button2.Focus()
        Me.Focus()
        Form11.ShowDialog(Me)
        Form11.Dispose()
    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        On Error Resume Next
        Button1.Focus()
        Me.Focus()
        Form12.ShowDialog(Me)
        Form12.Dispose()
    End Sub

    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        On Error Resume Next
        ' Shown modeless and not disposed, so Form15 stays open beside this form. SetPB recolours
        ' its bar only while it is visible.
        Form15.Show()
    End Sub

    ''' <summary>
    ''' Cycles the header style 0→1→2→3→4→0. There is one exception: when style 4 is active and the
    ''' custom tints in SettingAPP(68..70) are all "0", the next style is 1 rather than 0. Trace:
    ''' num 4 becomes 0, and adding 1 gives 1.
    ''' </summary>
    Public Sub ChangeHPIC()
        On Error Resume Next
        Dim num As Integer

        ' A blank setting counts as style 0. Val also turns text with no leading digits into 0.
        If Trim(SettingAPP(50)) = "" Then
            num = 0
        Else
            num = Val(SettingAPP(50))
        End If

        ' Only the literal string "0" in all three tint slots triggers the skip.
        If num = 4 Then
            If SettingAPP(68) = "0" And SettingAPP(69) = "0" And SettingAPP(70) = "0" Then
                num = 0
            End If
        End If
        num = num + 1
        If num > 4 Then num = 0
        SettingAPP(50) = num.ToString
        ' The new number is kept both in SettingAPP(50) and in the UI/ImageH INI entry, so it
        ' persists across restarts.
        Iniwork.writeINI(AppPath(False) & ConfPatch, "UI", "ImageH", num.ToString, False)
        ' With SettingAPP(100) at 1 and a matching combo entry, the method only changes Form14's
        ' selection and returns without calling SetHeaders. If the combo has fewer entries than
        ' num + 1, it falls through to SetHeaders.
        If SettingAPP(100) = 1 Then
            If Form14.ComboBox1.Items.Count - 1 >= num Then
                Form14.ComboBox1.SelectedIndex = num
                Exit Sub
            End If
        End If
        SetHeaders(num.ToString)
    End Sub

    ''' <summary>
    ''' Builds two 100x100 solid bitmaps, a near-white normal face and a slightly darker BtnMove
    ''' face, then styles ScanButton. Button39, Button40 and Button25 copy their look from
    ''' ScanButton, so ScanButton must be set first. BtnMove is only created here and is not applied
    ''' to any button in this method.
    ''' </summary>
    Public Sub SetButtons()
        On Error Resume Next

        BtnNormal = New Bitmap(100, 100)
        Dim graphic = Graphics.FromImage(BtnNormal)
        graphic.Clear(Color.FromArgb(251, 251, 251))
        ' The Graphics object is released right after the fill. The bitmap keeps the colour.
        graphic.Dispose()
        BtnMove = New Bitmap(100, 100)

        graphic = Graphics.FromImage(BtnMove)
        graphic.Clear(Color.FromArgb(243, 243, 243))
        graphic.Dispose()
        BtnIcon = My.Resources.Find2
        BtnFontColor = Color.Black

        ' Right padding of 5 and bottom padding of 2 offset the icon and text inside the flat
        ' button.
        ScanButton.BackgroundImage = BtnNormal
        ScanButton.Image = BtnIcon
        ScanButton.ForeColor = BtnFontColor
        ScanButton.Padding = New System.Windows.Forms.Padding(0, 0, 5, 2)
        ScanButton.FlatAppearance.BorderSize = 1
        ScanButton.FlatAppearance.BorderColor = Color.DarkGray
        ' Button25 gets its own icon, and unlike Button39 and Button40 it does not copy
        ' ScanButton.Image.
        Button25.Image = My.Resources.un
        Button39.BackgroundImage = ScanButton.BackgroundImage
        Button39.Image = ScanButton.Image
        Button39.ForeColor = ScanButton.ForeColor
        Button39.Padding = ScanButton.Padding
        Button39.FlatAppearance.BorderSize = ScanButton.FlatAppearance.BorderSize
        Button39.FlatAppearance.BorderColor = ScanButton.FlatAppearance.BorderColor
        Button40.BackgroundImage = ScanButton.BackgroundImage
        Button40.Image = ScanButton.Image
        Button40.ForeColor = ScanButton.ForeColor
        Button40.Padding = ScanButton.Padding
        Button40.FlatAppearance.BorderSize = ScanButton.FlatAppearance.BorderSize
        Button40.FlatAppearance.BorderColor = ScanButton.FlatAppearance.BorderColor
        Button25.BackgroundImage = ScanButton.BackgroundImage
        Button25.ForeColor = ScanButton.ForeColor
        Button25.Padding = ScanButton.Padding
        Button25.FlatAppearance.BorderSize = ScanButton.FlatAppearance.BorderSize
        Button25.FlatAppearance.BorderColor = ScanButton.FlatAppearance.BorderColor

    End Sub

    ''' <summary>
    ''' Maps a style code to the progress bar colour: "" and "0" give gray, "1" green, "2" and "3"
    ''' fixed ARGB values, and anything else the stored custom colour. ProgressBar2 is set first and
    ''' every other bar copies it.
    ''' </summary>
    Public Function SetPB(ByVal Param As String)
        On Error Resume Next
        Select Case Param
            Case "", "0"
                ProgressBar2.ForeColor = Color.DimGray
            Case "1"
                ProgressBar2.ForeColor = Color.MediumSeaGreen
            Case "2"
                ProgressBar2.ForeColor = Color.FromArgb(-10895621)
            Case "3"
                ProgressBar2.ForeColor = Color.FromArgb(-5933386)
            Case Else
                ' SettingAPP(83) is read as an ARGB integer. If it cannot be converted, the
                ' assignment is skipped and the other bars copy ProgressBar2's previous colour.
                ProgressBar2.ForeColor = Color.FromArgb(SettingAPP(83))
        End Select

        ProgressBar3.ForeColor = ProgressBar2.ForeColor
        ProgressBar4.ForeColor = ProgressBar2.ForeColor
        ProgressBar5.ForeColor = ProgressBar2.ForeColor
        ProgressBar6.ForeColor = ProgressBar2.ForeColor
        ProgressBar7.ForeColor = ProgressBar2.ForeColor
        ProgressBar8.ForeColor = ProgressBar2.ForeColor
        ' Form15 is recoloured only while it is visible. A later opening does not get this colour
        ' from here.
        If Form15.Visible Then
            Form15.ProgressBar1.ForeColor = ProgressBar2.ForeColor
        End If

    End Function

    ''' <summary>
    ''' For "" and 0–4, writes a tint triple into SettingAPP(68..70) and calls SetHeaderColor. Any
    ''' other value puts the MatteBlue image on PictureBox1 and leaves the tints untouched. Both
    ''' paths move Buttons 6–8 onto the header and widen PictureBox1 by 50 beyond the form.
    ''' </summary>
    Public Function SetHeaders(ByVal Param As String)
        On Error Resume Next
        Select Case Param
            ' The outer Select separates known styles from unknown ones. Inside, every branch
            ' writes all three tints before calling SetHeaderColor.
            Case "", "0", "1", "2", "3", "4"
                Select Case Param
                    Case "", "0"
                        SettingAPP(68) = "0"
                        SettingAPP(69) = "0"
                        SettingAPP(70) = "0"
                        SetHeaderColor()
                    Case "1"
                        SettingAPP(68) = "0"
                        SettingAPP(69) = "20"
                        SettingAPP(70) = "10"
                        SetHeaderColor()
                    Case "2"
                        SettingAPP(68) = "0"
                        SettingAPP(69) = "0"
                        SettingAPP(70) = "-12"
                        SetHeaderColor()
                    Case "3"
                        SettingAPP(68) = "-35"
                        SettingAPP(69) = "-71"
                        SettingAPP(70) = "-6"
                        SetHeaderColor()
                    Case "4"
                        ' Style 4 copies the custom triple from SettingAPP(75..77). Later edits to
                        ' those slots have no effect until SetHeaders("4") runs again.
                        SettingAPP(68) = SettingAPP(75)
                        SettingAPP(69) = SettingAPP(76)
                        SettingAPP(70) = SettingAPP(77)
                        SetHeaderColor()
                End Select
                ' Parenting the buttons to PictureBox1 makes their Top of 4 relative to the
                ' header, and draws them over its background.
                Button6.Parent = PictureBox1
                Button7.Parent = PictureBox1
                Button8.Parent = PictureBox1
                PictureBox1.Width = Me.Width + 50
                Button6.Visible = True
                Button7.Visible = True
                Button8.Visible = True
                LinkLabel1.Top = 6
                Button6.Top = 4
                Button7.Top = 4
                Button8.Top = 4
            Case Else
                PictureBox1.BackgroundImage = My.Resources.MatteBlue
                Button6.Parent = PictureBox1
                Button7.Parent = PictureBox1
                Button8.Parent = PictureBox1
                PictureBox1.Width = Me.Width + 50
                Button6.Visible = True
                Button7.Visible = True
                Button8.Visible = True
                LinkLabel1.Top = 6
                Button6.Top = 4
                Button7.Top = 4
                Button8.Top = 4
        End Select
        ' Right-aligns the buttons 43 pixels apart. For a form width of 800, the Left values are
        ' 746, 703 and 660. ResizedForm then lays out the rest of the form.
        Button6.Left = Me.Width - 54
        Button7.Left = Button6.Left - 43
        Button8.Left = Button7.Left - 43
        ResizedForm()
    End Function

    ''' <summary>
    ''' Opens shell properties for the path in column 1 of the first selected row, except for rows
    ''' tagged "IE" or "Recycle Bin". With no selection, the indexing error is skipped.
    ''' </summary>
    Private Sub ListView9_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView9.MouseDoubleClick
        On Error Resume Next
        If Not ListView9.SelectedItems(0).SubItems(1).Tag = "IE" Then
            If Not ListView9.SelectedItems(0).SubItems(1).Tag = "Recycle Bin" Then
                Module2API.ShowProperties(ListView9.SelectedItems(0).SubItems(1).Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the settings view. In embedded mode (SettingAPP(100) = "1"), any of GroupBox5–7
    ''' parked on TabPage1–3 is first returned to Form14 at GroupBox2's bounds. The list views are
    ''' shown again, with ListView1 shown only when ErrLShow is set, and Button9 is hidden.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        On Error Resume Next
        If SettingAPP(100) = "1" Then
            ' The checks are joined with Or, so all three boxes are moved back even when only one
            ' of them was on its tab page.
            If Form14.GroupBox5.Parent Is TabPage1 Or Form14.GroupBox6.Parent Is TabPage2 Or Form14.GroupBox7.Parent Is TabPage3 Then
                Form14.GroupBox5.Parent = Form14
                If ErrLShow Then
                    ListView1.Visible = True
                End If
                Form14.GroupBox5.Left = Form14.GroupBox2.Left
                Form14.GroupBox5.Top = Form14.GroupBox2.Top
                Form14.GroupBox5.Width = Form14.GroupBox2.Width
                Form14.GroupBox5.Height = Form14.GroupBox2.Height
                Form14.GroupBox6.Parent = Form14
                ListView9.Visible = True
                Form14.GroupBox6.Left = Form14.GroupBox2.Left
                Form14.GroupBox6.Top = Form14.GroupBox2.Top
                Form14.GroupBox6.Width = Form14.GroupBox2.Width
                Form14.GroupBox6.Height = Form14.GroupBox2.Height
                Form14.GroupBox7.Parent = Form14
                ListView7.Visible = True
                Form14.GroupBox7.Left = Form14.GroupBox2.Left
                Form14.GroupBox7.Top = Form14.GroupBox2.Top
                Form14.GroupBox7.Width = Form14.GroupBox2.Width
                Form14.GroupBox7.Height = Form14.GroupBox2.Height
                Button9.Visible = False
            End If
        End If

        ' Button9 being visible means the settings view is open, so this click closes it through
        ' Button9_Click.
        If Button9.Visible Then
            Button9_Click(Me, System.EventArgs.Empty)
        Else
            ' CurrentTabView is 100 while the settings view shows. The previous value is kept in
            ' PreTabView.
            PreTabView = CurrentTabView
            CurrentTabView = 100
            PictureBox1.Focus()
            TabControl1.Visible = False
            ToolStrip1.Visible = False
            Label1.Visible = False
            ToolStripLabel1.Visible = False
            ToolStripLabel2.Visible = False
            ToolStripLabel3.Visible = False
            ToolStripLabel4.Visible = False
            ToolStripLabel5.Visible = False
            ToolStripLabel6.Visible = False
            ' LoadForm runs only outside embedded mode.
            If SettingAPP(100) <> "1" Then
                Form14.LoadForm()
            End If
            Form14.GroupBox5.Text = LanguageBD(202)
            Form14.GroupBox6.Text = LanguageBD(203)
            Form14.GroupBox7.Text = LanguageBD(204)

            Form14.GroupBox4.Visible = True
            Form14.GroupBox2.Visible = True
            Form14.GroupBox5.Visible = False
            Form14.GroupBox6.Visible = False
            Form14.GroupBox7.Visible = False
            Form14.GroupBox11.Visible = False
            Form14.GroupBox1.Visible = False

            ' Called while the boxes still belong to Form14, before they are moved here.
            Form14.LinkLabel19_Click(Me, System.EventArgs.Empty)

            ' Form14's group boxes are moved into this form. The BringToFront calls end with
            ' GroupBox2, so it sits on top, above GroupBox4.
            Form14.GroupBox4.Parent = Me
            Form14.GroupBox2.Parent = Me
            Form14.GroupBox2.BringToFront()
            Form14.GroupBox5.Parent = Me
            Form14.GroupBox6.Parent = Me
            Form14.GroupBox7.Parent = Me
            Form14.GroupBox11.Parent = Me
            Form14.GroupBox1.Parent = Me

            Form14.GroupBox4.BringToFront()
            Form14.GroupBox6.BringToFront()
            Form14.GroupBox5.BringToFront()
            Form14.GroupBox7.BringToFront()
            Form14.GroupBox11.BringToFront()
            Form14.GroupBox1.BringToFront()

            Form14.GroupBox2.BringToFront()

            ' Must run after the move, because sizes are computed from this form's dimensions.
            SetSettingPos()
        End If
    End Sub

    ''' <summary>
    ''' Places all seven borrowed boxes under the header. Top is the header height plus 10, height
    ''' is the form height minus that top, the status strip and 50, and the content boxes are as
    ''' wide as the form minus GroupBox4 minus 39. Example: form 800x600, header 60, status strip
    ''' 22, GroupBox4 180 wide gives top 70, height 458 and width 581.
    ''' </summary>
    Sub SetSettingPos()
        Dim MTop As Integer

        If PictureBox1.Visible Then
            MTop = PictureBox1.Height + 10
        Else
            MTop = MenuStrip1.Height + 10
        End If

        Form14.GroupBox4.Top = MTop
        Form14.GroupBox2.Top = MTop
        Form14.GroupBox5.Top = MTop
        Form14.GroupBox6.Top = MTop
        Form14.GroupBox7.Top = MTop
        Form14.GroupBox11.Top = MTop
        Form14.GroupBox1.Top = MTop
        ' Every height uses GroupBox4.Top, which is correct only because the Top values are
        ' assigned first.
        Form14.GroupBox4.Height = Me.Height - Form14.GroupBox4.Top - StatusStrip1.Height - 50
        Form14.GroupBox2.Height = Me.Height - Form14.GroupBox4.Top - StatusStrip1.Height - 50
        Form14.GroupBox5.Height = Me.Height - Form14.GroupBox4.Top - StatusStrip1.Height - 50
        Form14.GroupBox6.Height = Me.Height - Form14.GroupBox4.Top - StatusStrip1.Height - 50
        Form14.GroupBox7.Height = Me.Height - Form14.GroupBox4.Top - StatusStrip1.Height - 50
        Form14.GroupBox11.Height = Me.Height - Form14.GroupBox4.Top - StatusStrip1.Height - 50
        Form14.GroupBox1.Height = Me.Height - Form14.GroupBox4.Top - StatusStrip1.Height - 50
        Form14.GroupBox2.Width = Me.Width - Form14.GroupBox4.Width - 39
        Form14.GroupBox5.Width = Me.Width - Form14.GroupBox4.Width - 39
        Form14.GroupBox6.Width = Me.Width - Form14.GroupBox4.Width - 39
        Form14.GroupBox7.Width = Me.Width - Form14.GroupBox4.Width - 39
        Form14.GroupBox11.Width = Me.Width - Form14.GroupBox4.Width - 39
        Form14.GroupBox1.Width = Me.Width - Form14.GroupBox4.Width - 39
        Button9.Parent = Me
        Button9.BringToFront()
        Button9.Top = Form14.GroupBox2.Top - 5
        Button9.Left = Me.Width - 77
        Button9.Visible = True
    End Sub

    ''' <summary>
    ''' The flat border appears while the pointer is over the button and clears on leave. MouseUp
    ''' also moves focus to PictureBox1 so the button does not keep it.
    ''' </summary>
    Private Sub Button6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseMove
        Button6.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub Button6_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.MouseHover
        Button6.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub Button6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseUp
        Button6.FlatAppearance.BorderSize = 0
        PictureBox1.Focus()
    End Sub

    Private Sub Button6_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.MouseLeave
        Button6.FlatAppearance.BorderSize = 0
    End Sub

    ''' <summary>
    ''' Opens the same dialog as ToolStripMenuItem5.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        PictureBox1.Focus()
        Form16.ShowDialog(Me)
        Form16.Dispose()
    End Sub

    Private Sub Button7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseMove
        Button7.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub Button7_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.MouseHover
        Button7.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub Button7_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.MouseLeave
        Button7.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub Button7_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseUp
        Button7.FlatAppearance.BorderSize = 0
        PictureBox1.Focus()
    End Sub

    ''' <summary>
    ''' Same action as ClickModeToolStripMenuItem.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        On Error Resume Next
        Start1Click()
    End Sub

    Private Sub Button8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button8.MouseMove
        Button8.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub Button8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button8.MouseUp
        Button8.FlatAppearance.BorderSize = 0
        PictureBox1.Focus()
    End Sub

    Private Sub Button8_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.MouseLeave
        Button8.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub Button8_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.MouseHover
        Button8.FlatAppearance.BorderSize = 1
    End Sub

    ''' <summary>
    ''' Double-clicking the header advances to the next header style.
    ''' </summary>
    Private Sub PictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        ChangeHPIC()
    End Sub

    ''' <summary>
    ''' Focus is handed on to TabPage8 at once, so Button25 never keeps it.
    ''' </summary>
    Private Sub Button25_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button25.GotFocus
        TabPage8.Focus()
    End Sub

    ''' <summary>
    ''' Handles each registry hit. Once LimitF exceeds 250, the search is stopped and
    ''' VMRegCUSTOM_Find is released.
    ''' </summary>
    Private Sub VMRegCUSTOM_Find_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Int32) Handles VMRegCUSTOM_Find.SearchFound
        On Error Resume Next
        If LimitF > 250 Then
            VMRegCUSTOM_Find.StopSearch()
            VMRegCUSTOM_Find = Nothing 'Limit
        Else
            ' A value counts as a path when it contains ":\" anywhere. It is added only when
            ' InitFileEX accepts the trimmed text, but it is stored untrimmed.
            If InStr(sValue.ToString, ":\") <> 0 Then
                ' Compares only against the last stored path, case-insensitively. Only consecutive
                ' duplicates are dropped, and a dropped hit does not advance LimitF.
                If AllPaths(UBound(AllPaths)).ToLower = sValue.ToString.ToLower Then Exit Sub
                If InitFileEX(Trim(sValue.ToString)) Then
                    ReDim Preserve AllPaths(UBound(AllPaths) + 1)
                    AllPaths(UBound(AllPaths)) = sValue.ToString
                End If
            End If
            ' Every other hit, whether or not it was a path, counts toward the limit.
            LimitF = LimitF + 1
        End If
    End Sub

End Class
