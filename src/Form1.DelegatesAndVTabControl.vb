' Declares delegate signatures on Form1 and defines a TabControl that widens its page area by
' editing the rectangle carried by the TCM_ADJUSTRECT message before default handling.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows "
    Public Delegate Sub writetext(ByVal text As String)
    Public Delegate Sub writeLVUM(ByVal text As String, ByVal text1 As String, ByVal icn As Integer, ByVal TrN As Integer)
    Public Delegate Sub writeLVUM1(ByVal img As Image, ByVal TrN As Integer)
    Public Delegate Sub writeLV(ByVal text As String, ByVal text1 As String, ByVal text2 As String, ByVal text3 As String, ByVal ItemsData As Integer)
    Public Delegate Sub writevalue(ByVal value As Long)
    Public Delegate Sub writeCountErr(ByVal text As String)
    Public Delegate Sub VisibleElements(ByVal state As Boolean)
    Public Delegate Sub writevalueUM()

#End Region
End Class

Class VTabControl : Inherits TabControl

    Private Const TCM_ADJUSTRECT As Integer = &H1328

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        On Error Resume Next
        ' Only the tab control's adjust-rectangle message is altered; every other message goes
        ' straight to the base handler.
        If m.Msg = TCM_ADJUSTRECT Then
            Dim r As RECT = _
                CType(m.GetLParam(GetType(RECT)), RECT)
            ' Each edge grows outward, e.g. Left 10 becomes 7 and Right 200 becomes 300.
            r.Left -= 3
            r.Right += 100
            r.Top -= 2
            r.Bottom += 1
            ' Copying the edited struct back into the message buffer lets the base processing
            ' start from the enlarged rectangle.
            System.Runtime.InteropServices.Marshal.StructureToPtr(r, m.LParam, True)
        End If
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Field order matches the Win32 RECT layout, so marshalling maps fields directly.
    ''' </summary>
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
End Class
