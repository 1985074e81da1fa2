' Backs up and deletes entries listed in the form's list views, and re-lays out the visible tab
' when the form is resized. The entries are software uninstall registry keys, startup entries
' (registry Run values, startup files and scheduled tasks) and history records. Backup methods
' pick a free file name in the folder held by vBackUPpath, write INI header data and pass each
' checked item to SaveRegBackUP. Delete methods walk the same lists and call DelRegKeys,
' DelRegValue, file deletion or WTask.DelTask. Lists are walked from the last index down, so
' RemoveAt never shifts an index still to be visited. Some backup methods overwrite vBackUPpath
' with the chosen file path, so it holds a folder only until one of them runs.
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports System.IO.Path
Imports WindowsApplication1.Module1
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Public Function CreateBackupSoftwareM() As Integer
		' Any error makes execution continue with the next statement, so a failed registry or file
		' call skips that step and the loop goes on.
		On Error Resume Next
		If InitFileEX(AppPath(False) & "Backup") = False Then
			My.Computer.FileSystem.CreateDirectory(AppPath(False) & "Backup")
		End If
		Dim i As Integer, ListNumber As Integer, SoftwareUninstallKey As String
		RestoreFirst = 0
		Dim ItemsC As Integer = 0
		Dim tmpf As String
		tmpf = vBackUPpath
		Me.ProgressBSleep = 0
		ItemsC = 0
		' Maximum is set to 1 before Value is reset, so the reset to 0 is always within range,
		' whatever the previous range was.
		ProgressBar4.Maximum = 1
		ProgressBar4.Value = 0
		ProgressBar4.Maximum = ManualSoftInitCheck.CheckedItems.Count + 1
		If ProgressBar4.Maximum > 2 Then
			ProgressBar4.Visible = True
			ToolStripLabel4.Visible = False
		End If
		' Only checked rows are backed up. The name search runs again for each checked row, so
		' every row whose key gets written has its own file.
		For i = ManualSoftInitCheck.Items.Count - 1 To 0 Step -1
			If ManualSoftInitCheck.Items.Item(i).Checked = True Then
				Dim MaxBComp As Integer = 20000
				' Picks the first unused name. Example with an empty folder: the first item gets
				' "Software Keys.Backup", the second "Software Keys 0.Backup", because the
				' unnumbered file now exists, and the third "Software Keys 1.Backup".
				For ListNumber = 0 To MaxBComp
					If InitFileEX(tmpf & "\Software Keys " & ListNumber.ToString & ".Backup") = False Then
						If ListNumber = 0 Then
							If InitFileEX(tmpf & "\Software Keys.Backup") = False Then
								vBackUPpath = tmpf & "\Software Keys.Backup"
							Else
								vBackUPpath = tmpf & "\Software Keys " & ListNumber.ToString & ".Backup"
							End If
						Else
							vBackUPpath = tmpf & "\Software Keys " & ListNumber.ToString & ".Backup"
						End If
						Exit For
					End If
					If ListNumber > 99999 Then
						Exit For
					End If
				Next
				SoftwareUninstallKey = ManualSoftInitCheck.Items.Item(i).SubItems(4).Text
				' A key without a backslash is not a registry path, so nothing is written for it,
				' but it still advances the progress count.
				If InStr(SoftwareUninstallKey, "\") <> 0 Then
					writeINI(vBackUPpath, "Data", "Software", ManualSoftInitCheck.Items.Item(i).SubItems(1).Text & " {" & ManualSoftInitCheck.Items.Item(i).SubItems(2).Text & ")", False)
					writeINI(vBackUPpath, "Data", "Date", Format(Now, "dd.MM.yyyy"), False)
					writeINI(vBackUPpath, "Data", "Time", Format(Now, "H:mm:ss"), False)
					writeINI(vBackUPpath, "Data", "User", My.User.Name.ToString, False)
					SaveRegBackUP(vBackUPpath, SoftwareUninstallKey, False, "", "", False, 0)
				End If
				ItemsC += 1
				' Value is only set while it stays below Maximum, which keeps the bar from going
				' out of range.
				If ProgressBar4.Maximum > ItemsC Then
					ProgressBar4.Value = ItemsC
					ProgressBar4.Refresh()
				End If
			End If
		Next
	End Function
	Public Function CreateBackupStartUP(Optional ByVal ItsDisabled As Integer = 0) As Integer
		On Error Resume Next
		If InitFileEX(AppPath(False) & "Backup") = False Then
			My.Computer.FileSystem.CreateDirectory(AppPath(False) & "Backup")
		End If
		RestoreFirst = 0
		' With ItsDisabled = 0, every checked row is backed up. Otherwise only the single selected
		' row is, and ItsDisabled is passed on to SaveRegBackUP.
		If ItsDisabled = 0 Then
			Dim i As Integer
			For i = ListView4.Items.Count - 1 To 0 Step -1
				If ListView4.Items.Item(i).Checked = True Then
					' Tag "9" marks a scheduled task. Its backup is a separate file holding an
					' [Inf] section with keys 0 to 4 (name, folder, date, time, user) followed by
					' the task XML.
					If ListView4.Items.Item(i).Tag = "9" Then
						Dim SheduleName As String = ListView4.Items.Item(i).Text
						' The "Task Scheduler" label becomes the root folder. For example, "Task
						' Scheduler\Sub" becomes "\\Sub", then "\Sub".
						Dim TPath As String = ListView4.Items.Item(i).SubItems(4).Text.Replace("Task Scheduler", "\")
						TPath = TPath.Replace("\\", "\")
						' Hashing the name together with the current millisecond gives each task
						' backup its own file name.
						Dim Md As String = getMD5Hash(SheduleName & Now.Millisecond)
						Dim BPatch As String = AppPath(False) & "Backup\Task Scheduler [" & Md & "].Backup"
						Dim DestDataTask As String = "[Inf]" & vbCrLf & "0=" & SheduleName & vbCrLf & "1=" & TPath & vbCrLf & "2=" & Format(Now, "dd.MM.yyyy") & vbCrLf &
							"3=" & Format(Now, "H:mm:ss") & vbCrLf & "4=" & My.User.Name.ToString & vbCrLf & "[DataXML]" & vbCrLf &
							WTask.TaskXML(TPath & "\" & SheduleName)
						SaveTextToFile(DestDataTask, BPatch, False)
					Else
						' A Tag containing ":\" is a file path, a startup file. Other rows take
						' their registry location from column 4. The second argument packs
						' location|date|time|user| into one pipe-separated string.
						If InStr(ListView4.Items.Item(i).Tag, ":\") <> 0 Then
							SaveRegBackUP(vBackUPpath, ListView4.Items.Item(i).Tag & "|" & Format(Now, "dd.MM.yyyy") & "|" & _
								Format(Now, "H:mm:ss") & "|" & My.User.Name.ToString & "|", True, ListView4.Items.Item(i).Text, _
								ListView4.Items.Item(i).SubItems(3).Text, True, 0)
						Else
							SaveRegBackUP(vBackUPpath, ListView4.Items.Item(i).SubItems(4).Text & "|" & Format(Now, "dd.MM.yyyy") & "|" & _
								Format(Now, "H:mm:ss") & "|" & My.User.Name.ToString & "|", True, ListView4.Items.Item(i).Text, _
								ListView4.Items.Item(i).SubItems(3).Text, False, 0)
						End If
					End If
				End If
			Next
		Else
			' This branch has no scheduled-task case, so a task row is handled like a registry
			' entry here.
			If ListView4.SelectedItems.Count = 1 Then
				Dim i As Integer = ListView4.SelectedItems(0).Index
				If InStr(ListView4.Items.Item(i).Tag, ":\") <> 0 Then
					SaveRegBackUP(vBackUPpath, ListView4.Items.Item(i).Tag & "|" & Format(Now, "dd.MM.yyyy") & "|" & _
						Format(Now, "H:mm:ss") & "|" & My.User.Name.ToString & "|", True, ListView4.Items.Item(i).Text, _
						ListView4.Items.Item(i).SubItems(3).Text, True, ItsDisabled)
				Else
					SaveRegBackUP(vBackUPpath, ListView4.Items.Item(i).SubItems(4).Text & "|" & Format(Now, "dd.MM.yyyy") & "|" & _
						Format(Now, "H:mm:ss") & "|" & My.User.Name.ToString & "|", True, ListView4.Items.Item(i).Text, _
						ListView4.Items.Item(i).SubItems(3).Text, False, ItsDisabled)
				End If
			End If
		End If
	End Function
	Public Function CreateBackupHistoryV() As Integer
		On Error Resume Next
		If InitFileEX(AppPath(False) & "Backup") = False Then
			My.Computer.FileSystem.CreateDirectory(AppPath(False) & "Backup")
		End If
		Dim i As Integer, ListNumber As Integer
		RestoreFirst = 0
		Dim ItemsC As Integer = 0
		' The name search runs once, so all checked history rows go into one backup file.
		Dim tmpf As String = vBackUPpath
		Me.ProgressBSleep = 0
		Dim MaxBComp As Integer = 20000
		For ListNumber = 0 To MaxBComp
			If InitFileEX(tmpf & "\History List " & ListNumber.ToString & ".Backup") = False Then
				If ListNumber = 0 Then
					If InitFileEX(tmpf & "\History List.Backup") = False Then
						vBackUPpath = tmpf & "\History List.Backup"
					Else
						vBackUPpath = tmpf & "\History List " & ListNumber.ToString & ".Backup"
					End If
				Else
					vBackUPpath = tmpf & "\History List " & ListNumber.ToString & ".Backup"
				End If
				Exit For
			End If
			If ListNumber > 99999 Then
				Exit For
			End If
		Next
		' Count is first written as 0 and overwritten with the real total after the loop. A backup
		' that stops early therefore never claims more rows than it holds.
		writeINI(vBackUPpath, "Data", "Count", "0", False)
		writeINI(vBackUPpath, "Data", "Date", Format(Now, "dd.MM.yyyy"), False)
		writeINI(vBackUPpath, "Data", "Time", Format(Now, "H:mm:ss"), False)
		writeINI(vBackUPpath, "Data", "User", My.User.Name.ToString, False)
		ProgressBar5.Value = 0
		If ListView7.CheckedItems.Count > 0 Then
			ProgressBar5.Maximum = ListView7.CheckedItems.Count
		Else
			ProgressBar5.Maximum = 1
		End If
		If ProgressBar5.Maximum > 2 Then
			ProgressBar5.Visible = True
		End If
		For i = ListView7.Items.Count - 1 To 0 Step -1
			' DoEvents keeps the window responsive while many registry entries are saved.
			Application.DoEvents()
			If ListView7.Items.Item(i).Checked Then
				SaveRegBackUP(vBackUPpath, ListView7.Items.Item(i).SubItems(3).Text, True, ListView7.Items.Item(i).SubItems(1).Text, ListView7.Items.Item(i).SubItems(2).Text, False, 0)
				ItemsC = ItemsC + 1
				If ProgressBar5.Maximum > ItemsC Then
					ProgressBar5.Value = ItemsC
				End If
			End If
		Next
		writeINI(vBackUPpath, "Data", "Count", ItemsC.ToString, False)
	End Function
	Public Function DeleteUninstallM() As Integer
		On Error Resume Next
		' An empty CurentUninstallS means no uninstall entry is selected, so nothing is deleted.
		If Not CurentUninstallS = "" Then
			DelRegKeys(CurentUninstallS, True)
		End If
	End Function
	Public Function DeleteHistorySearch() As Integer
		On Error Resume Next
		Dim ItemsC As Integer = 0
		Dim i As Integer
		Me.ProgressBSleep = 0
		ProgressBar5.Value = 0
		ProgressBar5.Maximum = 1
		' CCount starts at the number of checked rows and drops by one per processed row. The
		' label written after the loop shows what is left.
		Dim CCount As Integer = ListView7.CheckedItems.Count
		If CCount > 0 Then
			ProgressBar5.Maximum = CCount
		Else
			ProgressBar5.Maximum = 1
		End If
		If ProgressBar5.Maximum > 2 Then
			ProgressBar5.Visible = True
		End If
		For i = ListView7.Items.Count - 1 To 0 Step -1
			Application.DoEvents()
			If ListView7.Items.Item(i).Checked Then
				' Tag 65 marks a whole registry key, which is deleted from the path in column 3.
				' Any other row deletes the value named in column 1 under that key.
				Select Case ListView7.Items.Item(i).Tag
					Case 65
						DelRegKeys(ListView7.Items.Item(i).SubItems(3).Text, False)
					Case Else
						DelRegValue(ListView7.Items.Item(i).SubItems(3).Text, ListView7.Items.Item(i).SubItems(1).Text)
				End Select
				ItemsC = ItemsC + 1
				' The row is removed right after its registry entry is handled. The backward loop
				' keeps the remaining indices valid.
				ListView7.Items.RemoveAt(i)
				CCount -= 1
				If ProgressBar5.Maximum > ItemsC Then
					ProgressBar5.Value = ItemsC
				End If
			End If
		Next
		If CCount >= 0 Then
			Form6.LinkLabel33.Text = LanguageBD(204) & ": " & CCount & " " & LanguageBD(197)
		End If
	End Function
	Public Function DeleteSoftwareM() As Integer
		On Error Resume Next
		Dim SoftwareUninstallKey As String
		Dim i As Integer, ItemsC As Integer = 0
		ItemsC = 0
		Me.ProgressBSleep = 0
		ProgressBar4.Value = 0
		ProgressBar4.Maximum = 1
		' The extra 1 keeps Maximum above zero when nothing is checked.
		ProgressBar4.Maximum = ManualSoftInitCheck.CheckedItems.Count + 1
		If ProgressBar4.Maximum > 2 Then
			ProgressBar4.Visible = True
			ToolStripLabel4.Visible = False
		End If
		For i = ManualSoftInitCheck.Items.Count - 1 To 0 Step -1
			If ManualSoftInitCheck.Items.Item(i).Checked = True Then
				SoftwareUninstallKey = ManualSoftInitCheck.Items.Item(i).SubItems(4).Text
				' As in the backup, only a key path containing a backslash is deleted. The row is
				' removed from the list either way.
				If InStr(SoftwareUninstallKey, "\") <> 0 Then
					DelRegKeys(SoftwareUninstallKey, True)
				End If
				ItemsC = ItemsC + 1
				If ProgressBar4.Maximum > ItemsC Then
					ProgressBar4.Value = ItemsC
					ProgressBar4.Refresh()
				End If
				ManualSoftInitCheck.Items.RemoveAt(i)
			End If
			' ListView3 is checked at the same index i on every pass, whether or not this row was
			' checked, so the two lists are expected to line up by index. The bounds check guards
			' the case where ListView3 is shorter.
			If ListView3.Items.Count > i Then
				If ListView3.Items.Item(i).Checked = True Then
					ListView3.Items.RemoveAt(i)
				End If
			End If

		Next
	End Function
	Public Function DeleteStartUPS(Optional ByVal ItsDisable As Integer = 0) As Integer
		On Error Resume Next
		If ItsDisable = 0 Then
			Dim i As Integer
			For i = ListView4.Items.Count - 1 To 0 Step -1
				If ListView4.Items.Item(i).Checked = True Then
					If ListView4.Items.Item(i).Tag = "9" Then
						Dim SheduleName As String = ListView4.Items.Item(i).Text
						Dim TPath As String = ListView4.Items.Item(i).SubItems(4).Text.Replace("Task Scheduler", "\")
						TPath = TPath.Replace("\\", "\")
						' A blank task name is skipped, so the task folder itself is never passed
						' to DelTask.
						If SheduleName.Trim.Length > 0 Then
							WTask.DelTask(TPath & "\" & SheduleName)
							' The row is removed only when WTask.InitTask returns False after the
							' delete. If it returns True, the row stays visible.
							If Not WTask.InitTask(TPath & "\" & SheduleName, "\") Then
								ListView4.Items.RemoveAt(i)
							End If
						End If
					Else
						' Column 4 holds a short location label, matched without regard to case.
						' The "*32 Bit" labels map to the Wow6432Node keys, and the value name is
						' the row text.
						Select Case LCase(ListView4.Items.Item(i).SubItems(4).Text)
							Case LCase("HKLM\Run")
								DelRegValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", ListView4.Items.Item(i).Text)
							Case LCase("HKLM\RunOnce")
								DelRegValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", ListView4.Items.Item(i).Text)
							Case LCase("HKCU\Run")
								DelRegValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", ListView4.Items.Item(i).Text)
							Case LCase("HKCU\RunOnce")
								DelRegValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", ListView4.Items.Item(i).Text)
							Case LCase("HKLM\Run*32 Bit")
								DelRegValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run", ListView4.Items.Item(i).Text)
							Case LCase("HKLM\RunOnce*32 Bit")
								DelRegValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce", ListView4.Items.Item(i).Text)
							Case Else
								' Rows with no matching registry label are deleted as files, but
								' only when the Tag holds a path with ":\".
								If InStr(ListView4.Items.Item(i).Tag, ":\") <> 0 Then
									My.Computer.FileSystem.DeleteFile(ListView4.Items.Item(i).Tag)
								End If
						End Select
						' A column 1 Tag of "7" sets NeedRecreateJ, so other code can react after
						' this removal.
						If ListView4.Items.Item(i).SubItems(1).Tag = "7" Then
							NeedRecreateJ = 1
						End If
						ListView4.Items.RemoveAt(i)
					End If
				End If
			Next
		Else
			' Only the selected row is processed here, and it is not removed from the list view.
			If ListView4.SelectedItems.Count = 1 Then
				Dim i As Integer = ListView4.SelectedItems(0).Index
				Select Case LCase(ListView4.Items.Item(i).SubItems(4).Text)
					Case LCase("HKLM\Run")
						DelRegValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", ListView4.Items.Item(i).Text)
					Case LCase("HKLM\RunOnce")
						DelRegValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", ListView4.Items.Item(i).Text)
					Case LCase("HKCU\Run")
						DelRegValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", ListView4.Items.Item(i).Text)
					Case LCase("HKCU\RunOnce")
						DelRegValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", ListView4.Items.Item(i).Text)
					Case LCase("HKLM\Run*32 Bit")
						DelRegValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Run", ListView4.Items.Item(i).Text)
					Case LCase("HKLM\RunOnce*32 Bit")
						DelRegValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\RunOnce", ListView4.Items.Item(i).Text)
					Case Else
						If InStr(ListView4.Items.Item(i).Tag, ":\") <> 0 Then
							My.Computer.FileSystem.DeleteFile(ListView4.Items.Item(i).Tag)
						End If
				End Select
			End If
		End If
	End Function
	''' <summary>
	''' Delegates to ResizedForm, and any error during layout is ignored.
	''' </summary>
	Private Sub Form1_Resize(sender As Object, e As EventArgs)
		On Error Resume Next
		ResizedForm()
	End Sub
	Function ResizedForm() As Boolean
		On Error Resume Next
		' While StopRefresh is set, no layout work is done.
		If StopRefresh Then
			Exit Function
		End If
		' Every list view is frozen before the column widths change and released at the end.
		' Columns are then repainted once rather than after each width change.
		ListView1.SuspendLayout()
		ListView1.BeginUpdate()
		ListView3.SuspendLayout()
		ListView3.BeginUpdate()
		ListView4.SuspendLayout()
		ListView4.BeginUpdate()
		ListView5.SuspendLayout()
		ListView5.BeginUpdate()
		ListView7.SuspendLayout()
		ListView7.BeginUpdate()
		ListView9.SuspendLayout()
		ListView9.BeginUpdate()
		' Only the controls on the currently selected tab are adjusted.
		Select Case TabControl1.SelectedIndex
			Case 0
				ProgressBar2.Width = Me.Width - 15
				Label1.Width = Me.Width - 30
				ProgressBar2.Top = Panel1.Height - PBh
				' Centers Panel2 in the form, shifted by fixed offsets and by XPsize.
				Panel2.Top = Me.Height \ 2 - Panel2.Height \ 2 - 95
				Panel2.Left = Me.Width \ 2 - Panel2.Width \ 2 + 35 + XPsize
				' SettingAPP(66) = "1" keeps the user's own column widths. Otherwise the fill
				' columns share the width left over.
				If Not SettingAPP(66) = "1" Then
					' Example: a width of 800 with columns 0 and 1 at 200 and 100 leaves 500.
					' Column 2 becomes 500 / 1.7 - 14 = 280.1, stored as 280, and column 3 becomes
					' 500 / 2.44 - 15 = 189.9, stored as 190.
					ListView1.Columns(2).Width = ((ListView1.Width - ListView1.Columns(0).Width - ListView1.Columns(1).Width) / 1.7) - 14
					ListView1.Columns(3).Width = ((ListView1.Width - ListView1.Columns(0).Width - ListView1.Columns(1).Width) / 2.44) - 15
				End If
			Case 1
				ProgressBar6.Width = Me.Width - 15
				Label26.Top = ListView9.Top + (ListView9.Height \ 2)
				Label26.Left = ListView9.Left + (ListView9.Width \ 2) - (Label26.Width \ 2)
				ProgressBar6.Top = TabPage2.Height - PBh + 37
				If Not SettingAPP(66) = "1" Then
					ListView9.Columns(1).Width = ListView9.Width - ListView9.Columns(0).Width - ListView9.Columns(2).Width - 30
				End If
				' With SettingAPP(100) = "1" and Button9 visible, Form14 is resized along with
				' this tab.
				If SettingAPP(100) = "1" Then
					If Button9.Visible Then
						Form14.ResizeFrm()
					End If
				End If
			Case 2
				' The progress bar and centered label are only moved while Label27 is shown.
				If Label27.Visible Then
					ProgressBar5.Width = Me.Width - 15
					Label27.Top = ListView7.Top + (ListView7.Height \ 2)
					Label27.Left = ListView7.Left + (ListView7.Width \ 2) - (Label27.Width \ 2)
					ProgressBar5.Top = TabPage3.Height - PBh + 37
				End If
				If Not SettingAPP(66) = "1" Then
					' Columns 2 and 3 split the leftover width equally, using integer division, so
					' the sum of the two can be one pixel short.
					ListView7.Columns(2).Width = (ListView7.Width - ListView7.Columns(0).Width - ListView7.Columns(1).Width) \ 2 - 15
					ListView7.Columns(3).Width = (ListView7.Width - ListView7.Columns(0).Width - ListView7.Columns(1).Width) \ 2 - 15
				End If
				If SettingAPP(100) = "1" Then
					If Button9.Visible Then
						Form14.ResizeFrm()
					End If
				End If
			Case 3
				ProgressBar7.Width = Me.Width - 15
				ProgressBar7.Top = TabPage12.Height - PBh + 37
				If Not SettingAPP(66) = "1" Then
					ListView3.Columns(1).Width = ListView3.Width - ListView3.Columns(0).Width - ListView3.Columns(2).Width - 30
				End If
			Case 4
				If Not SettingAPP(66) = "1" Then
					' Column 3 takes all the space not used by the other four columns, less 30
					' pixels.
					ListView4.Columns(3).Width = ListView4.Width - ListView4.Columns(0).Width - ListView4.Columns(1).Width - ListView4.Columns(2).Width - ListView4.Columns(4).Width - 30
				End If
				ProgressBar8.Width = Me.Width - 15
				ProgressBar8.Top = TabPage7.Height - PBh + 37
			Case 5
				ProgressBar3.Width = Me.Width - 15
				ProgressBar3.Top = TabPage8.Height - PBh + 37
				If Not SettingAPP(66) = "1" Then
					' On this tab, column 0 is the fill column and gets the width the other four
					' leave.
					ListView5.Columns(0).Width = ListView5.Width - ListView5.Columns(1).Width - ListView5.Columns(2).Width - ListView5.Columns(3).Width - ListView5.Columns(4).Width - 30
				End If
		End Select
		' Each EndUpdate and ResumeLayout here matches a call made before the Select. Skipping any
		' pair would leave that list view frozen.
		ListView1.EndUpdate()
		ListView1.ResumeLayout()
		ListView3.EndUpdate()
		ListView3.ResumeLayout()
		ListView4.EndUpdate()
		ListView4.ResumeLayout()
		ListView5.EndUpdate()
		ListView5.ResumeLayout()
		ListView7.EndUpdate()
		ListView7.ResumeLayout()
		ListView9.EndUpdate()
		ListView9.ResumeLayout()
	End Function
End Class
