''' <summary>
''' Update check: asks the update source (Update.UpdateSource) for the latest version and the
''' list of files, compares with Application.ProductVersion and the files here, and downloads the
''' files the user checks. Opened with ShowUPDwindow = 1; FormUPDloadType 1 from the menu and
''' About, 2 from the start-up check.
''' </summary>
Public Class Form13
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Label1 holds the status headline, Label2 our version, Label3 the update source's version and
    ''' Label5 the download progress line.
    ''' </summary>
    Friend WithEvents Label1 As New Label
    Friend WithEvents Label2 As New Label
    Friend WithEvents Label3 As New Label
    Friend WithEvents Label4 As New Label
    Friend WithEvents TextBox1 As New TextBox
    Friend WithEvents ListView1 As New ListView
    Friend WithEvents ProgressBar1 As New PBar
    Friend WithEvents Label5 As New Label
    Friend WithEvents Button1 As New Button

    Public Sub New()
        Me.ClientSize = New Size(560, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Label1.SetBounds(10, 8, 540, 22)
        Label1.Font = New Font(Label1.Font, FontStyle.Bold)
        Label2.SetBounds(10, 34, 270, 20)
        Label3.SetBounds(290, 34, 260, 20)
        Label4.SetBounds(10, 58, 540, 20)
        TextBox1.SetBounds(10, 80, 540, 90)
        TextBox1.Multiline = True
        TextBox1.ReadOnly = True
        TextBox1.ScrollBars = ScrollBars.Vertical
        ListView1.SetBounds(10, 178, 540, 150)
        ListView1.View = View.Details
        ListView1.CheckBoxes = True
        ListView1.FullRowSelect = True
        ListView1.Columns.Add("File path", 260)
        ListView1.Columns.Add("Description", 260)
        ProgressBar1.SetBounds(10, 336, 540, 14)
        Label5.SetBounds(10, 356, 540, 20)
        Button1.SetBounds(400, 382, 150, 28)
        ' Button1 stays disabled until CheckNow lists at least one file, and it is disabled again
        ' while a download runs.
        Button1.Enabled = False
        Me.Controls.AddRange(New Control() {Label1, Label2, Label3, Label4, TextBox1, ListView1, ProgressBar1, Label5, Button1})
    End Sub

    Private Sub Form13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failing statement is skipped, so a missing string or icon leaves that one control
        ' unchanged and loading goes on.
        On Error Resume Next
        Me.Icon = Form1.Icon
        Me.Text = LanguageBD(374)
        Label4.Text = LanguageBD(364)
        ListView1.Columns(0).Text = LanguageBD(367)
        ListView1.Columns(1).Text = LanguageBD(368)
        Button1.Text = LanguageBD(369)
        ProgressBar1.ForeColor = Form1.ProgressBar2.ForeColor
    End Sub

    ''' <summary>The check runs once the window is on screen, so "Check updates" shows meanwhile.</summary>
    Private Sub Form13_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If ShowUPDwindow = 1 Then
            ' The flag is cleared before the check, so showing the form again repeats the check
            ' only if the caller sets ShowUPDwindow to 1 again.
            ShowUPDwindow = 0
            ' DoEvents lets the window paint before CheckNow blocks on the update source.
            Application.DoEvents()
            CheckNow()
        End If
    End Sub

    ''' <summary>Asks the update source and shows what it offers; False when it can't be reached.</summary>
    Public Function CheckNow() As Boolean
        Label1.Text = LanguageBD(356)
        Label2.Text = LanguageBD(362) & " " & Application.ProductVersion
        Label3.Text = LanguageBD(363) & " " & LanguageBD(382)
        ListView1.Items.Clear()
        TextBox1.Text = ""
        Button1.Enabled = False
        ' This repaints the cleared list and the placeholder version text before the blocking
        ' request.
        Application.DoEvents()
        Dim sLast As String = "", sNew As String = "", Files As List(Of String()) = Nothing
        ' GetUpdateInfo fills sLast, sNew and Files through ByRef arguments. On failure the list
        ' stays empty and Button1 stays disabled.
        If Not Global.WindowsApplication1.Update.GetUpdateInfo(sLast, sNew, Files) Then
            Label1.Text = LanguageBD(380)
            Label3.Text = LanguageBD(363) & " " & LanguageBD(381)
            Return False
        End If
        Label3.Text = LanguageBD(363) & " " & sLast
        Dim bNewVer As Boolean = Global.WindowsApplication1.Update.IsNewVersion(sLast)
        ' A new version lists all its files; otherwise only the components that differ from ours.
        For Each f As String() In Files
            If bNewVer OrElse Global.WindowsApplication1.Update.IsNewFile(f) Then
                ' Each entry is read as path in element 0 and description in element 1, so it
                ' needs at least two elements. Every listed file starts checked.
                Dim it As New ListViewItem(f(0))
                it.SubItems.Add(f(1))
                it.Checked = True
                ListView1.Items.Add(it)
            End If
        Next
        ' There are three outcomes. A new version shows headline 357 with the notes in sNew. Same
        ' version with differing files shows 358, for example two items listed with the button
        ' enabled. Nothing to fetch shows 359.
        If bNewVer Then
            Label1.Text = LanguageBD(357)
            TextBox1.Text = sNew
        ElseIf ListView1.Items.Count > 0 Then
            Label1.Text = LanguageBD(358)
        Else
            Label1.Text = LanguageBD(359)
        End If
        Button1.Enabled = ListView1.Items.Count > 0
        Return True
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DownloadChecked()
    End Sub

    ''' <summary>Downloads the checked files into the program's folder, ProgressBar1 counting them.</summary>
    Public Function DownloadChecked() As Boolean
        Dim n As Integer = ListView1.CheckedItems.Count
        ' If the user unchecked everything, nothing changes and the button keeps its state.
        If n = 0 Then Return False
        Button1.Enabled = False
        Label1.Text = LanguageBD(360)
        ' The bar's maximum is the number of checked files, and each finished file adds one, so it
        ' reaches n only when all succeed.
        ProgressBar1.Maximum = n
        ProgressBar1.Value = 0
        Try
            For Each it As ListViewItem In ListView1.CheckedItems
                ' The count shown is the files finished before this one. For example, the third of
                ' five files shows 2 and 5.
                Label5.Text = LanguageBD(376) & " " & ProgressBar1.Value & " " & LanguageBD(377) & " " & n & ": " & it.Text
                Application.DoEvents()
                ' An exception from any file ends the loop. Files fetched before it stay, and the
                ' bar keeps their count.
                Global.WindowsApplication1.Update.DownloadUpdateFile(it.Text)
                ProgressBar1.Value += 1
            Next
            Label5.Text = LanguageBD(376) & " " & n & " " & LanguageBD(377) & " " & n
            Label1.Text = LanguageBD(383)
            Return True
        Catch ex As Exception
            Label1.Text = LanguageBD(361)
            Label5.Text = ex.Message
            ' Re-enabling allows a retry, which downloads every checked file again, including
            ' those already fetched.
            Button1.Enabled = True
            Return False
        End Try
    End Function

End Class
