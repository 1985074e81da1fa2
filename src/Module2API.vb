Imports System.Runtime.InteropServices

''' <summary>Windows calls: messages to controls, shell folders, file properties, the recycle bin.</summary>
Module Module2API
    Public Enum Folder
        CSIDL_STARTUP = &H7
        CSIDL_COMMON_STARTUP = &H18
    End Enum

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    Public Function GetSpecialFolderPath(ByVal CSIDL As Folder) As String
        Throw New NotImplementedException()
    End Function

    Public Sub ShowProperties(ByVal sPath As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub ClearRecycleBin()
        Throw New NotImplementedException()
    End Sub
End Module
