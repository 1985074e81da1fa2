' Stand-in for the Windows Script Host shell COM object ("WScript.Shell"), which this machine lacks.
' CreateObject("WScript.Shell") finds WScriptShell by its ProgId. Only CreateShortcut is here: the
' shortcut it saves is a small text file (not the binary .lnk layout) from which a later
' CreateShortcut on the same path reads TargetPath, Arguments and WindowStyle back.
Namespace Stubs

    <System.Runtime.InteropServices.ProgId("WScript.Shell")>
    Public Class WScriptShell
        Public Function CreateShortcut(ByVal sPath As String) As WshShortcut
            Dim s As New WshShortcut(sPath)
            If System.IO.File.Exists(sPath) Then
                For Each l As String In System.IO.File.ReadAllLines(sPath)
                    Dim i As Integer = l.IndexOf("="c)
                    If i > 0 Then
                        Select Case l.Substring(0, i)
                            Case "TargetPath" : s.TargetPath = l.Substring(i + 1)
                            Case "Arguments" : s.Arguments = l.Substring(i + 1)
                            Case "WindowStyle" : s.WindowStyle = CInt(Val(l.Substring(i + 1)))
                        End Select
                    End If
                Next
            End If
            Return s
        End Function
    End Class

    Public Class WshShortcut
        Public ReadOnly FullName As String
        Public TargetPath As String = ""
        Public Arguments As String = ""
        Public WindowStyle As Integer = 1

        Friend Sub New(ByVal sPath As String)
            FullName = sPath
        End Sub

        Public Sub Save()
            System.IO.File.WriteAllText(FullName, "[Shortcut]" & vbCrLf & "TargetPath=" & TargetPath & vbCrLf & "Arguments=" & Arguments & vbCrLf & "WindowStyle=" & WindowStyle & vbCrLf)
        End Sub
    End Class
End Namespace
