Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---Layout remembered while the settings pages are shown in the main window
    Private TabAutoLeft As Integer
    Private TabAutoTop As Integer
    Private TabAutoWight As Integer
    Private TabAutoHeight As Integer
    Private TabLeftJ As Integer
    Private LVsizeDef_W As Integer
    Private LVsizeDef_H As Integer
    Private StopTabW As Boolean
    Private StopRefresh As Boolean

    '---State of the list tabs
    Private StartUPSoftKeyFirst As Integer
    Private CurIconP As String = ""
    Private DeleteItemsErr As Boolean
    Private ExtF1 As Integer
    Private Allct As Integer
    Private TFcount2 As Integer
    Private PBstr As String = ""
    Private ScanDeleteItemThisList As Integer
    Private AllSizeF As Double
    Private CurentUninstallS As String = ""
    Private CurentUninstallNameS As String = ""
    Private rbdWork As Process

    Public Sub StopOneClickAutoScan()
        Throw New NotImplementedException()
    End Sub

    Public Sub OneClickAutoRescanReg()
        Throw New NotImplementedException()
    End Sub

    Public Sub SellAllVirtualListReg()
        Throw New NotImplementedException()
    End Sub

    Public Sub VisibleElement(ByVal bVisible As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub AdaptControls(ByVal bSettings As Boolean)
        Throw New NotImplementedException()
    End Sub
End Class
