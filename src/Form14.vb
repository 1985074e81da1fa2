' Builds and localizes a settings window when it loads. The Load handler calls LoadForm, which
' sets the icon and double buffering, stacks a column of link labels, records the default styles
' of the list and tree views, fills the image list, applies translated text through SetLanguage,
' and finally opens a starting section. SetLanguage takes every string from LanguageBD by index,
' including indices kept in control Tag values, and fills LngBD either with English literals or
' from the current language's INI file. LoadCopleteV stays 0 during this setup and becomes 1 only
' at the end.
Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel6 As System.Windows.Forms.LinkLabel
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar3 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar7 As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents PBar1 As WindowsApplication1.PBar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ExpandAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollapsAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Sets CurentIgnoreType to 1 before showing Form7 modally with GroupBox6's parent as owner,
    ''' then disposes Form7 once the dialog closes.
    ''' </summary>
    Private Sub LinkLabel45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel45.Click
        CurentIgnoreType = 1
        Form7.ShowDialog(GroupBox6.Parent)
        Form7.Dispose()


    End Sub


    Public Sub SetLanguage()

        ' If a lookup or an item is missing, the failing line is skipped and the control keeps its
        ' previous text.
        On Error Resume Next

        Me.Text = LanguageBD(230)

        ListView1.Columns(0).Text = LanguageBD(104)
        SettingToolStripMenuItem.Text = LanguageBD(296)
        ExpandAllToolStripMenuItem.Text = LanguageBD(437)
        CollapsAllToolStripMenuItem.Text = LanguageBD(438)

        ToolStripMenuItem5.Text = LanguageBD(101)
        ToolStripMenuItem6.Text = LanguageBD(102)
        ToolStripMenuItem7.Text = LanguageBD(301)

        ToolStripMenuItem1.Text = LanguageBD(101)
        ToolStripMenuItem2.Text = LanguageBD(102)
        ToolStripMenuItem3.Text = LanguageBD(301)

        Dim BT As Integer

        ' Items 0 to 11 take strings 105 to 116 in order; for example, item 3 gets
        ' LanguageBD(108).
        For BT = 105 To 116

            ListView1.Items(BT - 105).Text = LanguageBD(BT)

        Next BT


        ' A non-blank Tag is used as a LanguageBD index, and a blank translation leaves the
        ' designer text in place.
        For Each ctl As Control In EnumerateAllControlsOnAForm(Me)
            If ctl.Tag <> "" Then
                Dim strTag As String = LanguageBD(ctl.Tag)

                ' Only set the text if we have something for it
                If Trim(strTag) <> "" Then
                    ctl.Text = strTag
                End If
            End If
        Next

        ' The comparison ignores case. For any other language, INI keys "5" and "6" in section
        ' "Schedule" fill LngBD(0) and LngBD(1), with "-" when a key is absent.
        If LCase(CurLang) = "english [default]" Then
            LngBD(0) = "Works"
            LngBD(1) = "Stopped"

        Else

            For BT = 5 To 6
                LngBD(BT - 5) = sGetINI(LangPath & "\" & CurLang, "Schedule", BT.ToString, "-")

            Next


        End If
        ' This runs after the text is set, since widths can change with the new text. It keeps
        ' LinkLabel45 75 px from GroupBox6's right edge and ComboBox7 10 px right of Label53.
        LinkLabel45.Left = GroupBox6.Width - LinkLabel45.Width - 75
        ComboBox7.Left = Label53.Left + Label53.Width + 10
    End Sub

    Public Sub LoadForm()

        Me.Icon = Form1.Icon
        ' The flag stays 0 until the last line of this method sets it to 1.
        LoadCopleteV = 0

        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)


        ' Each link sits 40 px below the previous one; if LinkLabel19.Top is 10, the others land
        ' at 50, 90, 130, 170, 210 and 250.
        LinkLabel20.Top = LinkLabel19.Top + 40

        LinkLabel22.Top = LinkLabel20.Top + 40
        LinkLabel24.Top = LinkLabel22.Top + 40

        LinkLabel40.Top = LinkLabel24.Top + 40

        LinkLabel5.Top = LinkLabel40.Top + 40
        LinkLabel3.Top = LinkLabel5.Top + 40

        ' Val reads the leading number of GetOSv. Below 6, LinkLabel5 is hidden and LinkLabel3
        ' moves up into its slot, e.g. 210 instead of 250, so no gap is left.
        If Convert.ToInt32(Val(GetOSv)) < 6 Then
            LinkLabel5.Visible = False
            LinkLabel3.Top = LinkLabel5.Top
        End If

        ' The SendMessage results are stored in slots 0, 8 and 10 before the SetWinStyleS calls
        ' below.
        ListLVDefStyle14(0) = SendMessage(ListView1.Handle, &H1037, 0, 0)
        ListLVDefStyle14(8) = SendMessage(ListView8.Handle, &H1037, 0, 0)
        ListLVDefStyle14(10) = SendMessage(TreeView1.Handle, &H112D, 0, 0)

        ListView1.SmallImageList = ImageList1
        ListView8.SmallImageList = ImageList1

        ' The twelve images go in at indices 0 to 11 in this order, and the loop below gives item
        ' n image n, so reordering these lines changes the item icons.
        ImageList1.Images.Add(My.Resources.ac20)
        ImageList1.Images.Add(My.Resources.Ft20)
        ImageList1.Images.Add(My.Resources.ap20)
        ImageList1.Images.Add(My.Resources.su20)
        ImageList1.Images.Add(My.Resources.Sd20)
        ImageList1.Images.Add(My.Resources.un20)
        ImageList1.Images.Add(My.Resources.hl20)
        ImageList1.Images.Add(My.Resources.w20)
        ImageList1.Images.Add(My.Resources.Fn20)
        ImageList1.Images.Add(My.Resources.hp20)
        ImageList1.Images.Add(My.Resources.so20)
        ImageList1.Images.Add(My.Resources.ds20)

        Dim BT As Integer
        For BT = 0 To 11
            ListView1.Items(BT).ImageIndex = BT
        Next

        SetLanguage()
        SetWindowTheme(TreeView1.Handle, "explorer", Nothing)


        SetWinStyleS(0, True)
        SetWinStyleS(1, True)
        ListView1.Columns(0).Width = 245
        ' A value of 7 opens ShowOneClickMenu(0); any other value runs LinkLabel19's click handler
        ' directly with empty event arguments.
        Select Case SelSettingMenu
            Case 7
                ShowOneClickMenu(0)
            Case Else
                LinkLabel19_Click(Me, System.EventArgs.Empty)
        End Select
        SettingAPP(100) = "1"

        LoadCopleteV = 1

    End Sub

    ''' <summary>
    ''' All setup lives in LoadForm, so loading the form simply delegates to it.
    ''' </summary>
    Private Sub Form14_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        LoadForm()


    End Sub

End Class
