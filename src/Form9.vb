''' <summary>
''' Shows a window that, on load, retranslates its controls from the LanguageBD table, shows a
''' shortened application version and a setting value, and offers links that open a modal dialog, a
''' web page picked by the current language, or a mail message. Each control's Tag holds an index
''' into LanguageBD.
''' </summary>
Public Class Form9

    Private Sub Form9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next
        Dim tmp As String
        tmp = Application.ProductVersion
        Me.Icon = Form1.Icon

        For Each Control As Control In EnumerateAllControlsOnAForm(Me)
            ' An empty Tag keeps the designer text; otherwise Val turns the Tag into an index, and
            ' a blank entry is skipped. For example, Tag "5" takes LanguageBD(5).
            If Control.Tag <> "" Then If Trim(LanguageBD(Val(Control.Tag))) <> "" Then Control.Text = LanguageBD(Val(Control.Tag))
        Next

        If tmp.EndsWith(".0.0") Then
            Label2.Text = "JCleaner: " & tmp.Substring(0, tmp.Length - 4)
        ElseIf tmp.EndsWith(".0") Then
            Label2.Text = "JCleaner: " & tmp.Substring(0, tmp.Length - 2)
        Else
            Label2.Text = tmp
        End If

        ' Replaces the "Register to:" text entirely.
        Label6.Text = SettingAPP(45)

    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked

        ' Both shared values are set before ShowDialog, which blocks until the dialog closes.
        ShowUPDwindow = 1
        FormUPDloadType = 1
        Form13.ShowDialog(Me)
        ' Form13 is disposed once its dialog closes.
        Form13.Dispose()

    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' Matches the language file name without regard to case.
        Select Case LCase(CurLang)
            ' Any language file other than these two opens the default page.
            Case LCase("russian.lng") : Process.Start("https://alnotor.example/ru/")
            Case LCase("ukrainian.lng") : Process.Start("https://alnotor.example/ua/")
            Case Else : Process.Start("https://alnotor.example")
        End Select

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        OpenEmail("support@alnotor.example", "JCleaner: " & Label2.Text, "")

    End Sub

End Class
