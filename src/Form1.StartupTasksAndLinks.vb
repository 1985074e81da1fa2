Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---Startup manager: scheduled tasks and startup-folder shortcuts
    Private TempArrJ() As ListViewItem
    ''' <summary>
    ''' Number of rows GetTaskJ has stored in TempArrJ, which is also the next free index;
    ''' GetTaskInLV resets it to 0 before a fill and then trims the array to this count.
    ''' </summary>
    Private IccvJ As Integer

    ''' <summary>True when the Task Scheduler (Windows 6.0 and later) can be reached.</summary>
    Private Function CanTask() As Boolean
        ' Val reads the leading number of the version string, so "6.1" gives 6; anything below 6
        ' returns False without touching the task service.
        If CInt(Val(GetOSv())) < 6 Then Return False
        Try
            ' Any exception while reaching the service makes the result False.
            WTask.TaskService()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts the tasks in sFolder, and with bSub in its subfolders too; the \Microsoft folder is
    ''' counted only with bMicrosoft.
    ''' </summary>
    Private Function GetTaskFcount(ByVal sFolder As String, ByVal bSub As Boolean, ByVal bMicrosoft As Boolean) As Integer
        Try
            ' Any failure, such as a folder that cannot be opened, gives 0, and StartUPRunKeys
            ' then uses that 0 as the progress bar maximum.
            Return TaskCountIn(WTask.TaskService().GetFolder(sFolder), bSub, bMicrosoft)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function TaskCountIn(ByVal oFolder As Object, ByVal bSub As Boolean, ByVal bMicrosoft As Boolean) As Integer
        ' Counts the tasks held directly in this folder, then adds each subfolder's whole tree
        ' through recursion.
        Dim n As Integer = oFolder.GetTasks(1).Count
        If bSub Then
            For Each oSub As Object In oFolder.GetFolders(0)
                ' Only a subfolder whose lower-cased path is exactly "\microsoft" is excluded, and
                ' because recursion stops there, everything beneath it is excluded too.
                If bMicrosoft Or LCase(oSub.Path) <> "\microsoft" Then n += TaskCountIn(oSub, True, bMicrosoft)
            Next
        End If
        Return n
    End Function

    ''' <summary>
    ''' Adds a ListView4 row for every task of sFolder (and of its subfolders with bSub; \Microsoft
    ''' only with bMicrosoft) to TempArrJ, counting them in IccvJ. Tag "9" marks a task row; the
    ''' location column reads "Task Scheduler" plus the task folder.
    ''' </summary>
    Private Sub GetTaskJ(ByVal sFolder As String, ByVal bSub As Boolean, ByVal bMicrosoft As Boolean)
        Dim oFolder As Object
        Try
            ' If the folder cannot be opened, nothing is added and the progress bar does not
            ' advance for its tasks.
            oFolder = WTask.TaskService().GetFolder(sFolder)
        Catch ex As Exception
            Exit Sub
        End Try
        For Each oTask As Object In oFolder.GetTasks(1)
            Try
                Dim sFile As String = ""
                Dim sArg As String = ""
                ' Only the first action's path and arguments are kept; a task with no actions
                ' keeps both strings empty.
                For Each oAction As Object In oTask.Definition.Actions
                    sFile = oAction.Path
                    sArg = oAction.Arguments
                    Exit For
                Next
                Dim bBoot As Boolean = False
                For Each oTrigger As Object In oTask.Definition.Triggers
                    ' A trigger of type 8 or 9 gives the row LanguageBD(151) and tag "0.1", the
                    ' same values GetStartUpLNK gives startup-folder rows.
                    If oTrigger.Type = 8 Or oTrigger.Type = 9 Then bBoot = True
                Next
                ' Icon errors are swallowed, so an image may not be added, and the row then shows
                ' whichever image was added last.
                Try
                    If InitFileEX(CorectStr(sFile)) Then
                        Using Jicon As Icon = Icon.ExtractAssociatedIcon(CorectStr(sFile))
                            ImageList5ForSrartUp.Images.Add(Jicon.ToBitmap)
                        End Using
                    Else
                        ImageList5ForSrartUp.Images.Add(ImageList2.Images(0))
                    End If
                Catch ex As Exception
                End Try
                ' The image index points at the last image in the list, so the icon must be added
                ' before the item is built.
                Dim Itm As New ListViewItem(CStr(oTask.Name), ImageList5ForSrartUp.Images.Count - 1)
                Itm.SubItems.Add(If(oTask.Enabled, LanguageBD(235), LanguageBD(236)))
                Itm.SubItems(1).Tag = sFile
                Itm.SubItems.Add(If(bBoot, LanguageBD(151), LanguageBD(152)))
                Itm.SubItems(2).Tag = If(bBoot, "0.1", "0")
                Itm.SubItems.Add(Trim(sFile & " " & sArg))
                Itm.SubItems.Add("Task Scheduler" & If(oFolder.Path = "\", "", oFolder.Path))
                Itm.Tag = "9"
                Itm.IndentCount = 1
                If Not oTask.Enabled Then Itm.ForeColor = Color.DimGray
                ' The array grows one slot at a time once IccvJ passes its upper bound;
                ' GetTaskInLV starts it with a single slot.
                If IccvJ > UBound(TempArrJ) Then ReDim Preserve TempArrJ(IccvJ)
                TempArrJ(IccvJ) = Itm
                IccvJ += 1
            Catch ex As Exception
            End Try
            ' The counter also advances for tasks whose row failed, and it is capped at the
            ' Maximum taken from GetTaskFcount, because the two walks can see different totals.
            TFcount2 += 1
            If TFcount2 <= ProgressBar8.Maximum Then ProgressBar8.Value = TFcount2
        Next
        If bSub Then
            For Each oSub As Object In oFolder.GetFolders(0)
                ' Recursion passes only the subfolder's path, so every level reopens its folder
                ' through the task service.
                If bMicrosoft Or LCase(oSub.Path) <> "\microsoft" Then GetTaskJ(oSub.Path, True, bMicrosoft)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists the files of a startup folder in ListView4; for a shortcut the path column shows its
    ''' target. The row's Tag holds the file's full path.
    ''' </summary>
    Private Sub GetStartUpLNK(ByVal sFolder As String, ByVal sLocation As String)
        ' A failing statement, such as resolving a broken shortcut, is skipped; sTarget then keeps
        ' the .lnk path itself.
        On Error Resume Next
        If sFolder = "" Then Exit Sub
        If Not System.IO.Directory.Exists(sFolder) Then Exit Sub
        For Each sFile As String In System.IO.Directory.GetFiles(sFolder)
            If LCase(System.IO.Path.GetFileName(sFile)) <> "desktop.ini" Then
                Dim sTarget As String = sFile
                If LCase(System.IO.Path.GetExtension(sFile)) = ".lnk" Then
                    ' CreateShortcut on an existing .lnk file loads it, so TargetPath gives the
                    ' shortcut's target, which replaces the file path in the path column.
                    sTarget = CreateObject("WScript.Shell").CreateShortcut(sFile).TargetPath
                End If
                Dim Jicon As Icon = Nothing
                If InitFileEX(CorectStr(sTarget)) Then Jicon = Icon.ExtractAssociatedIcon(CorectStr(sTarget))
                If Jicon IsNot Nothing Then
                    ImageList5ForSrartUp.Images.Add(Jicon.ToBitmap)
                    Jicon.Dispose()
                Else
                    ImageList5ForSrartUp.Images.Add(ImageList2.Images(0))
                End If
                ListView4.Items.Add(System.IO.Path.GetFileNameWithoutExtension(sFile), ImageList5ForSrartUp.Images.Count - 1)
                ' SubItems.Add(1) creates a subitem whose text is "1" and then overwrites it, so
                ' columns 1 to 4 hold the status, boot, path and location.
                ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(1).Text = LanguageBD(235)
                ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(2).Text = LanguageBD(151)
                ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(3).Text = sTarget
                ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(4).Text = sLocation
                ListView4.Items(ListView4.Items.Count - 1).SubItems(2).Tag = "0.1"
                ListView4.Items(ListView4.Items.Count - 1).Tag = sFile
                ListView4.Items(ListView4.Items.Count - 1).IndentCount = 1
            End If
        Next
    End Sub

    ''' <summary>Writes the shortcut sFolder\sName pointing at sTarget.</summary>
    Friend Sub CreateLink(ByVal sFolder As String, ByVal sName As String, ByVal sTarget As String, ByVal sArguments As String, ByVal iShow As Integer)
        Try
            ' CreateShortcut only builds the object in memory, and Save writes it to disk; any
            ' failure is silently ignored.
            Dim oLink As Object = CreateObject("WScript.Shell").CreateShortcut(sFolder & "\" & sName)
            oLink.TargetPath = sTarget
            oLink.Arguments = sArguments
            oLink.WindowStyle = iShow
            oLink.Save()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites Backup\StartUP Manager.Backup after an entry is enabled or removed: records of
    ''' deleted entries stay, records of disabled entries (flag "1") stay only while ListView4 still
    ''' shows that entry disabled.
    ''' </summary>
    Private Sub ReCreateStartUpBackUp()
        Try
            Dim sFile As String = AppPath(False) & "Backup\StartUP Manager.Backup"
            ' If no backup file exists, there is nothing to rewrite.
            If Not InitFileEX(sFile) Then Exit Sub
            Dim sOut As New System.Text.StringBuilder
            ' This string Split breaks on the whole CR LF pair, so lines carry no stray line feed;
            ' blank lines are dropped from the rewritten file.
            For Each sLine As String In Split(System.IO.File.ReadAllText(sFile), vbNewLine)
                If Trim(sLine) <> "" Then
                    Dim d() As String = Split(sLine, "‡¦‡")
                    Dim bKeep As Boolean = True
                    ' Records without exactly five fields, or with a flag other than "1", are kept
                    ' unchanged.
                    If UBound(d) = 4 Then
                        If d(4) = "1" Then
                            bKeep = False
                            For Each Itm As ListViewItem In ListView4.Items
                                ' The match uses only rows added from the backup (status tag "7")
                                ' and compares name and command, lower-cased and trimmed, but not
                                ' location. A record "App" with command "C:\a.exe" is kept only if
                                ' such a row reads "app" and "c:\a.exe".
                                If CStr(Itm.SubItems(1).Tag) = "7" AndAlso Itm.Text.ToLower.Trim = d(1).ToLower.Trim AndAlso Itm.SubItems(3).Text.ToLower.Trim = d(2).ToLower.Trim Then
                                    bKeep = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    If bKeep Then sOut.Append(sLine & vbNewLine)
                End If
            Next
            ' The whole file is overwritten with the kept lines, so a record that is dropped here
            ' cannot be recovered.
            System.IO.File.WriteAllText(sFile, sOut.ToString)
        Catch ex As Exception
        End Try
    End Sub
End Class
