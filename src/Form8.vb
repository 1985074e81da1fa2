''' <summary>
''' Borrows the main window's status strip, toolbar and tab control and shows them inside this
''' window, then gives them back when it closes. On load it sets translated captions and removes
''' four tab pages from the shared tab control. It then reparents the bars and the tab control,
''' sizes the tab control, and styles three list views. On closing it puts the controls back on
''' Form1 and re-adds those four pages. Resizing hands layout to Form1.ResizedForm.
''' </summary>
Public Class Form8

    ''' <summary>
    ''' The four pages are appended after any pages still in the collection, in the order of these
    ''' Add calls.
    ''' </summary>
    Private Sub Form8_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Form1.StatusStrip1.Parent = Form1
        Form1.ToolStrip1.Parent = Form1
        Form1.TabControl1.Parent = Form1
        Form1.TabControl1.TabPages.Add(Form1.TabPage12)
        Form1.TabControl1.TabPages.Add(Form1.TabPage7)
        Form1.TabControl1.TabPages.Add(Form1.TabPage8)
        Form1.TabControl1.TabPages.Add(Form1.TabPage10)

    End Sub

    Private Sub Form8_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any failing step, such as a non-numeric Tag or a missing column, is skipped and loading
        ' carries on.
        On Error Resume Next
        Dim btnPB As Long
        Me.Icon = Form1.Icon
        For Each Control As Control In EnumerateAllControlsOnAForm(Me)
            ' A control's Tag holds an index into LanguageBD, so Val("12") gives 12. The text is
            ' replaced only when that entry is not blank after trimming, so controls without a
            ' translation keep their designer text.
            If Control.Tag <> "" Then If Trim(LanguageBD(Val(Control.Tag))) <> "" Then Control.Text = LanguageBD(Val(Control.Tag))
        Next

        Form1.TabControl1.TabPages.RemoveByKey("TabPage12")
        Form1.TabControl1.TabPages.RemoveByKey("TabPage7")
        Form1.TabControl1.TabPages.RemoveByKey("TabPage8")
        Form1.TabControl1.TabPages.RemoveByKey("TabPage10")

        ' Setting Parent moves each control out of Form1 into this form until FormClosing moves it
        ' back.
        Form1.StatusStrip1.Parent = Me
        Form1.ToolStrip1.Parent = Me
        Form1.TabControl1.Parent = Me

        Form1.TabControl1.Visible = True

        btnPB = 0
        Form1.ToolStrip1.Top = 8
        ' With a toolbar 25 high, the tab control's top becomes 42 and btnPB becomes 33.
        Form1.TabControl1.Top = 17 + Form1.ToolStrip1.Height
        btnPB = Form1.ToolStrip1.Height + 8

        Form1.TabControl1.Width = Me.Width - 11 + XPsize
        ' With a window height of 600, a status strip of 22 and btnPB of 33, the height is 503 +
        ' XPsizeH.
        Form1.TabControl1.Height = Me.Height - 42 - Form1.StatusStrip1.Height - btnPB + XPsizeH

        Form1.SetCTRL(Form1.TabControl1.SelectedIndex)
        Call Me.Form8_Resize(sender, e)

        If Form1.ListView7.Items.Count() > 0 Then
            ' The explorer theme and extra styles are applied only when the list has items and
            ' GetOSv returns 6 or more.
            If GetOSv() >= 6 Then
                'Получаем стиль ListView:
                Dim lvStyles As Integer
                SetWindowTheme(Form1.ListView7.Handle, "explorer", Nothing)
                ' The current extended style is read first and then ORed, so flags already set are
                ' kept.
                lvStyles = SendMessage(Form1.ListView7.Handle, LVM_GETEXTENDEDLISTVIEWSTYLE, 0, 0)
                'Изменяем стиль
                lvStyles = lvStyles Or LVS_EX_FULLROWSELECT Or LVS_EX_DOUBLEBUFFER
                SendMessage(Form1.ListView7.Handle, LVM_SETEXTENDEDLISTVIEWSTYLE, 0, lvStyles)
            End If
        End If

        If Form1.ListView1.Items.Count() > 0 Then
            If GetOSv() >= 6 Then
                'Получаем стиль ListView:
                Dim lvStyles As Integer
                SetWindowTheme(Form1.ListView1.Handle, "explorer", Nothing)
                lvStyles = SendMessage(Form1.ListView1.Handle, LVM_GETEXTENDEDLISTVIEWSTYLE, 0, 0)
                'Изменяем стиль
                lvStyles = lvStyles Or LVS_EX_FULLROWSELECT Or LVS_EX_DOUBLEBUFFER
                SendMessage(Form1.ListView1.Handle, LVM_SETEXTENDEDLISTVIEWSTYLE, 0, lvStyles)
            End If
        End If

        If Form1.ListView9.Items.Count() > 0 Then
            If GetOSv() >= 6 Then
                'Получаем стиль ListView:
                Dim lvStyles As Integer
                SetWindowTheme(Form1.ListView9.Handle, "explorer", Nothing)
                lvStyles = SendMessage(Form1.ListView9.Handle, LVM_GETEXTENDEDLISTVIEWSTYLE, 0, 0)
                'Изменяем стиль
                lvStyles = lvStyles Or LVS_EX_FULLROWSELECT Or LVS_EX_DOUBLEBUFFER
                SendMessage(Form1.ListView9.Handle, LVM_SETEXTENDEDLISTVIEWSTYLE, 0, lvStyles)
            End If
        End If

        If SettingAPP(66) = "1" Then
            Dim CurTab As Integer
            CurTab = Form1.TabControl1.SelectedIndex
            ' Each tab is selected before its list view's columns are sized. Columns 2 and 3 split
            ' the width left by columns 0 and 1 using integer division, less 15 each. For a width
            ' of 600 with columns of 100 and 80, each gets 420 \ 2 − 15 = 195.
            Form1.TabControl1.SelectedIndex = 0
            Form1.ListView1.Columns(2).Width = (Form1.ListView1.Width - Form1.ListView1.Columns(0).Width - Form1.ListView1.Columns(1).Width) \ 2 - 15
            Form1.ListView1.Columns(3).Width = (Form1.ListView1.Width - Form1.ListView1.Columns(0).Width - Form1.ListView1.Columns(1).Width) \ 2 - 15

            Form1.TabControl1.SelectedIndex = 1
            Form1.ListView9.Columns(1).Width = Form1.ListView9.Width - Form1.ListView9.Columns(0).Width - Form1.ListView9.Columns(2).Width - 30

            Form1.TabControl1.SelectedIndex = 2
            Form1.ListView7.Columns(2).Width = (Form1.ListView7.Width - Form1.ListView7.Columns(0).Width - Form1.ListView7.Columns(1).Width) \ 2 - 15
            Form1.ListView7.Columns(3).Width = (Form1.ListView7.Width - Form1.ListView7.Columns(0).Width - Form1.ListView7.Columns(1).Width) \ 2 - 15

            ' Restores the tab that was selected before the column sizing.
            Form1.TabControl1.SelectedIndex = CurTab
        End If

        Me.Visible = True
        Me.Update()
        ' The flag is set only after the form is shown and repainted.
        ListNotChangeIfLoad = 1

    End Sub

    Private Sub Form8_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Also called directly at the end of layout in Load.
        Call Form1.ResizedForm()

    End Sub

End Class
