' Rebuilds the shared ToolStrip1 toolbar and StatusStrip1 status bar for the tab page index passed
' to SetCTRL, and for most pages also sizes that page's progress bar, list columns and centred
' label to the form. Each branch first hides every toolbar and status item, then inserts the
' page's items in display order and turns back on only those that the current state allows. That
' state is read at call time: ErrLShow, DelWork, SettingAPP entries, and the visibility or
' parenting of Form6, Form8 and Form14. A final check after the branch hides the search items
' whenever Form8 is visible, and layout is suspended for the whole rebuild. Button4's handlers
' pass focus to TabPage10 and open Form15.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Form1 "


    ''' <summary>
    ''' Always returns 0, so callers get nothing from the result. curPage values 0 to 5 get their
    ''' own layout, and any other value falls to the bare layout in Case Else.
    ''' </summary>
    Public Function SetCTRL(ByVal curPage As Integer) As Integer
        '//////////////////////////////////////////////set Back Critical value
        ToolStrip1.SuspendLayout()
        ' Chooses the icon of ToolStripButton1 before the layout branch, because that button is
        ' reused on most pages.
        Select Case (curPage) 'change back progress
            Case 1
                ' On page 1 a nonzero NowIsDelFile swaps in the stop icon. For example, 0 gives
                ' del and 1 gives stop_34.
                If NowIsDelFile = 0 Then
                    ToolStripButton1.Image = My.Resources.del
                Else
                    ToolStripButton1.Image = My.Resources.stop_34
                End If
            Case Else
                ' Every other page resets the icon to del, so a stop icon left from page 1 does
                ' not carry over.
                ToolStripButton1.Image = My.Resources.del
        End Select

        Select Case curPage
            Case 0 'CCleaner tab page

                ' When Form8 is showing, the toolbar takes Form8's width instead of this form's
                ' width. Pages 0 to 2 do this; pages 3 and up always use Me.Width.
                If Form8.Visible = True Then
                    ToolStrip1.Width = Form8.Width
                Else
                    ToolStrip1.Width = Me.Width
                End If
                ToolStrip1.Anchor = (CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles))
                ' Hides every item first, so only the items that this branch turns back on stay
                ' visible, whatever the previous page showed.
                For Each SA As ToolStripItem In ToolStrip1.Items
                    SA.Visible = False
                Next SA

                CTRLname1.Margin = New Padding(0, 1, 15, 4)
                ' Insert positions fix the left-to-right order. Because everything was hidden
                ' above, inserting an item does not show it; visibility is set afterwards.
                ToolStrip1.Items.Insert(0, CTRLname1) 'Searching
                ToolStrip1.Items.Insert(1, ToolStripSeparator1)
                ToolStrip1.Items.Insert(2, ToolStripButton5) 'play
                ToolStrip1.Items.Insert(3, ToolStripButton6) 'set
                ToolStrip1.Items.Insert(4, ToolStripSeparator2)
                ToolStrip1.Items.Insert(5, ToolStripButton1) 'error
                ToolStrip1.Items.Insert(6, ToolStripSeparator3)
                ToolStrip1.Items.Insert(7, ToolStripDropDownButton2) 'select
                ToolStrip1.Items.Insert(8, ToolStripSeparator4)
                ToolStrip1.Items.Insert(9, ToolStripButton7) 'checked
                CTRLname1.Visible = True
                ToolStripButton5.Visible = True
                ToolStripButton6.Visible = True
                ToolStripSeparator1.Visible = True
                ' The select drop-down and its separator appear only while ErrLShow is set. The
                ' same flag also picks the status label below.
                If ErrLShow = True Then
                    ToolStripSeparator3.Visible = True
                    ToolStripDropDownButton2.Visible = True
                Else
                    ToolStripSeparator3.Visible = False
                    ToolStripDropDownButton2.Visible = False
                End If
                ' The delete and checked buttons and their separators stay hidden while Form6 is
                ' open. The same rule is repeated on pages 1 and 2.
                If Form6.Visible = False Then
                    ToolStripSeparator2.Visible = True
                    ToolStripButton1.Visible = True
                    ToolStripSeparator4.Visible = True
                    ToolStripButton7.Visible = True
                End If

                ToolStrip1.Visible = True

                ' The progress bar spans the form width less 15 and sits PBh above the bottom of
                ' Panel1. For example, Panel1 height 400 and PBh 30 put its top at 370.
                ProgressBar2.Width = Me.Width - 15 'Progress Bar
                Label1.Width = Me.Width - 30
                ProgressBar2.Top = Panel1.Height - PBh

                '//////////////////////////////////////////////statusmenu
                For Each SR As ToolStripItem In StatusStrip1.Items
                    SR.Visible = False
                Next SR

                ' Strs is reset to a one-element array only when both dds and ss are Nothing.
                If IsNothing(dds) Then
                    If IsNothing(ss) Then ReDim Strs(0)
                End If

                ' With ErrLShow set, ToolStripLabel1 heads the status bar and every entry of
                ' ToolStripDropDownButton2 is made visible. Otherwise CTRLname3 is used and those
                ' entries are hidden.
                If ErrLShow = True Then
                    StatusStrip1.Items.Insert(0, ToolStripLabel1) 'labels
                    ToolStripLabel1.BackColor = StatusStrip1.BackColor
                    If ErrLShow = True Then
                        ' A status label is shown only while Form14.GroupBox4 is not parented to
                        ' this form. Every page repeats this test for its own label.
                        If Not Form14.GroupBox4.Parent Is Me Then 'is main parent
                            ToolStripLabel1.Visible = True
                        End If
                    Else
                        ToolStripLabel1.Visible = False
                    End If
                    For Each SR As ToolStripMenuItem In ToolStripDropDownButton2.DropDownItems
                        SR.Visible = True
                    Next SR
                Else
                    ' CTRLname3 is inserted only here; pages 1 to 5 and Case Else remove it again
                    ' before adding their own label.
                    StatusStrip1.Items.Insert(0, CTRLname3)
                    CTRLname3.BackColor = StatusStrip1.BackColor
                    If Not Form14.GroupBox4.Parent Is Me Then 'is main parent
                        CTRLname3.Visible = True
                    End If
                    For Each SR As ToolStripMenuItem In ToolStripDropDownButton2.DropDownItems
                        SR.Visible = False
                    Next SR
                End If

                ToolStripButton1.Enabled = True
                '//////////////////////////////////////////////other
                Panel2.Top = Me.Height \ 2 - Panel2.Height \ 2 - 95
                Panel2.Left = Me.Width \ 2 - Panel2.Width \ 2 + 35 + XPsize

                ' SettingAPP(66) = "1" leaves the column widths alone. Any other value recomputes
                ' them from the list width on every call, and every page repeats this.
                If SettingAPP(66) = "1" Then
                Else

                    ' Splits the width left after columns 0 and 1 between columns 2 and 3. For
                    ' example, ListView1 800 wide with two 100-wide columns leaves 600: 600 / 1.7
                    ' - 14 is about 338.9, stored as 339, and 600 / 2.44 - 15 is about 230.9,
                    ' stored as 231.
                    ListView1.Columns(2).Width = (ListView1.Width - ListView1.Columns(0).Width - ListView1.Columns(1).Width) / 1.7 - 14
                    ListView1.Columns(3).Width = (ListView1.Width - ListView1.Columns(0).Width - ListView1.Columns(1).Width) / 2.44 - 15
                End If
                '//////////////////////////////////////////////webButton
                If SettingAPP(100) = "1" Then
                    ' With SettingAPP(100) = "1", Button9 is moved onto this tab page only if
                    ' Form14.GroupBox5 is parented to TabPage1, and ListView1 is hidden only when
                    ' ErrLShow is also set.
                    If Form14.GroupBox5.Parent Is TabPage1 Then
                        If ErrLShow = True Then
                            ListView1.Visible = False
                        End If
                        Button9.Parent = TabPage1
                        Button9.BringToFront()
                        Button9.Visible = True
                    End If
                End If
            Case 1 'WinCleaner tab page
                If Form8.Visible = True Then
                    ToolStrip1.Width = Form8.Width
                Else
                    ToolStrip1.Width = Me.Width
                End If
                ToolStrip1.Anchor = (CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles))
                For Each SA As ToolStripItem In ToolStrip1.Items
                    SA.Visible = False
                Next SA
                ' Same toolbar as page 0, but with CTRLname8 at the front and without the select
                ' drop-down or its separator.
                CTRLname8.Margin = New Padding(0, 1, 15, 4)
                ToolStrip1.Items.Insert(0, CTRLname8) 'Searching
                ToolStrip1.Items.Insert(1, ToolStripSeparator1)
                ToolStrip1.Items.Insert(2, ToolStripButton5) 'play
                ToolStrip1.Items.Insert(3, ToolStripButton6) 'set
                ToolStrip1.Items.Insert(4, ToolStripSeparator2)
                ToolStrip1.Items.Insert(5, ToolStripButton1) 'error
                ToolStrip1.Items.Insert(6, ToolStripSeparator4)
                ToolStrip1.Items.Insert(7, ToolStripButton7) 'checked
                CTRLname8.Visible = True
                ToolStripButton5.Visible = True
                ToolStripButton6.Visible = True
                ToolStripSeparator1.Visible = True
                ToolStrip1.Visible = True
                If Form6.Visible = False Then
                    ToolStripSeparator2.Visible = True
                    ToolStripButton1.Visible = True
                    ToolStripSeparator4.Visible = True
                    ToolStripButton7.Visible = True
                End If
                ToolStripButton1.Enabled = True

                ProgressBar6.Width = Me.Width - 15 'Progress Bar
                ' Centres Label26 over ListView9: its top is at the list's vertical middle and its
                ' left is centred horizontally. For example, Left 0, list width 600 and label
                ' width 100 give 250.
                Label26.Top = ListView9.Top + ListView9.Height \ 2
                Label26.Left = ListView9.Left + ListView9.Width \ 2 - Label26.Width \ 2
                ' Pages 1 to 5 place their progress bar from the tab page height plus 37, not from
                ' Panel1 as on page 0.
                ProgressBar6.Top = TabPage2.Height - PBh + 37

                If SettingAPP(66) = "1" Then
                Else
                    ' Column 1 takes what is left after columns 0 and 2, less 30. For example, 600
                    ' - 150 - 120 - 30 = 300.
                    ListView9.Columns(1).Width = ListView9.Width - ListView9.Columns(0).Width - ListView9.Columns(2).Width - 30
                End If
                '//////////////////////////////////////////////statusmenu
                For Each SR As ToolStripItem In StatusStrip1.Items
                    SR.Visible = False
                Next SR
                ' Takes out the CTRLname3 that page 0 may have inserted, so it does not remain in
                ' the status bar behind this page's label.
                StatusStrip1.Items.Remove(CTRLname3) 'lables
                StatusStrip1.Items.Insert(0, ToolStripLabel2)
                ToolStripLabel2.BackColor = StatusStrip1.BackColor
                If Not Form14.GroupBox4.Parent Is Me Then 'is main parent
                    ToolStripLabel2.Visible = True
                End If

                If SettingAPP(100) = "1" Then 'Button
                    ' Button9 is moved only when Form14.GroupBox6 is on TabPage2. ListView9 is
                    ' hidden without an ErrLShow check, and Form14.ResizeFrm runs after the move.
                    If Form14.GroupBox6.Parent Is TabPage2 Then
                        ListView9.Visible = False
                        Button9.Parent = TabPage2
                        Button9.BringToFront()
                        Button9.Visible = True
                        Form14.ResizeFrm()
                    End If
                End If
            Case 2 'Старые файлы
                If Form8.Visible = True Then
                    ToolStrip1.Width = Form8.Width
                Else
                    ToolStrip1.Width = Me.Width
                End If
                ToolStrip1.Anchor = (CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles))
                For Each SA As ToolStripItem In ToolStrip1.Items
                    SA.Visible = False
                Next SA
                ' Same layout as page 1, but with CTRLname9 as the search item and ListView7 and
                ' Label27 sized on TabPage3.
                CTRLname9.Margin = New Padding(0, 1, 15, 4)
                ToolStrip1.Items.Insert(0, CTRLname9)
                ToolStrip1.Items.Insert(1, ToolStripSeparator1)
                ToolStrip1.Items.Insert(2, ToolStripButton5)
                ToolStrip1.Items.Insert(3, ToolStripButton6)
                ToolStrip1.Items.Insert(4, ToolStripSeparator2)
                ToolStrip1.Items.Insert(5, ToolStripButton1)
                ToolStrip1.Items.Insert(6, ToolStripSeparator4)
                ToolStrip1.Items.Insert(7, ToolStripButton7) 'checked
                CTRLname9.Visible = True
                ToolStripButton5.Visible = True
                ToolStripButton6.Visible = True
                ToolStripSeparator1.Visible = True
                ToolStrip1.Visible = True
                If Form6.Visible = False Then
                    ToolStripButton1.Visible = True
                    ToolStripSeparator2.Visible = True
                    ToolStripSeparator4.Visible = True
                    ToolStripButton7.Visible = True
                End If

                ToolStripButton1.Enabled = True

                ProgressBar5.Width = Me.Width - 15 'Progress Bar
                Label27.Top = ListView7.Top + ListView7.Height \ 2
                Label27.Left = ListView7.Left + ListView7.Width \ 2 - Label27.Width \ 2
                ProgressBar5.Top = TabPage3.Height - PBh + 37
                If SettingAPP(66) = "1" Then
                Else

                    ' Integer division splits the remainder evenly. For example, 800 - 100 - 100 =
                    ' 600 gives 600 \ 2 - 15 = 285 for both column 2 and column 3.
                    ListView7.Columns(2).Width = (ListView7.Width - ListView7.Columns(0).Width - ListView7.Columns(1).Width) \ 2 - 15
                    ListView7.Columns(3).Width = (ListView7.Width - ListView7.Columns(0).Width - ListView7.Columns(1).Width) \ 2 - 15
                End If
                '//////////////////////////////////////////////statusmenu
                For Each SR As ToolStripItem In StatusStrip1.Items
                    SR.Visible = False
                Next SR
                StatusStrip1.Items.Remove(CTRLname3)
                StatusStrip1.Items.Insert(0, ToolStripLabel3)
                ToolStripLabel3.BackColor = StatusStrip1.BackColor
                If Not Form14.GroupBox4.Parent Is Me Then 'is main parent
                    ToolStripLabel3.Visible = True
                End If

                If SettingAPP(100) = "1" Then 'Button
                    If Form14.GroupBox7.Parent Is TabPage3 Then
                        ListView7.Visible = False
                        Button9.Parent = TabPage3
                        Button9.BringToFront()
                        Button9.Visible = True
                        Form14.ResizeFrm()
                    End If
                End If
            Case 3 'языки
                ToolStrip1.Width = Me.Width
                ToolStrip1.Anchor = (CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles))
                For Each SA As ToolStripItem In ToolStrip1.Items
                    SA.Visible = False
                Next SA
                ' Insertion starts at index 1 and jumps to 15 for CTRLname16. Each index must not
                ' exceed the item count at that moment, because ToolStripItemCollection.Insert
                ' places items by list position.
                ToolStrip1.Items.Insert(1, ToolStripButton5) 'play
                ToolStrip1.Items.Insert(2, ToolStripButton6) 'set
                ToolStrip1.Items.Insert(3, ToolStripSeparator1)
                ToolStrip1.Items.Insert(4, ToolStripButton1) 'del
                ToolStrip1.Items.Insert(5, ToolStripSeparator2)
                ToolStrip1.Items.Insert(6, ToolStripButton3) 'Reestr
                ToolStrip1.Items.Insert(7, ToolStripSeparator3)
                ToolStrip1.Items.Insert(8, ToolStripDropDownButton3)
                ToolStrip1.Items.Insert(9, ToolStripSeparator4)
                ToolStrip1.Items.Insert(10, CTRLname10)
                ToolStrip1.Items.Insert(11, CTRLname5)
                ToolStrip1.Items.Insert(15, CTRLname16) 'Work
                ToolStripButton1.Visible = True
                ' On this page ToolStripButton5 is inserted but kept hidden.
                ToolStripButton5.Visible = False
                ToolStripButton6.Visible = True
                ToolStripButton3.Visible = True
                CTRLname5.Visible = True
                CTRLname10.Visible = True
                ToolStripDropDownButton3.Visible = True
                ToolStripSeparator1.Visible = True
                ToolStripSeparator2.Visible = True
                ToolStripSeparator3.Visible = True
                ToolStripSeparator4.Visible = True
                ' CTRLname16 is hidden here and decided again from DelWork after the status bar is
                ' built.
                CTRLname16.Visible = False
                ToolStrip1.Visible = True

                ToolStripButton1.Enabled = True

                ProgressBar7.Width = Me.Width - 15 'Progress Bar
                ProgressBar7.Top = TabPage12.Height - PBh + 37

                If SettingAPP(66) = "1" Then
                Else
                    ListView3.Columns(1).Width = ListView3.Width - ListView3.Columns(0).Width - ListView3.Columns(2).Width - 30
                End If
                '//////////////////////////////////////////////statusmenu
                For Each SR As ToolStripItem In StatusStrip1.Items
                    SR.Visible = False
                Next SR
                StatusStrip1.Items.Remove(CTRLname3)
                StatusStrip1.Items.Insert(0, ToolStripLabel4)
                ToolStripLabel4.BackColor = StatusStrip1.BackColor
                If Not Form14.GroupBox4.Parent Is Me Then 'is main parent
                    ToolStripLabel4.Visible = True
                End If
                ' CTRLname16 is shown only while DelWork is set.
                If DelWork Then
                    CTRLname16.Visible = True
                Else
                    CTRLname16.Visible = False
                End If
            Case 4 'службы
                ToolStrip1.Width = Me.Width
                ToolStrip1.Anchor = (CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles))
                For Each SA As ToolStripItem In ToolStrip1.Items
                    SA.Visible = False
                Next SA
                ToolStrip1.Items.Insert(0, ToolStripButton4)
                ToolStrip1.Items.Insert(1, ToolStripSeparator1)
                ' Index 2 is skipped, so ToolStripButton6 goes in after whatever item already sits
                ' at index 2.
                ToolStrip1.Items.Insert(3, ToolStripButton6)
                ToolStrip1.Items.Insert(4, ToolStripSeparator2)
                ToolStrip1.Items.Insert(5, ToolStripButton1)
                ToolStrip1.Items.Insert(6, ToolStripSeparator3)
                ToolStrip1.Items.Insert(7, ToolStripButton3)
                ToolStrip1.Items.Insert(8, ToolStripSeparator4)
                ToolStrip1.Items.Insert(9, ToolStripDropDownButton4)
                ToolStripButton1.Visible = True

                ToolStripButton6.Visible = True
                ToolStripButton3.Visible = True
                ToolStripButton4.Visible = True
                ToolStripSeparator1.Visible = True
                ToolStripSeparator2.Visible = True
                ToolStripSeparator3.Visible = True
                ' The leading number of GetOSv decides whether the drop-down appears. Val reads
                ' "6.1" as 6.1 and CInt rounds it to 6, which is over 5, so it shows. "5.1" gives
                ' 5, so it stays hidden. CInt rounds, so "5.6" gives 6 and shows.
                If CInt(Val(GetOSv)) > 5 Then
                    ToolStripSeparator4.Visible = True
                    ToolStripDropDownButton4.Visible = True
                End If

                ToolStrip1.Visible = True

                ToolStripButton1.Enabled = True

                If SettingAPP(66) = "1" Then
                Else
                    ' Column 3 fills the width left after columns 0, 1, 2 and 4, less 30.
                    ListView4.Columns(3).Width = ListView4.Width - ListView4.Columns(0).Width - ListView4.Columns(1).Width - ListView4.Columns(2).Width - ListView4.Columns(4).Width - 30
                End If

                For Each SR As ToolStripItem In StatusStrip1.Items
                    SR.Visible = False
                Next SR
                StatusStrip1.Items.Remove(CTRLname3)
                StatusStrip1.Items.Insert(0, ToolStripLabel5)
                ToolStripLabel5.BackColor = StatusStrip1.BackColor
                If Not Form14.GroupBox4.Parent Is Me Then 'is main parent
                    ToolStripLabel5.Visible = True
                End If
            Case 5 'остальное
                ToolStrip1.Width = Me.Width
                ToolStrip1.Anchor = (CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles))
                For Each SA As ToolStripItem In ToolStrip1.Items
                    SA.Visible = False
                Next SA
                ' The start item leads, and CTRLname10 and CTRLname15 close the toolbar after the
                ' last separator.
                CTRLname14.Margin = New Padding(0, 1, 15, 4)
                ToolStrip1.Items.Insert(0, CTRLname14) 'start
                ToolStrip1.Items.Insert(1, ToolStripSeparator1)
                ToolStrip1.Items.Insert(2, ToolStripButton1)
                ToolStrip1.Items.Insert(3, ToolStripSeparator2)
                ToolStrip1.Items.Insert(4, ToolStripButton3)
                ToolStrip1.Items.Insert(5, ToolStripSeparator3)
                ToolStrip1.Items.Insert(6, ToolStripDropDownButton1)
                ToolStrip1.Items.Insert(7, ToolStripSeparator4)
                ToolStrip1.Items.Insert(8, CTRLname10) 'stop
                ToolStrip1.Items.Insert(9, CTRLname15) 'WorkerStatus
                CTRLname14.Visible = True
                CTRLname15.Visible = True
                CTRLname10.Visible = True
                ToolStripDropDownButton1.Visible = True
                ToolStripButton1.Visible = True
                ToolStripButton3.Visible = True
                ToolStripSeparator1.Visible = True
                ToolStripSeparator2.Visible = True
                ToolStripSeparator3.Visible = True
                ToolStripSeparator4.Visible = True
                ToolStrip1.Visible = True

                ' The tile size is set only while the list has a positive width. Tiles are the
                ' list width less 28 wide and a fixed 33 high.
                If ListView5.Width > 0 Then
                    ListView5.TileSize = New Size(ListView5.Width - 28, 25 + 8)
                End If
                ProgressBar3.Width = Me.Width - 15 ' Progress bar
                ProgressBar3.Top = TabPage8.Height - PBh + 37

                If SettingAPP(66) = "1" Then
                Else
                    ' Column 0 takes the width left after columns 1 to 4, less 30.
                    ListView5.Columns(0).Width = ListView5.Width - ListView5.Columns(1).Width - ListView5.Columns(2).Width - ListView5.Columns(3).Width - ListView5.Columns(4).Width - 30
                End If

                For Each SR As ToolStripItem In StatusStrip1.Items
                    SR.Visible = False
                Next SR
                StatusStrip1.Items.Remove(CTRLname3)
                StatusStrip1.Items.Insert(0, ToolStripLabel6)
                ToolStripLabel6.BackColor = StatusStrip1.BackColor
                If Not Form14.GroupBox4.Parent Is Me Then 'is main parent
                    ToolStripLabel6.Visible = True
                End If
            Case Else
                ' Any other page gets only ToolStripLabel7 in the toolbar and an empty status bar.
                ' The three buttons are hidden explicitly, as well as by the loop above.
                ToolStrip1.Width = Me.Width
                ToolStrip1.Anchor = (CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles))
                For Each SA As ToolStripItem In ToolStrip1.Items
                    SA.Visible = False
                Next SA

                ToolStripButton1.Visible = False

                ToolStripButton5.Visible = False

                ToolStripButton6.Visible = False

                ToolStrip1.Items.Insert(1, ToolStripLabel7)
                ToolStripLabel7.Visible = True
                ToolStrip1.Visible = True

                For Each SR As ToolStripItem In StatusStrip1.Items
                    SR.Visible = False
                Next SR
                StatusStrip1.Items.Remove(CTRLname3)
        End Select
        ' Runs after the branch, so while Form8 is visible it overrides any page that showed a
        ' search item or its separator.
        If Form8.Visible = True Then
            CTRLname1.Visible = False
            CTRLname8.Visible = False
            CTRLname9.Visible = False
            ToolStripSeparator1.Visible = False
        End If
        ToolStrip1.ResumeLayout()
        Return 0
    End Function

    ''' <summary>
    ''' Hands focus straight to TabPage10, so Button4 does not keep keyboard focus.
    ''' </summary>
    Private Sub Button4_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.GotFocus
        TabPage10.Focus()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click 'Form15
        ' On Error Resume Next means any error from Form15.Show is ignored instead of raised to
        ' the caller.
        On Error Resume Next
        Form15.Show()
    End Sub
#End Region

End Class
