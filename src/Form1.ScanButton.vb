' Handles the scan button in two modes, chosen by the FstartS and FstartSOk flags. When both flags
' are False, it starts Timer1, may run Button9's click handler, and relabels the button and status
' label from the LanguageBD text table. Otherwise it stops Timer1, clears the single-backup state
' and calls StartRegScans. If stopwithoneclick is set, it then resets the results list, the
' checked-item list, the menu checks and the category pictures to their idle state.
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.Security.Principal
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ScanButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanButton.Click
        ' Any statement that fails is skipped and execution continues with the next one, so a
        ' failure part way through can leave some controls unchanged.
        On Error Resume Next
        ' Both flags must be False for this branch to run.
        If Not FstartS And Not FstartSOk Then
            If RegOrDr = 2 Then
                RegOrDr = 3
            Else : RegOrDr = 1
            End If
            RegOrDr = 1

            Timer1.Enabled = True
            ' Button9's handler runs only while that button is shown.
            If Button9.Visible = True Then
                Button9_Click(Me, EventArgs.Empty)
            End If
            ScanButton.Text = LanguageBD(185)

            Label1.Text = LanguageBD(156)
        Else
            Timer1.Enabled = False
            ScanButton.Focus()
            saveBackUpinOneF = 0
            PathForOneBackF = ""
            ' The window style is set to False before the scan and set to True afterwards only if
            ' the scan left items in ListView1.
            SetWinStyle(0, False)
            StartRegScans()
            If ListView1.Items.Count > 0 Then SetWinStyle(0, True)
            If stopwithoneclick = True Then
                Timer3.Enabled = False
                RegErrorScannStatus = 0
                ListView1.Visible = False
                GlobalVar.ErrLShow = False
                Panel1.Visible = True
                ProgressBar2.Value = 0
                ListView1.Items.Clear()
                ' A new ListView with checkboxes and five blank columns replaces the old one, so
                ' earlier checked items are dropped.
                AutoScanErrInitCheck = Nothing
                AutoScanErrInitCheck = New ListView
                AutoScanErrInitCheck.CheckBoxes = True
                AutoScanErrInitCheck.Columns.Add("")
                AutoScanErrInitCheck.Columns.Add("")
                AutoScanErrInitCheck.Columns.Add("")
                AutoScanErrInitCheck.Columns.Add("")
                AutoScanErrInitCheck.Columns.Add("")
                AutoScanErrInitCheck.Items.Clear()


                For Each m As ToolStripMenuItem In ToolStripDropDownButton2.DropDownItems

                    ' Only menu items whose Tag is "0" end up checked.
                    If m.Tag = "0" Then
                        m.Checked = True
                    Else
                        m.Checked = False
                    End If
                Next
                ToolStripLabel1.Text = LanguageBD(164) + " " + 0.ToString


                PictureBox19.Image = My.Resources.checkbox1a
                PictureBox20.Image = My.Resources.checkbox1a

                PictureBox21.Image = My.Resources.checkbox1a
                PictureBox22.Image = My.Resources.checkbox1a
                PictureBox23.Image = My.Resources.checkbox1a
                PictureBox24.Image = My.Resources.checkbox1a
                PictureBox25.Image = My.Resources.checkbox1a
                PictureBox26.Image = My.Resources.checkbox1a
                PictureBox27.Image = My.Resources.checkbox1a
                PictureBox28.Image = My.Resources.checkbox1a
                PictureBox29.Image = My.Resources.checkbox1a
                PictureBox30.Image = My.Resources.checkbox1a
                PictureBox19.Visible = True

                PictureBox20.Visible = True

                PictureBox21.Visible = True
                PictureBox22.Visible = True
                PictureBox23.Visible = True
                PictureBox24.Visible = True
                PictureBox25.Visible = True
                PictureBox26.Visible = True
                PictureBox27.Visible = True
                PictureBox28.Visible = True
                PictureBox29.Visible = True
                PictureBox30.Visible = True
                Label1.Text = ""
                Label1.Visible = True
                Label1.Text = LanguageBD(188)
                ScanButton.Text = LanguageBD(147)
                ProgressBar2.Visible = False
                JButtState1 = 77
                ' Label16 is made the target before AddTextErrCount runs. Because ListView1 was
                ' cleared above, it receives "0".
                LabelsNameCountErr = Label16
                AddTextErrCount(ListView1.Items.Count.ToString)


            End If

            ' The flag is cleared here, so the full reset runs once for each time the flag is set.
            stopwithoneclick = False
            If AutoScanPatchN = 2 Or GlobalVar.jb7(2) <> "195" Then
                AutoScanPatchN = 0

                ' The new font keeps the old name and size, but its style is Strikeout alone,
                ' replacing any earlier style.
                Label15.Font = New Font(Label15.Font.Name, Label15.Font.Size, FontStyle.Strikeout)
            End If
        End If
    End Sub


End Class
