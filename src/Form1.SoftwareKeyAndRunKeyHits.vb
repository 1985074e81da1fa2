' Populates two software-inventory lists and one startup list from registry search hits in HKCU
' and HKLM. The VMRegSoftwareKeySet handler filters each hit: excluded keys are dropped, keys
' accepted by InitOthersRegObect spawn a follow-up VMRegSoftwareKeySet2 search when
' ScanSoftwareControl is 1, and rejected keys are listed directly when it is 0. Hits from
' VMRegSoftwareKeySet2 are split into a category and a product name and added to ListView3 and
' ManualSoftInitCheck in parallel. VMRegStartUPRunKey hits become ListView4 rows whose icons are
' appended to ImageList5ForSrartUp one per hit. The handlers share FastGetItemSoftKey, GC and the
' status labels.
Imports System.Runtime.InteropServices
Imports System.text.RegularExpressions
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Form1 Dicslared"

#End Region


    ''' <summary>
    ''' Handles each hit of the top-level software-key search; the hit is processed only if the key
    ''' still exists and is not one of the excluded system keys.
    ''' </summary>
    Private Sub VMRegSoftwareKeySet_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As WindowsApplication1.VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegSoftwareKeySet.SearchFound
        ' Any runtime error jumps to the next statement, so a failing registry or list call leaves
        ' a partly built row rather than stopping the scan.
        On Error Resume Next
        Dim SData() As String
        Dim CheckType As ERegistryPossibleRoots
        ' Only HKEY_LOCAL_MACHINE and HKEY_CURRENT_USER are mapped; any other root leaves
        ' CheckType at its default value.
        Select Case LCase(sRootKey)
            Case LCase("HKEY_LOCAL_MACHINE")
                CheckType = ERegistryPossibleRoots.HKEY_LOCALE_MACHINE
            Case LCase("HKEY_CURRENT_USER")
                CheckType = ERegistryPossibleRoots.HKEY_CURRENT_USER
        End Select
        If CheckKeyExist(CheckType, sKey) = False Then Exit Sub
        ' Case-insensitive exact matches only, so a child such as SOFTWARE\Microsoft\Foo is not
        ' excluded here, only the listed keys themselves.
        If LCase(sKey) = LCase("SOFTWARE\Classes") Or LCase(sKey) = LCase("SOFTWARE\ODBC") _
        Or LCase(sKey) = LCase("SOFTWARE\DefaultUserEnvironment") Or LCase(sKey) = LCase("SOFTWARE\RegisteredApplications") _
        Or LCase(sKey) = LCase("SOFTWARE\Wow6432Node\RegisteredApplications") Or LCase(sKey) = LCase("SOFTWARE\Policies") _
        Or LCase(sKey) = LCase("SOFTWARE\Microsoft") Or LCase(sKey) = LCase("SOFTWARE\Wow6432Node") _
        Or LCase(sKey) = LCase("SOFTWARE\Wow6432Node\Classes") Or LCase(sKey) = LCase("SOFTWARE\Wow6432Node\ODBC") _
        Or LCase(sKey) = LCase("SOFTWARE\Wow6432Node\Policies") Or LCase(sKey) = LCase("SOFTWARE\Wow6432Node\Microsoft") _
        Or LCase(sKey) = LCase("SOFTWARE\OEM") Or LCase(sKey) = LCase("SOFTWARE\Wow6432Node\Volatile") _
        Or LCase(sKey) = LCase("SOFTWARE\Appdatalow") Then Exit Sub
        ' Unlike the LCase match above, this Select is case-sensitive, so a root spelled
        ' differently from these two literals adds no row and triggers no sub-search.
        Select Case sRootKey
            Case "HKEY_CURRENT_USER"
                ' InitOthersRegObect decides which of two paths the key takes: accepted keys are
                ' counted and may be searched further, rejected keys are listed directly when
                ' ScanSoftwareControl is 0.
                If InitOthersRegObect("HKEY_CURRENT_USER", sKey, False, 0L) Then
                    FastGetItemSoftKey = FastGetItemSoftKey + 1
                    ' With ScanSoftwareControl at 1, accepted keys are handed to
                    ' VMRegSoftwareKeySet2, whose SearchFound handler below creates the rows.
                    If ScanSoftwareControl = 1 Then
                        If LCase(sKey) = LCase("SOFTWARE\Clients") Or LCase(sKey) = LCase("SOFTWARE\Wow6432Node\Clients") Then
                            ' The Wow6432Node\Clients key matches the outer test but is skipped
                            ' here, so it starts no sub-search at all.
                            If LCase(sKey) <> LCase("SOFTWARE\Wow6432Node\Clients") Then
                                ' SData receives the subkey names of Clients; each non-empty name
                                ' gets its own non-recursive key-name search, so every client
                                ' category is scanned one level down.
                                If GetRegData(RegistryHive.CurrentUser, sKey, SData, GetCountType.Regkeys) Then
                                    If SData.Length > 0 Then
                                        Dim i As Integer
                                        For i = 0 To SData.Length - 1
                                            If SData(i).Length > 0 Then
                                                VMRegSoftwareKeySet2.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                                                VMRegSoftwareKeySet2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                                                VMRegSoftwareKeySet2.SubKey = sKey & "\" & SData(i)
                                                VMRegSoftwareKeySet2.SearchString = ""
                                                VMRegSoftwareKeySet2.RecurseSearch = False
                                                VMRegSoftwareKeySet2.SearchWithoutKeys = False
                                                VMRegSoftwareKeySet2.SearchWithoutValue = True
                                                VMRegSoftwareKeySet2.SearchThreadCount = 0
                                                VMRegSoftwareKeySet2.DoSearch()
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Else
                            ' Any other accepted key is searched one level down itself with the
                            ' same settings, without value matching.
                            VMRegSoftwareKeySet2.RootKey = VReg.ROOT_KEYS.HKEY_CURRENT_USER
                            VMRegSoftwareKeySet2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                            VMRegSoftwareKeySet2.SubKey = sKey
                            VMRegSoftwareKeySet2.SearchString = ""
                            VMRegSoftwareKeySet2.RecurseSearch = False
                            VMRegSoftwareKeySet2.SearchWithoutKeys = False
                            VMRegSoftwareKeySet2.SearchWithoutValue = True
                            VMRegSoftwareKeySet2.SearchThreadCount = 0
                            VMRegSoftwareKeySet2.DoSearch()
                        End If
                    End If
                Else
                    ' A key rejected by InitOthersRegObect is listed only in mode 0; in mode 1 it
                    ' is dropped.
                    If ScanSoftwareControl = 0 Then
                        Dim rLen As Integer
                        Dim X As Integer = 0
                        Dim ColectData As String = sKey
                        Dim DetailsStr As String
                        Dim Vname As String
                        Dim Bit As String
                        Dim ImageIndex As Integer
                        ' X becomes 64 only on a 64-bit system when the key starts with
                        ' Software\Wow6432Node (20 characters, compared case-insensitively); that
                        ' marks the row as a 32-bit view.
                        If isWin64() = True Then
                            rLen = Len("Software\Wow6432Node")
                            If LCase(Mid(ColectData, 1, rLen)) = LCase("Software\Wow6432Node") Then
                                X = 64
                                ColectData = "Software" & Mid(ColectData, rLen, Len(ColectData) - rLen + 1)
                            End If
                        End If
                        ' These direct rows use the localized LanguageBD(5) text as their first
                        ' column instead of a category parsed from the path.
                        DetailsStr = " " & LanguageBD(5)
                        Vname = GetLastKeyInPath(sKey)
                        Bit = "HKCU"
                        ImageIndex = 0
                        ' For example a Wow6432Node hit under HKCU gets the Bit text "HKCU*32
                        ' Bit".
                        If X = 64 Then Bit = Bit & "*32 Bit"
                        ' ImageIndex 0 marks HKCU rows and 1 marks HKLM rows; the new row is
                        ' always the last item, so Count - 1 addresses it.
                        ListView3.Items.Add(DetailsStr, ImageIndex)
                        ' SubItems.Add creates a subitem from the number and its Text is then
                        ' replaced, so the displayed text is Vname.
                        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(1).Text = Vname
                        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(2).Text = Bit
                        ' The Tag joins the row index and the full root\key path with "|", e.g.
                        ' "3|HKEY_CURRENT_USER\Software\Foo", so the key can be recovered from the
                        ' row later.
                        ListView3.Items(ListView3.Items.Count - 1).Tag = ListView3.Items.Count - 1 & "|" & sRootKey & "\" & sKey
                        ListView3.Items(ListView3.Items.Count - 1).Name = ListView3.Items.Count - 1
                        ListView3.Items(ListView3.Items.Count - 1).IndentCount = 1

                        ' ManualSoftInitCheck receives the same row plus the image index and full
                        ' path as extra columns, keeping it in step with ListView3 row for row.
                        ManualSoftInitCheck.Items.Add(DetailsStr)
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(1).Text = Vname
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(2).Text = Bit
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(3).Text = ImageIndex
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(4).Text = sRootKey & "\" & sKey
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).Tag = ManualSoftInitCheck.Items.Count - 1 & "|" & sRootKey & "\" & sKey
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).Name = ManualSoftInitCheck.Items.Count - 1
                    End If
                End If
            Case "HKEY_LOCAL_MACHINE"
                ' Same flow as the HKCU branch, with HKLM registry access and image index 1.
                If InitOthersRegObect("HKEY_LOCAL_MACHINE", sKey, False, 0L) Then
                    FastGetItemSoftKey = FastGetItemSoftKey + 1
                    If ScanSoftwareControl = 1 Then
                        If LCase(sKey) = LCase("Software\Clients") Or LCase(sKey) = LCase("Software\Wow6432Node\Clients") Then
                            If LCase(sKey) <> LCase("Software\Wow6432Node\Clients") Then
                                If GetRegData(RegistryHive.LocalMachine, sKey, SData, GetCountType.Regkeys) Then
                                    If SData.Length > 0 Then
                                        Dim i As Integer
                                        For i = 0 To SData.Length - 1
                                            If SData(i).Length > 0 Then
                                                VMRegSoftwareKeySet2.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                                                VMRegSoftwareKeySet2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                                                VMRegSoftwareKeySet2.SubKey = sKey & "\" & SData(i)
                                                VMRegSoftwareKeySet2.SearchString = ""
                                                VMRegSoftwareKeySet2.RecurseSearch = False
                                                VMRegSoftwareKeySet2.SearchWithoutKeys = False
                                                VMRegSoftwareKeySet2.SearchWithoutValue = True
                                                VMRegSoftwareKeySet2.SearchThreadCount = 0
                                                VMRegSoftwareKeySet2.DoSearch()
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Else
                            VMRegSoftwareKeySet2.RootKey = VReg.ROOT_KEYS.HKEY_LOCAL_MACHINE
                            VMRegSoftwareKeySet2.SearchFlags = VReg.SEARCH_FLAGS.KEY_NAME
                            VMRegSoftwareKeySet2.SubKey = sKey
                            VMRegSoftwareKeySet2.SearchString = ""
                            VMRegSoftwareKeySet2.RecurseSearch = False
                            VMRegSoftwareKeySet2.SearchWithoutKeys = False
                            VMRegSoftwareKeySet2.SearchWithoutValue = True
                            VMRegSoftwareKeySet2.SearchThreadCount = 0
                            VMRegSoftwareKeySet2.DoSearch()
                        End If
                    End If
                Else
                    If ScanSoftwareControl = 0 Then
                        Dim rLen As Integer
                        Dim X As Integer = 0
                        Dim ColectData As String = sKey
                        Dim DetailsStr As String
                        Dim Vname As String
                        Dim Bit As String
                        Dim ImageIndex As Integer
                        If isWin64() = True Then
                            rLen = Len("Software\Wow6432Node")
                            If LCase(Mid(ColectData, 1, rLen)) = LCase("Software\Wow6432Node") Then
                                X = 64
                                ColectData = "Software" & Mid(ColectData, rLen, Len(ColectData) - rLen + 1)
                            End If
                        End If
                        DetailsStr = " " & LanguageBD(5)
                        Vname = GetLastKeyInPath(sKey)
                        Bit = "HKLM"
                        ImageIndex = 1
                        If X = 64 Then Bit = Bit & "*32 Bit"
                        ListView3.Items.Add(DetailsStr, ImageIndex)
                        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(1).Text = Vname
                        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(2).Text = Bit
                        ListView3.Items(ListView3.Items.Count - 1).Tag = ListView3.Items.Count - 1 & "|" & sRootKey & "\" & sKey
                        ListView3.Items(ListView3.Items.Count - 1).Name = ListView3.Items.Count - 1
                        ListView3.Items(ListView3.Items.Count - 1).IndentCount = 1

                        ManualSoftInitCheck.Items.Add(DetailsStr)
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(1).Text = Vname
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(2).Text = Bit
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(3).Text = ImageIndex
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(4).Text = sRootKey & "\" & sKey
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).Tag = ManualSoftInitCheck.Items.Count - 1 & "|" & sRootKey & "\" & sKey
                        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).Name = ManualSoftInitCheck.Items.Count - 1
                    End If
                End If
        End Select
        ' Refreshes the count label only once FastGetItemSoftKey reaches 55, then restarts the
        ' counter; the counter rises only for accepted keys, while the label shows the
        ' ManualSoftInitCheck total.
        If FastGetItemSoftKey >= 55 Then
            FastGetItemSoftKey = 0
            ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count
        End If
        ' GC counts every hit that passes the existence and exclusion checks; the progress bar
        ' advances only while its Maximum is above GC, so Value never passes Maximum.
        GC += 1
        If ProgressBar7.Maximum > GC Then ProgressBar7.Value += 1
    End Sub

    ''' <summary>
    ''' Handles hits from the follow-up search and turns each existing key into one row in ListView3
    ''' and ManualSoftInitCheck.
    ''' </summary>
    Private Sub VMRegSoftwareKeySet2_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As WindowsApplication1.VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegSoftwareKeySet2.SearchFound
        On Error Resume Next
        Dim X As Integer = 0
        Dim rLen As Integer
        Dim ColectData As String
        Dim DetailsStr As String
        Dim Vname As String
        Dim Bit As String
        Dim ImageIndex As Integer
        Dim i As Integer

        Dim CheckType As ERegistryPossibleRoots
        Select Case LCase(sRootKey)
            Case LCase("HKEY_LOCAL_MACHINE")
                CheckType = ERegistryPossibleRoots.HKEY_LOCALE_MACHINE
            Case LCase("HKEY_CURRENT_USER")
                CheckType = ERegistryPossibleRoots.HKEY_CURRENT_USER
        End Select
        If CheckKeyExist(CheckType, sKey) = False Then Exit Sub
        ColectData = sKey
        ' X is set as in the first handler; here ColectData is rebuilt as "Software" plus the key
        ' text from character rLen on, and that text is what the parsing below reads.
        If isWin64() = True Then
            rLen = Len("Software\Wow6432Node")
            If LCase(Mid(ColectData, 1, rLen)) = LCase("Software\Wow6432Node") Then
                X = 64
                ColectData = "Software" & Mid(ColectData, rLen, Len(ColectData) - rLen + 1)
            End If
        End If
        DetailsStr = ""
        Vname = ""
        rLen = 0
        ' rLen is the zero-based index of the first backslash and i that of the second; the text
        ' between them becomes DetailsStr, the category column.
        rLen = ColectData.IndexOf("\")
        If rLen > 0 Then
            i = ColectData.IndexOf("\", rLen + 1)
            If i > 0 Then
                ' For "Software\Clients\Mail\Outlook", rLen is 8 and i is 16, so Mid from position
                ' 10 for 7 characters gives "Clients".
                DetailsStr = Mid(ColectData, rLen + 2, i - rLen - 1)
            End If
        End If
        ' Vname takes everything after the second backslash ("Mail\Outlook" in that example); with
        ' only one backslash i is -1, so Vname becomes the whole key and DetailsStr stays empty.
        Vname = Mid(ColectData, i + 2, Len(ColectData) - i)
        ' A deeper path moves its first segment into the category and keeps only the second as the
        ' name: "Clients\Mail" and "Outlook"; any further segments are dropped.
        If Vname.IndexOf("\") > 0 Then
            Dim SData() As String = Split(Vname, "\")
            Vname = SData(1)
            DetailsStr = DetailsStr & "\" & SData(0)
        End If
        Bit = ""
        ' Case-sensitive root match; another root leaves Bit empty and ImageIndex at 0.
        Select Case sRootKey
            Case "HKEY_CURRENT_USER"
                Bit = "HKCU"
                ImageIndex = 0
            Case "HKEY_LOCAL_MACHINE"
                Bit = "HKLM"
                ImageIndex = 1
        End Select
        If X = 64 Then Bit = Bit & "*32 Bit"
        ' Row layout matches the first handler: category, name, hive text, and the index|root\key
        ' Tag and index Name.
        ListView3.Items.Add(DetailsStr, ImageIndex)
        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(1).Text = Vname
        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(2).Text = Bit
        ListView3.Items(ListView3.Items.Count - 1).Tag = ListView3.Items.Count - 1 & "|" & sRootKey & "\" & sKey
        ListView3.Items(ListView3.Items.Count - 1).Name = ListView3.Items.Count - 1
        ListView3.Items(ListView3.Items.Count - 1).IndentCount = 1

        ' Mirrors the ListView3 row with the image index and full path added as columns 3 and 4.
        ManualSoftInitCheck.Items.Add(DetailsStr)
        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(1).Text = Vname
        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(2).Text = Bit
        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(3).Text = ImageIndex
        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).SubItems.Add(4).Text = sRootKey & "\" & sKey
        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).Tag = ManualSoftInitCheck.Items.Count - 1 & "|" & sRootKey & "\" & sKey
        ManualSoftInitCheck.Items(ManualSoftInitCheck.Items.Count - 1).Name = ManualSoftInitCheck.Items.Count - 1

    End Sub

    ''' <summary>
    ''' Handles each startup Run-key value hit and adds one row with an icon to ListView4.
    ''' </summary>
    Private Sub VMRegStartUPRunKey_SearchFound(ByVal sRootKey As String, ByVal sKey As String, ByVal sValueName As String, ByVal sValue As Object, ByVal lFound As WindowsApplication1.VReg.FOUND_WHERE, ByVal vType As String, ByVal TrN As Integer) Handles VMRegStartUPRunKey.SearchFound
        On Error Resume Next
        Dim rLen As Integer
        Dim ColectData As String
        Dim StartupPath As String = ""
        Dim StartupPathParser As String
        Dim X As Integer
        Dim Jicon As Icon = Nothing
        X = 0
        ColectData = sKey
        ' Only X is derived here; the key path itself is not rewritten.
        If isWin64() = True Then
            rLen = Len("Software\Wow6432Node")
            If LCase(Mid(ColectData, 1, rLen)) = LCase("Software\Wow6432Node") Then
                X = 64
            End If
        End If
        ' StartupPath shows the hive abbreviation and the last key segment, e.g. "HKLM\Run", with
        ' "*32 Bit" appended for Wow6432Node keys.
        Select Case sRootKey
            Case "HKEY_CURRENT_USER"
                StartupPath = "HKCU\" & GetLastKeyInPath(sKey)
            Case "HKEY_LOCAL_MACHINE"
                StartupPath = "HKLM\" & GetLastKeyInPath(sKey)
        End Select
        If X = 64 Then StartupPath = StartupPath & "*32 Bit"

        ' The raw value is passed through CorectStr first, and the result is what InitFileEX tests
        ' and the icon is read from.
        StartupPathParser = CorectStr(CStr(sValue))
        ' Exactly one image is appended per hit on every branch, so the image index Count - 1 used
        ' below always points at this row's icon.
        If InitFileEX(StartupPathParser) = True Then
            Jicon = Icon.ExtractAssociatedIcon(StartupPathParser)
            If Jicon Is Nothing Then
                ' Falls back to the first image of ImageList2 when no associated icon is returned.
                ImageList5ForSrartUp.Images.Add(ImageList2.Images(0))
            Else
                ' ToBitmap returns a new Bitmap, so the Icon can be disposed right after being
                ' added.
                ImageList5ForSrartUp.Images.Add(Jicon.ToBitmap)
                Jicon.Dispose()
            End If
        Else
            ImageList5ForSrartUp.Images.Add(ImageList2.Images(0))
        End If

        ' The value name is the row text; column 3 keeps the unparsed value so the original
        ' command line stays visible.
        ListView4.Items.Add(sValueName, ImageList5ForSrartUp.Images.Count - 1)
        ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(1).Text = LanguageBD(235)
        ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(2).Text = LanguageBD(151)
        ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(3).Text = CStr(sValue)
        ListView4.Items(ListView4.Items.Count - 1).SubItems.Add(4).Text = StartupPath
        ' SubItems(0) is the item itself, so index 2 is the LanguageBD(151) column that receives
        ' the "0.1" tag.
        ListView4.Items(ListView4.Items.Count - 1).SubItems(2).Tag = "0.1"
        ListView4.Items(ListView4.Items.Count - 1).IndentCount = 1
        ' Unlike the software list, this count label is refreshed on every hit.
        ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
    End Sub


End Class
