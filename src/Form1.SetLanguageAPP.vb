' Fills the 47 LanguageAPP slots either with built-in English defaults or with entries read by
' index from the current language file's AppDB section.
Imports WindowsApplication1.Iniwork

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub SetLanguageAPP()
        On Error Resume Next
        Dim i As Integer
        If LCase(CurLang) = LCase("English [Default]") Then
            For i = 0 To 46
                LanguageAPP(i) = ""
            Next
            ' Only slots 3, 4 and 14 get English text; all the others stay blank.
            LanguageAPP(3) = "Windows ""Temp"""
            LanguageAPP(4) = "User ""Temp"""
            LanguageAPP(14) = "Recycle Bin"
        Else
            For i = 0 To 46

                Dim entry As String
                ' Slot 14, for example, reads key "14" from the file LangPath\CurLang.
                entry = sGetINI(LangPath + "\" + CurLang, "AppDB", i.ToString, "")

                ' Blank or whitespace-only translations clear the slot.
                If Trim(entry) <> "" Then LanguageAPP(i) = entry Else LanguageAPP(i) = ""

            Next i
        End If
    End Sub

End Class
