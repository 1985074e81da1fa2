''' <summary>
''' Program-wide state shared by the forms: the settings read from Data\Config.set, the command
''' line, the language tables and the flags the scans and the one-click mode pass between forms.
''' </summary>
Module GlobalVar
    '---Settings (index -> Config.set section/key, see GetSettings)
    Public SettingAPP(110) As String
    Public JAppCMD() As String = Environment.GetCommandLineArgs.Skip(1).ToArray
    Public ScheduleMode As Boolean
    Public rbdCmd As Boolean
    Public UserCMDMode As Boolean
    Public UserEnterCMDTimeToDel As Boolean
    Public MaxMain As Boolean
    Public ErrLShow As Boolean

    '---Look of the scan buttons
    Public BtnNormal As Image
    Public BtnMove As Image
    Public BtnIcon As Image
    Public BtnFontColor As Color = Color.Black

    '---Disk cleaner built-in file types and their checks ("1"/"0")
    Public ScanFileTypeList() As String = New String() {"*.tmp", "*.temp", "*._mp", "*.log", "*.gid", "*.chk", "*.old", "*.bak"}
    Public ScanFileTypeCheck() As String = New String() {"1", "1", "1", "1", "1", "1", "1", "1"}
    Public ScanDiskList() As String
    ' Entries 0–15 each have a line on the history page; 16–34 are listed there as one "Others Software".
    Public ScanHistoryList() As String = New String() {"Recent Documents", "Open/Save Dialog", "UserAssist", "Wallpaper", "Run Dialog", _
        "Stream MRU", "Typed Paths", "Management Console", "Internet Explorer", "Media Player", "Paint", "WordPad", "DirectX", _
        "Microsoft Word", "Microsoft Excel", "Microsoft PowerPoint", "Adobe Reader", "Foxit Reader", "WinZip", "XnView", "Xara Xtreme", _
        "PowerArchiver", "Adobe Dreamweaver", "Adobe Flash", "Adobe InDesign", "Adobe Fireworks", "Adobe Illustrator", "Adobe Photoshop", _
        "Adobe Designer", "Ulead PhotoImpact", "RealPlayer", "IconWorkshop", "Visual Studio", "WinRAR", "HyperSnap"}
    Public ScanHistoryCheck() As String = Enumerable.Repeat("1", 35).ToArray

    '---Registration state of an unregistered copy
    Public jb7() As String = New String() {"", "", "", ""}
    Public BackupTyped As Double
    Public AutoScanPatchN As Integer

    '---Files and folders
    Public ConfPatch As String = "Data\Config.set"
    Public LPatch As String = AppPath(False) & "Data\License.set"
    Public vBackUPpath As String = ""
    Public CountCore As Integer = 1

    '---Languages
    Public LanguageBD(450) As String
    Public LanguageAPP(46) As String
    Public CurLang As String = "English [Default]"
    Public LangPath As String = AppPath(False) & "Data\Language"
    Public LanguageList() As String

    '---Ignore lists
    Public CurentIgnoreType As Integer
    Public IgnoreListReg() As String
    Public IgnRemDrvs As Integer
    Public IgnLogFPATH As Integer
    Public IgnWFullPath As Integer

    '---One-click mode
    Public templbl As String = ""
    Public CurAutoOperation As Integer
    Public AutoScanOk As Integer
    Public AutoScanStopUser As Integer
    Public NoFoundAll As Integer
    Public NeedRescanReg As Integer
    Public NumRescan As Integer
    Public TimeToDel As Integer
    Public ListNotChangeIfLoad As Integer
    Public saveBackUpinOneF As Integer
    Public PathForOneBackF As String = ""
    Public ScanDRvOneC As Boolean
    Public SelSettingMenu As Integer
    Public PrevSelItem As Integer

    '---Disk cleaner
    Public DiskClrAllSelSize As Double
    Public StopDelFile As Integer
    Public StopSearchFS As Integer
    Public StopIEsEARCH As Integer

    '---Updates
    Public ShowUPDwindow As Integer
    Public FormUPDloadType As Integer
    Public CheckAutoUPDLastVer As Integer
    Public CheckAutoUPDLastFile As Integer
    Public OneUPDAppDB As Boolean
    Public RefreshListAfrerUPD As Boolean

    '---Guards whose setters the first commit lacks: the state of an unmodified, unregistered copy
    Public XPsizeW As Integer = 1
    Public x7 As String = "1"
    Public q9 As String = "system"
    Public testDatas As Integer
    Public xx As Integer
    Public DefSV As String = ""
    Public Strs() As String
    Public dds As Random
    Public ss As Object
    Public CurUserSid As String = ""
End Module

Module Language
    ''' <summary>Fills LanguageList with the built-in English and the .lng files of a folder.</summary>
    Public Sub GetLanguage(ByVal sFolder As String)
        Dim l As New List(Of String)
        l.Add("English [Default]")
        If IO.Directory.Exists(sFolder) Then
            Dim f() As String = IO.Directory.GetFiles(sFolder, "*.lng")
            Array.Sort(f, StringComparer.OrdinalIgnoreCase)
            For Each s As String In f
                l.Add(IO.Path.GetFileNameWithoutExtension(s))
            Next
        End If
        LanguageList = l.ToArray
    End Sub
End Module
