''' <summary>
''' Add (ToolStripButton4 on the startup tab): a new startup entry from a name, a program path and
''' a launch location, written as a Run value or as a shortcut in a startup folder.
''' </summary>
Public Class Form4
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label With {.AutoSize = True, .Location = New Point(12, 15)}
    Friend WithEvents TextBox1 As New TextBox With {.Location = New Point(120, 12), .Width = 300}
    Friend WithEvents Label2 As New Label With {.AutoSize = True, .Location = New Point(12, 45)}
    Friend WithEvents TextBox2 As New TextBox With {.Location = New Point(120, 42), .Width = 268}
    ''' <summary>
    ''' Button3 sits just right of TextBox2: TextBox2 runs from x 120 to 388 (120 + 268), and
    ''' Button3 starts at 392 and is 28 wide, so its right edge is at 420. That lines it up with the
    ''' right edge of TextBox1 and ComboBox1 (120 + 300).
    ''' </summary>
    Friend WithEvents Button3 As New Button With {.Text = "...", .Location = New Point(392, 41), .Size = New Size(28, 23)}
    Friend WithEvents Label3 As New Label With {.AutoSize = True, .Location = New Point(12, 75)}
    Friend WithEvents ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(120, 72), .Width = 300}
    Friend WithEvents Button1 As New Button With {.Location = New Point(264, 110), .Size = New Size(75, 25)}
    Friend WithEvents Button2 As New Button With {.Location = New Point(345, 110), .Size = New Size(75, 25)}

    Public Sub New()
        Text = LanguageBD(207)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(434, 147)
        Label1.Text = LanguageBD(155)
        Label2.Text = LanguageBD(154)
        Label3.Text = LanguageBD(225)
        Button1.Text = LanguageBD(127)
        Button2.Text = LanguageBD(240)
        ' The order of these six items is the order of the Case numbers in Button1_Click. Indexes
        ' 0 to 3 are Run and RunOnce values under HKCU and then HKLM; 4 and 5 are shortcuts in the
        ' user and common startup folders.
        ComboBox1.Items.AddRange(New Object() {"HKCU\Run", "HKCU\RunOnce", "HKLM\Run", "HKLM\RunOnce", "StartUP Folder\Current User", "StartUP Folder\All User"})
        ' Starting at index 0 means a location is always chosen. With index -1, no Case would
        ' match and no entry would be written, yet the list would still refresh and the dialog
        ' would close as OK.
        ComboBox1.SelectedIndex = 0
        AcceptButton = Button1
        CancelButton = Button2
        Controls.AddRange(New Control() {Label1, TextBox1, Label2, TextBox2, Button3, Label3, ComboBox1, Button1, Button2})
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Using d As New OpenFileDialog
            If d.ShowDialog(Me) = DialogResult.OK Then
                TextBox2.Text = d.FileName
                ' A name is filled in only when none was typed. For example, picking
                ' C:\Tools\app.exe fills in "app".
                If Trim(TextBox1.Text) = "" Then TextBox1.Text = System.IO.Path.GetFileNameWithoutExtension(d.FileName)
            End If
        End Using
    End Sub

    ''' <summary>Writes the entry, refreshes the startup list and closes.</summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' Both the name and the path must be non-blank after trimming. Otherwise nothing is
        ' written and the dialog stays open.
        If Trim(TextBox1.Text) = "" Or Trim(TextBox2.Text) = "" Then Exit Sub
        Select Case ComboBox1.SelectedIndex
            Case 0
                ' The trimmed name becomes the value name and the trimmed path its REG_SZ data.
                ' SetRegValue creates the key when it is missing.
                SetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", Trim(TextBox1.Text), Trim(TextBox2.Text), Microsoft.Win32.RegistryValueKind.String)
            Case 1
                SetRegValue(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", Trim(TextBox1.Text), Trim(TextBox2.Text), Microsoft.Win32.RegistryValueKind.String)
            Case 2
                SetRegValue(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", Trim(TextBox1.Text), Trim(TextBox2.Text), Microsoft.Win32.RegistryValueKind.String)
            Case 3
                SetRegValue(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", Trim(TextBox1.Text), Trim(TextBox2.Text), Microsoft.Win32.RegistryValueKind.String)
            Case 4
                ' The shortcut file is the name plus ".lnk" ("app" gives app.lnk) and points at
                ' the trimmed path.
                Form1.CreateLink(GetSpecialFolderPath(Folder.CSIDL_STARTUP), Trim(TextBox1.Text) & ".lnk", Trim(TextBox2.Text), "", 1)
            Case 5
                Form1.CreateLink(GetSpecialFolderPath(Folder.CSIDL_COMMON_STARTUP), Trim(TextBox1.Text) & ".lnk", Trim(TextBox2.Text), "", 1)
        End Select
        ' The startup list is reloaded before the dialog returns, so the new entry is already
        ' shown.
        Form1.StartUPRunKeys()
        ' OK tells a ShowDialog caller that an entry was written. Button2 closes without setting
        ' it.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
