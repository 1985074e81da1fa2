''' <summary>
''' Pieces of the history and software-key tabs that no first-commit file holds:
''' - the names of the history lists (ScanHistoryList), in the order of the Case numbers of
'''   StartHistoryScans; the settings' history page shows 0 to 15 and "Others Software" for the
'''   rest, the scan shows them in Label27 and in the first column of ListView7. They are set when
'''   Form1, the start-up form, is first used, before the settings page or a scan can read them.
''' - ListView3's check handler: a row checked by the user is checked in ManualSoftInitCheck, the
'''   full list that the filters rebuild ListView3 from and that CreateBackupSoftwareM and
'''   DeleteSoftwareM read. It is the reader of ManualSoftListLoadCoplete and IsSoftSelAll.
''' </summary>
Partial Public Class Form1

    Shared Sub New()
        Dim Names() As String = {"Recent Documents", "Open/Save Dialogs", "UserAssist", "Wallpaper History", "Run Dialog",
            "Stream MRU", "Explorer Typed Paths", "Management Console", "Internet Explorer Typed URLs", "Windows Media Player",
            "Paint", "WordPad", "DirectX Applications", "Microsoft Word", "Microsoft Excel", "Microsoft PowerPoint",
            "Adobe Reader", "Foxit Reader", "WinZip", "XnView", "Xara Xtreme", "PowerArchiver", "Adobe Dreamweaver",
            "Adobe Flash", "Adobe InDesign", "Adobe Fireworks", "Adobe Illustrator", "Adobe Photoshop", "Adobe Designer",
            "Ulead PhotoImpact", "RealPlayer", "Axialis IconWorkshop", "Microsoft Visual Studio", "WinRAR", "HyperSnap"}
        Names.CopyTo(ScanHistoryList, 0)
    End Sub

    Private Sub ListView3_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView3.ItemChecked
        On Error Resume Next
        ' Rows added while the keys load, or copied back by a filter, carry no user's choice.
        If ListNotChangeIfLoad = 0 Or ManualSoftListLoadCoplete = 1 Then Exit Sub
        ' Row names are the index of their source row in ManualSoftInitCheck, which keeps its names.
        ManualSoftInitCheck.Items(e.Item.Name).Checked = e.Item.Checked
        ' Select all / deselect all write the label once they are done.
        If IsSoftSelAll = 1 Then Exit Sub
        If ManualSoftInitCheck.CheckedItems.Count > 0 Then
            ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count & " | " & LanguageBD(162) & " " & ManualSoftInitCheck.CheckedItems.Count
        Else
            ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count
        End If
    End Sub
End Class
