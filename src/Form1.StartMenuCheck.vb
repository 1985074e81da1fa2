' Checks whether a Start Menu order registry key still has a matching folder under the user,
' programs or common Start Menu, and lists the key in ListView1 when none is found.
Imports System
Imports Microsoft.Win32
Imports System.Environment

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Function CheckStartMenu(ByVal RootKey As String, ByVal SKey As String)

        On Error Resume Next
        Dim i, m As String
        Dim CountBackSlash As Integer = 0
        i = ""

        If CheckKeyExist(ERegistryPossibleRoots.HKEY_CURRENT_USER, SKey) Then

            Dim Position As Integer

            If InStr(1, LCase(SKey), "software\microsoft\windows\currentversion\explorer\menuorder\start menu2\", CompareMethod.Binary) <> 0 Then
                ' Position is the length of the key's tail after the ...\programs prefix; for
                ' example, a tail "\Games" gives 6, and Right(SKey, 5) yields "Games" without the
                ' backslash.
                Position = Len(SKey) - Len("software\microsoft\windows\currentversion\explorer\menuorder\start menu2\programs")
            Else
                Position = Len(SKey) - Len("software\microsoft\windows\currentversion\explorer\menuorder\start menu\programs")
            End If

            i = ""
            m = Strings.Right(SKey, Position - 1)

            ' VB's And does not short-circuit, so InitFileEX2 runs for all three roots; the entry
            ' is added only when every call returns False.
            If Not InitFileEX2(DecodeEnvironmentPath(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\" & m)) And Not InitFileEX2(DecodeEnvironmentPath(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\" & m)) And Not InitFileEX2(DecodeEnvironmentPath(commonstartmenuPath & "\" & m)) Then
                ListViewName = ListView1
                AddItem("", m, RootKey & "\" & SKey, LanguageBD(4), 17)
            End If
        End If
    End Function


End Class
