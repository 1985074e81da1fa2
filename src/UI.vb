''' <summary>
''' Applies stored settings from SettingAPP to Form1's header area: toolbar item spacing and the
''' colour of the header background image.
''' </summary>
Module UI
    ''' <summary>
    ''' Widens toolbar spacing by the offset in setting 74. Separators get a left margin of iX and a
    ''' right margin of 15 + iX, and items whose name contains Button5 get a right margin of 15 +
    ''' iX; for example, iX = 5 gives 5 and 20. On Error Resume Next skips any item or setting that
    ''' fails.
    ''' </summary>
    Public Sub SetPosIX()
        On Error Resume Next
        Dim iC As Integer

        Dim iX As Integer = Val(SettingAPP(74))
        Dim v As Integer = 0
        Dim r As Integer = 15

        Form1.PictureBox1.Height = 40
        For iC = 0 To Form1.ToolStrip1.Items.Count - 1
            Select Case True
                Case Form1.ToolStrip1.Items(iC).Name.Contains("Separator")
                    Form1.ToolStrip1.Items(iC).Margin = New System.Windows.Forms.Padding(v + iX, Form1.ToolStrip1.Items(iC).Margin.Top, r + iX, Form1.ToolStrip1.Items(iC).Margin.Bottom)
                Case Form1.ToolStrip1.Items(iC).Name.Contains("Button5")
                    Form1.ToolStrip1.Items(iC).Margin = New System.Windows.Forms.Padding(Form1.ToolStrip1.Items(iC).Margin.Left, Form1.ToolStrip1.Items(iC).Margin.Top, r + iX, Form1.ToolStrip1.Items(iC).Margin.Bottom)
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Recolours the MatteBlue resource with the hue, saturation and lightness from settings 68 to
    ''' 70 and shows the result as the header background; a setting that cannot be parsed becomes 0
    ''' through Val.
    ''' </summary>
    Public Sub SetHeaderColor()
        On Error Resume Next
        Dim fil As HSLFilter = New HSLFilter()

        fil.Hue = Val(SettingAPP(68))
        fil.Saturation = Val(SettingAPP(69))
        fil.Lightness = Val(SettingAPP(70))

        Dim img As Image
        img = Form1.PictureBox1.BackgroundImage

        img = fil.ExecuteFilter(My.Resources.MatteBlue)

        Form1.PictureBox1.BackgroundImage = img
    End Sub

End Module
