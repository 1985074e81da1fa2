''' <summary>
''' Runs a product activation dialog. On load it translates tagged controls, then fills the user
''' name and product key from the INI file at LPatch, showing a gray dash pattern in the key box
''' when no key is stored. The activate button checks the key's shape and compares a Lenstr result
''' with a Cval result. On a match it saves both values, shows Form17 modally and then asks
''' CheckHardware for the final verdict. Disabling the button marks success, and closing the form
''' then launches a new copy of the executable and kills this process.
''' </summary>
Public Class Form10

    ''' <summary>
    ''' A value of zero means the key box holds the placeholder, so TextBox2_GotFocus clears it.
    ''' Otherwise it holds the typed text length.
    ''' </summary>
    Dim TextT1 As Integer = 0

    Private Sub Form10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        Me.Icon = Form1.Icon
        dds = New Random()
        Me.Text = dds.Next()
        ' Установка языка для всех отображаемых элементов
        For Each ctrl As Control In EnumerateAllControlsOnAForm(Me)
            ' Val turns each Tag into an index into LanguageBD. A blank translation keeps the
            ' designer text.
            If ctrl.Tag <> "" Then
                If Trim(LanguageBD(Val(ctrl.Tag))) <> "" Then ctrl.Text = LanguageBD(Val(ctrl.Tag))
            End If
        Next
        ' This runs after translation, so the label is placed 12 pixels from the right edge using
        ' whatever width it has then.
        LinkLabel41.Left = Me.Width - LinkLabel41.Width - 12
        Me.Text = "JCleaner"

        PictureBox7.Visible = True

        TextBox1.Text = sGetINI(LPatch, "Data", "UserName", "")
        TextBox2.Text = sGetINI(LPatch, "Data", "Product key", "")
        If (Len(Trim(TextBox2.Text)) < 1) Then
            TextBox2.ForeColor = Color.Gray
            TextBox2.Text = "xxxxx-xxxxx-xxxxx-xxxxx-xxxxx-xxxxx-xxxxx"
            ' This reset must follow the Text assignment, because TextChanged has just set TextT1
            ' to 41.
            TextT1 = 0
        End If
    End Sub

    Private Sub Button41_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button41.Click
        Try
            WaitT(399)
            ' A gray key box still shows the placeholder, which counts as no key entered.
            If TextBox2.ForeColor = Color.Gray Or TextBox1.Text.Trim = "" Then
                Label4.Text = LanguageBD(256) 'Check 
                Exit Sub
            End If
            If (Len(TextBox2.Text) < TextBox2.MaxLength) Then
                Label4.Text = LanguageBD(251) 'Check 
                Exit Sub
            End If
            ' The key must be 41 characters with a dash at index 29, as in the placeholder: seven
            ' groups of five joined by six dashes.
            If ((Len(TextBox2.Text) = 41) And Trim(TextBox2.Text).Substring(29, 1) = "-" And Len(Trim(TextBox1.Text)) > 0) Then

                ' Mid from position 31 takes the last 11 characters, the final two groups. These
                ' are reversed, stripped of the dash, lowercased and appended to the name. The
                ' Lenstr result over the first 29 characters must equal Cval of those same 29
                ' characters.
                If LCase(Lenstr(Trim(TextBox1.Text) + Trim(LCase(StrReverse(Mid(Trim(TextBox2.Text), Len(Trim(TextBox2.Text)) - 10, 11).Replace("-", "")))) _
                              , Trim(LCase(Mid(TextBox2.Text, 1, 29))))) = Trim(LCase(Cval(Mid(TextBox2.Text, 1, 29)))) Then
                    ' Both values are written before the dialog because CheckHardware reads the
                    ' key back from the INI file.
                    writeINI(LPatch, "Data", "UserName", Trim(TextBox1.Text), False)
                    writeINI(LPatch, "Data", "Product key", Trim(TextBox2.Text), False)
                    Me.Visible = False
                    Form17.ShowInTaskbar = True
                    Form17.ShowDialog(Me)
                    Form17.Dispose()
                    Form17.ShowInTaskbar = False
                    Me.Visible = True
                    ' Only a Nothing result counts as activated. Any other result leaves the
                    ' button enabled and shows no message.
                    If CheckHardware(sGetINI(LPatch, "Data", "HardwareKey", ""), sGetINI(LPatch, "Data", "Product key", "")) Is Nothing Then
                        Label4.Text = LanguageBD(252) 'Продукт активирован
                        Form1.Text = SettingAPP(49)
                        SettingAPP(45) = Trim(TextBox1.Text)
                        Button41.Font = New Font(Button41.Font, FontStyle.Regular)
                        ' Form10_Closed reads the disabled button as the sign of a successful
                        ' activation.
                        Button41.Enabled = False

                    End If
                    Form1.ResizedForm()
                Else
                    Label4.Text = LanguageBD(251) 'Check 
                End If
            Else
                Label4.Text = LanguageBD(251) 'Check 
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button41_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button41.GotFocus
        ' Focus moves to Label1, so the button never keeps focus.
        Label1.Focus()
    End Sub

    Private Sub LinkLabel41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel41.Click
        ' The page is picked by the language file name, case-insensitively. Any other language
        ' gets the default page.
        Select Case LCase(CurLang)
            Case "ukrainian.lng"
                System.Diagnostics.Process.Start("http://vendor.example/ua/order")
            Case "russian.lng"
                System.Diagnostics.Process.Start("http://vendor.example/ru/order")
            Case Else
                System.Diagnostics.Process.Start("http://vendor.example/order")
        End Select
    End Sub

    Private Sub LinkLabel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel2.Click
        Select Case LCase(CurLang)
            Case "ukrainian.lng"
                System.Diagnostics.Process.Start("http://vendor.example/ua/recover")
            Case "russian.lng"
                System.Diagnostics.Process.Start("http://vendor.example/ru/recover")
            Case Else
                System.Diagnostics.Process.Start("http://vendor.example/recover")
        End Select
    End Sub

    Private Sub Form10_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If Button41.Enabled = False Then
            Process.Start(AppPath(True) & Process.GetCurrentProcess.ProcessName & ".exe")
            Process.GetCurrentProcess.Kill()
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        TextT1 = Len(TextBox2.Text)
    End Sub

    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        ' A blank key box gets the placeholder back when it loses focus.
        If (Len(Trim(TextBox2.Text)) < 1) Then
            TextBox2.ForeColor = Color.Gray
            TextBox2.Text = "xxxxx-xxxxx-xxxxx-xxxxx-xxxxx-xxxxx-xxxxx"
            TextT1 = 0
        End If
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        TextBox2.ForeColor = Color.Black
        ' Only the placeholder is cleared, and any typed key is kept.
        If TextT1 = 0 Then TextBox2.Text = ""
    End Sub

End Class
