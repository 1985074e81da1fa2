''' <summary>
''' A list column that remembers its sort direction and the kind of data it holds, for
''' Sorters.LVSorts. The TypeItms codes are the ones SortComparer reads: 1 text, 2 size, 3 date.
''' </summary>
Public Class ColHeader
    Inherits ColumnHeader

    Public Enum TypeItms
        jSTR = 1
        jINT = 2
        jDate = 3
    End Enum

    Public ascending As Boolean
    Public TypeItm As TypeItms

    Public Sub New(ByVal text As String, ByVal width As Integer, ByVal align As HorizontalAlignment, ByVal asc As Boolean, ByVal TypeItm As TypeItms)
        Me.Text = text
        Me.Width = width
        Me.TextAlign = align
        ascending = asc
        Me.TypeItm = TypeItm
    End Sub
End Class

''' <summary>A progress bar that paints itself in its ForeColor on its BackColor.</summary>
Public Class PBar
    Inherits ProgressBar

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(BackColor)
        If Maximum > Minimum Then
            Dim w As Integer = CInt((Width - 2) * CDbl(Value - Minimum) / (Maximum - Minimum))
            Using b As New SolidBrush(ForeColor)
                e.Graphics.FillRectangle(b, 1, 1, w, Height - 2)
            End Using
        End If
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.DarkGray, ButtonBorderStyle.Solid)
    End Sub
End Class

''' <summary>The filter boxes of the software and uninstall tabs.</summary>
Public Class TextboxJ
    Inherits TextBox
End Class

''' <summary>
''' Shifts an image's hue (degrees), saturation and lightness (percent, negative to lessen).
''' </summary>
Public Class HSLFilter
    Implements IFilter

    Public Hue As Double
    Public Saturation As Double
    Public Lightness As Double

    Public Function ExecuteFilter(ByVal inputImage As Image) As Image Implements IFilter.ExecuteFilter
        Dim bmp As New Bitmap(inputImage)
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                Dim c As Color = bmp.GetPixel(x, y)
                Dim h As Double = (c.GetHue() + Hue + 360) Mod 360
                Dim s As Double = Math.Max(0, Math.Min(1, c.GetSaturation() * (1 + Saturation / 100)))
                Dim l As Double = c.GetBrightness()
                l = Math.Max(0, Math.Min(1, If(Lightness < 0, l * (1 + Lightness / 100), l + (1 - l) * Lightness / 100)))
                bmp.SetPixel(x, y, FromHSL(c.A, h, s, l))
            Next
        Next
        Return bmp
    End Function

    Private Shared Function FromHSL(ByVal a As Integer, ByVal h As Double, ByVal s As Double, ByVal l As Double) As Color
        Dim q As Double = If(l < 0.5, l * (1 + s), l + s - l * s)
        Dim p As Double = 2 * l - q
        Dim rgb(2) As Integer
        For i As Integer = 0 To 2
            Dim t As Double = h / 360 + (1 - i) / 3
            If t < 0 Then t += 1
            If t > 1 Then t -= 1
            Dim v As Double
            If t < 1 / 6 Then
                v = p + (q - p) * 6 * t
            ElseIf t < 1 / 2 Then
                v = q
            ElseIf t < 2 / 3 Then
                v = p + (q - p) * (2 / 3 - t) * 6
            Else
                v = p
            End If
            rgb(i) = CInt(Math.Round(v * 255))
        Next
        Return Color.FromArgb(a, rgb(0), rgb(1), rgb(2))
    End Function
End Class

''' <summary>The renderer of the program's tool and menu strips: plain, without rounded edges.</summary>
Public Class MyToolStripRenderer
    Inherits ToolStripProfessionalRenderer

    Public Sub New()
        RoundedEdges = False
    End Sub
End Class
