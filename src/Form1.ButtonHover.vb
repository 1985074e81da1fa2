' Filters a source list view into ListView3 by search text and install state, and swaps button
' images on mouse events to show hover and press feedback. SetManualView rebuilds ListView3 from
' ManualSoftInitCheck; ManualSoftListLoadCoplete is 1 while it runs and 0 once it returns.
' Timer3_Tick blinks one picture box chosen by CurrentSearchCategory, with CurrenetChangeImage
' holding the on/off phase shared by every category. ScanButton, Button15 and Button25 each follow
' the same pattern: MouseHover and MouseMove set the hover image, MouseDown sets the pressed
' image, and MouseLeave restores the normal look. Button15's hover depends on JButtState1 being 1,
' and Button25's on ListView5 having exactly one selected item.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' x picks the filter: 0 keeps every matching row, 1 keeps rows whose fourth column is exactly
    ''' "1", and 2 keeps rows whose fourth column is exactly "0". Any other value clears ListView3
    ''' and adds nothing. Search is a case-insensitive substring match of TextBox3 against the first
    ''' or second column. An empty search box matches every row, because InStr returns 1 for a
    ''' zero-length search string.
    ''' </summary>
    Private Sub SetManualView(ByVal x As Integer)
        Dim TmpNum As Integer, ListItemArray(4) As String
        ' The flag is raised before the Nothing check and lowered at the end, so it returns to 0
        ' even when there is no source list.
        ManualSoftListLoadCoplete = 1

        ' When the source list is Nothing, ListView3 keeps its current rows and is not cleared.
        If Not ManualSoftInitCheck Is Nothing Then
            ListView3.Items.Clear()
            ListView3.SuspendLayout()
            ' BeginUpdate and SuspendLayout are paired with EndUpdate and ResumeLayout below, so
            ' the bulk add redraws only once.
            ListView3.BeginUpdate()
            Select Case x
                Case 0 'all
                    For TmpNum = 0 To ManualSoftInitCheck.Items.Count - 1
                        ListItemArray(0) = ManualSoftInitCheck.Items(TmpNum).Text
                        ListItemArray(1) = ManualSoftInitCheck.Items(TmpNum).SubItems(1).Text
                        ListItemArray(2) = ManualSoftInitCheck.Items(TmpNum).SubItems(2).Text
                        ListItemArray(3) = ManualSoftInitCheck.Items(TmpNum).SubItems(3).Text
                        ' Each source row needs at least four columns and a Tag that is not
                        ' Nothing, or these reads throw.
                        ListItemArray(4) = ManualSoftInitCheck.Items(TmpNum).Tag.ToString

                        ' Or works bitwise on the two InStr positions. Each position is 0 on a
                        ' miss and at least 1 on a hit, so the result is nonzero exactly when
                        ' either column matches. For example, with the name "Foo Player" and the
                        ' search "play", InStr returns 5 and the row is kept.
                        If InStr(LCase(ListItemArray(0)), LCase(TextBox3.Text)) Or InStr(LCase(ListItemArray(1)), LCase(TextBox3.Text)) Then
                            ' The fourth column must parse as an integer because it becomes the
                            ' image index. In modes 1 and 2 that means image 1 or image 0. The
                            ' fourth column itself is not copied into ListView3 as text.
                            ListView3.Items.Add(ListItemArray(0), Convert.ToInt32(ListItemArray(3)))
                            ' SubItems.Add(1) creates a sub-item whose text is "1", which is then
                            ' overwritten, so the second visible column ends up holding the
                            ' source's second column.
                            ListView3.Items.Item(ListView3.Items.Count - 1).SubItems.Add(1).Text = ListItemArray(1)
                            ListView3.Items.Item(ListView3.Items.Count - 1).SubItems.Add(2).Text = ListItemArray(2)
                            ListView3.Items.Item(ListView3.Items.Count - 1).Tag = ListItemArray(4)
                            ' The check state and Name come from the source row, so each visible
                            ' row carries its source row's key and checked flag.
                            ListView3.Items.Item(ListView3.Items.Count - 1).Checked = (ManualSoftInitCheck.Items(TmpNum).Checked)
                            ListView3.Items.Item(ListView3.Items.Count - 1).Name = ManualSoftInitCheck.Items(TmpNum).Name
                            ListView3.Items.Item(ListView3.Items.Count - 1).IndentCount = 1
                        End If
                    Next TmpNum
                Case 1 'installed
                    For TmpNum = 0 To ManualSoftInitCheck.Items.Count - 1
                        ListItemArray(0) = ManualSoftInitCheck.Items(TmpNum).Text
                        ListItemArray(1) = ManualSoftInitCheck.Items(TmpNum).SubItems(1).Text
                        ListItemArray(2) = ManualSoftInitCheck.Items(TmpNum).SubItems(2).Text
                        ListItemArray(3) = ManualSoftInitCheck.Items(TmpNum).SubItems(3).Text
                        ListItemArray(4) = ManualSoftInitCheck.Items(TmpNum).Tag.ToString

                        If InStr(LCase(ListItemArray(0)), LCase(TextBox3.Text)) Or InStr(LCase(ListItemArray(1)), LCase(TextBox3.Text)) Then
                            ' The comparison is an exact string match, so values such as " 1" or
                            ' "01" do not count as 1.
                            If LCase(ListItemArray(3)) = LCase("1") Then
                                ListView3.Items.Add(ListItemArray(0), Convert.ToInt32(ListItemArray(3)))
                                ListView3.Items.Item(ListView3.Items.Count - 1).SubItems.Add(1).Text = ListItemArray(1)
                                ListView3.Items.Item(ListView3.Items.Count - 1).SubItems.Add(2).Text = ListItemArray(2)
                                ListView3.Items.Item(ListView3.Items.Count - 1).Tag = ListItemArray(4)
                                ListView3.Items.Item(ListView3.Items.Count - 1).Checked = (ManualSoftInitCheck.Items(TmpNum).Checked)
                                ListView3.Items.Item(ListView3.Items.Count - 1).Name = ManualSoftInitCheck.Items(TmpNum).Name
                                ListView3.Items.Item(ListView3.Items.Count - 1).IndentCount = 1
                            End If
                        End If
                    Next TmpNum
                Case 2 'uninstall
                    For TmpNum = 0 To ManualSoftInitCheck.Items.Count - 1
                        ListItemArray(0) = ManualSoftInitCheck.Items(TmpNum).Text
                        ListItemArray(1) = ManualSoftInitCheck.Items(TmpNum).SubItems(1).Text
                        ListItemArray(2) = ManualSoftInitCheck.Items(TmpNum).SubItems(2).Text
                        ListItemArray(3) = ManualSoftInitCheck.Items(TmpNum).SubItems(3).Text
                        ListItemArray(4) = ManualSoftInitCheck.Items(TmpNum).Tag.ToString

                        If InStr(LCase(ListItemArray(0)), LCase(TextBox3.Text)) Or InStr(LCase(ListItemArray(1)), LCase(TextBox3.Text)) Then
                            If LCase(ListItemArray(3)) = LCase("0") Then
                                ListView3.Items.Add(ListItemArray(0), Convert.ToInt32(ListItemArray(3)))
                                ListView3.Items.Item(ListView3.Items.Count - 1).SubItems.Add(1).Text = ListItemArray(1)
                                ListView3.Items.Item(ListView3.Items.Count - 1).SubItems.Add(2).Text = ListItemArray(2)
                                ListView3.Items.Item(ListView3.Items.Count - 1).Tag = ListItemArray(4)
                                ListView3.Items.Item(ListView3.Items.Count - 1).Checked = (ManualSoftInitCheck.Items(TmpNum).Checked)
                                ListView3.Items.Item(ListView3.Items.Count - 1).Name = ManualSoftInitCheck.Items(TmpNum).Name
                                ListView3.Items.Item(ListView3.Items.Count - 1).IndentCount = 1
                            End If
                        End If
                    Next TmpNum
            End Select
            ListView3.EndUpdate()
            ListView3.ResumeLayout()
        End If
        ManualSoftListLoadCoplete = 0
    End Sub


    ''' <summary>
    ''' Focus moves to ToolStrip1 as soon as the button gets it, so the button never keeps keyboard
    ''' focus.
    ''' </summary>
    Private Sub ScanButton_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScanButton.GotFocus
        ToolStrip1.Focus()
    End Sub

    Private Sub ScanButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ScanButton.MouseDown
        ' Pressing shows BtnNormal, and hovering shows BtnMove.
        ScanButton.BackgroundImage = GlobalVar.BtnNormal
    End Sub

    Private Sub ScanButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScanButton.MouseHover
        ScanButton.BackgroundImage = GlobalVar.BtnMove
    End Sub

    Private Sub ScanButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScanButton.MouseLeave
        ScanButton.BackgroundImage = GlobalVar.BtnNormal
    End Sub

    Private Sub ScanButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ScanButton.MouseMove
        ' MouseButtons here is the form's live mouse-button state. MouseHover fires only once per
        ' entry, but MouseMove keeps firing, so the hover image returns after a release while the
        ' pressed look stays during a drag.
        If MouseButtons = MouseButtons.None Then ScanButton.BackgroundImage = GlobalVar.BtnMove
    End Sub

    Private Sub Button15_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.GotFocus
        ' Button15 hands focus to Label16 whenever it would receive it.
        Label16.Focus()
    End Sub

    Private Sub Button15_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button15.MouseDown
        ' The pressed image is set whatever the value of JButtState1, unlike the hover handlers.
        Button15.BackgroundImage = My.Resources.Count2
        Label16.Focus()
    End Sub

    Private Sub Button15_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.MouseHover
        ' Hover styling applies only when JButtState1 is 1, while MouseLeave always restores Count
        ' and a Silver border.
        If JButtState1 = 1 Then
            Button15.BackgroundImage = My.Resources.Count2
            Button15.FlatAppearance.BorderColor = Color.DarkGray
        End If
    End Sub

    Private Sub Button15_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.MouseLeave
        Button15.BackgroundImage = My.Resources.Count
        Button15.FlatAppearance.BorderColor = Color.Silver
    End Sub

    Private Sub Button15_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button15.MouseMove
        If JButtState1 = 1 Then
            If MouseButtons = MouseButtons.None Then
                Button15.BackgroundImage = My.Resources.Count2
                Button15.FlatAppearance.BorderColor = Color.DarkGray
            End If
        End If
    End Sub

    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' Any error in a tick is skipped and the next statement runs.
        On Error Resume Next
        ' Each tick toggles one box: category n maps to PictureBox(19 + n), so category 3 blinks
        ' PictureBox22. A full blink takes two ticks. Categories outside 0 to 11 change nothing.
        ' Switching category leaves the previous box at whatever visibility it last had. Because
        ' the phase is shared, the new box starts hidden if the phase was 1.
        Select Case CurrentSearchCategory
            Case 0
                If CurrenetChangeImage = 0 Then
                    PictureBox19.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox19.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 1
                If CurrenetChangeImage = 0 Then
                    PictureBox20.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox20.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 2
                If CurrenetChangeImage = 0 Then
                    PictureBox21.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox21.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 3
                If CurrenetChangeImage = 0 Then
                    PictureBox22.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox22.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 4
                If CurrenetChangeImage = 0 Then
                    PictureBox23.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox23.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 5
                If CurrenetChangeImage = 0 Then
                    PictureBox24.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox24.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 6
                If CurrenetChangeImage = 0 Then
                    PictureBox25.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox25.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 7
                If CurrenetChangeImage = 0 Then
                    PictureBox26.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox26.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 8
                If CurrenetChangeImage = 0 Then
                    PictureBox27.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox27.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 9
                If CurrenetChangeImage = 0 Then
                    PictureBox28.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox28.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 10
                If CurrenetChangeImage = 0 Then
                    PictureBox29.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox29.Visible = False
                    CurrenetChangeImage = 0
                End If
            Case 11
                If CurrenetChangeImage = 0 Then
                    PictureBox30.Visible = True
                    CurrenetChangeImage = 1
                Else
                    PictureBox30.Visible = False
                    CurrenetChangeImage = 0
                End If
        End Select
    End Sub

    Private Sub Button25_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button25.MouseDown
        ' Pressed and hover images appear only when exactly one ListView5 item is selected. With
        ' none or several selected, the button keeps its current image until MouseLeave resets it.
        If ListView5.SelectedItems.Count = 1 Then Button25.BackgroundImage = GlobalVar.BtnNormal
    End Sub

    Private Sub Button25_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button25.MouseHover
        If ListView5.SelectedItems.Count = 1 Then Button25.BackgroundImage = GlobalVar.BtnMove
    End Sub

    Private Sub Button25_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button25.MouseLeave
        ' Leaving resets the image regardless of the selection, so the button never stays in its
        ' hover look.
        Button25.BackgroundImage = GlobalVar.BtnNormal
    End Sub

    Private Sub Button25_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button25.MouseMove
        If ListView5.SelectedItems.Count = 1 Then
            If MouseButtons = MouseButtons.None Then Button25.BackgroundImage = GlobalVar.BtnMove
        End If
    End Sub

End Class
