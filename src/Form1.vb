' Declares the main window's state as form fields: Boolean and Integer flags and counters,
' growable String, Integer and ListViewItem arrays, references that let shared code point at
' whichever ListView, Label or ProgressBar is current, many VReg objects declared WithEvents, and
' the designer-created controls. Fields with initializers (UMt, AllPaths, MulStr, ExpandStr,
' VirtualLVUninstallM, iAm, TrI) are set while the form instance is constructed, before any of its
' event handlers can run. Every other field starts as Nothing, False or 0. A uxtheme import
' exposes SetWindowTheme for restyling native controls by window handle.
Imports System.IO.Compression
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "---Global Final-"

    ''' <summary>
    ''' UMt has a slot per uninstall worker (TrN 0 to 9). Array fields declared without a size stay
    ''' Nothing until their first ReDim, so UBound or For Each on them before that throws.
    ''' </summary>
    Private UMt(9) As Integer
    Private CountUM As Integer

    Private FstartS As Boolean                                                  '---Block restart programm 
    Private FstartSOk As Boolean
    Private RegOrDr As Integer

    Private TStop As Boolean                                                    '---Block Timers

    Private originalExStyle As Integer
    Private enableFormLevelDoubleBuffering As Boolean                           '---Блокировка перерисовки элементов при обновлении 
    Private NeedRecreateJ As Integer                                            '<<<< Необходимость пересоздания элементов 


    Private GetENV_STATUS As Boolean

    Private LimitF As Integer                                                   '---Сите ошибок

    Private CountFirstSysPath As Integer
    Private CountNowtSysPath As Integer
    Private TMPfolderStart As Integer

    '<<<< Устаноовщик ПО
    Private TempNode As ListViewItem                                            '---Для внутреннего переноса элементов в Udate ListView
    ''' <summary>
    ''' A ListViewItem can belong to only one ListView at a time. Adding TempNode or an element of
    ''' TempArr to a second list while it is still in the first throws ArgumentException, so the
    ''' item must be removed from the first list or cloned before it moves.
    ''' </summary>
    Private TempArr() As ListViewItem                                           '---Для внутреннего переноса элементов в Udate ListView по массиву
    ''' <summary>
    ''' ReDim Preserve on an array that is still Nothing creates it, so growing TempArr or TempStr
    ''' needs no separate first-allocation step. A plain ReDim, by contrast, throws away whatever
    ''' the array held.
    ''' </summary>
    Private TempStr() As String                                                 '---Для внутреннего переноса элементов в Udate ListView ПО Строкам
    Private Iccv As Integer
    Private vcountUPD As Integer
    Private OneClickUninstallBTN As Integer

#End Region


#Region "Private global variables for keeping trac oh what user is doing. "
    ''' <summary>
    ''' A ToolStripControlHost wraps the single Control passed to its constructor so that an
    ''' ordinary Windows Forms control can sit inside a ToolStrip or StatusStrip. Each of these
    ''' hosts stays Nothing until it is constructed.
    ''' </summary>
    Private CTRLname1 As ToolStripControlHost                                   '--Сообщения в Statusbar. Добавление контролов
    Private CTRLname3 As ToolStripControlHost
    Private CTRLname5 As ToolStripControlHost
    Private CTRLname8 As ToolStripControlHost
    Private CTRLname9 As ToolStripControlHost
    Private CTRLname10 As ToolStripControlHost
    Private CTRLname14 As ToolStripControlHost
    Private CTRLname15 As ToolStripControlHost
    Private CTRLname16 As ToolStripControlHost

    Private DelWork As Boolean
    Private PBc As Integer
    Private Pp As Integer
    Private Ppc As Integer
    Private b1() As String
    Private UnW As Boolean
    Private oCol1 As ColumnHeader

    ''' <summary>
    ''' Inside this class the unqualified name GC resolves to this Integer field, not to System.GC,
    ''' so a garbage-collector call from here must be written as System.GC.Collect().
    ''' </summary>
    Private GC As Integer
    Private ll() As String

    Private GetFirstIconUnin As Integer
    Private SaveComboBoxIndrx() As Integer

    '<< Custom Scan button include 3 function
    Private stopwithoneclick As Boolean
    Private stopwithoneclick1 As Boolean
    Private stopwithoneclick2 As Boolean

    ''' <summary>
    ''' Built once per form instance, with four entries (index 0 to 3): the Windows folder, the
    ''' system directory, then the two Program Files folders. In a 32-bit process, or on 32-bit
    ''' Windows, the last two can return the same path, so a loop over this array may visit one
    ''' folder twice. The system directory also lies inside the Windows folder, so a recursive walk
    ''' of entry 0 reaches entry 1's files again.
    ''' </summary>
    Private AllPaths() As String = {Environment.GetFolderPath(Environment.SpecialFolder.Windows), Environment.SystemDirectory, Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)}

    ''' <summary>
    ''' Public, so code outside the form can read or set this flag. The two private NowAutoScanRun
    ''' fields that follow are separate and are not affected by it.
    ''' </summary>
    Public NowAutoScanRun As Boolean
    Private NowAutoScanRun1 As Boolean
    Private NowAutoScanRun2 As Boolean

    ''' <summary>
    ''' Stays Nothing until assigned. Post and Send on a context captured on the UI thread are what
    ''' let work on another thread hand control updates back to that thread.
    ''' </summary>
    Private scTD As Threading.SynchronizationContext

    ''' <summary>
    ''' These strings equal the names of the RegistryValueKind members MultiString and ExpandString.
    ''' A value's kind converted with ToString can therefore be compared to them directly, and a
    ''' change to either literal breaks that match.
    ''' </summary>
    Private MulStr As String = "MultiString"
    Private ExpandStr As String = "ExpandString"

    Private NowIsFindFile As Integer
    Private NowIsDelFile As Integer

    ''' <summary>
    ''' Declared as Long so that running totals beyond Integer.MaxValue (2,147,483,647) do not
    ''' overflow. For example, three 1,000,000,000 amounts add up to 3,000,000,000, which fits here
    ''' but would throw OverflowException in an Integer.
    ''' </summary>
    Public DiskClrAllsize As Long

    Private NowIsFindHistory As Integer
    Private NowIsDelHistory As Integer
    Private NowIsGetUnistal As Integer

    Private ItelectMode As Integer
    Private ItelectModeIsWork As Integer
    Private ItelectModeStop As Integer

    Private RefreshIsWork As Integer

    Private SelForFind() As String
    Private SelForFindText() As String

    Private FastGetItemSoftKey As Integer

    Private IsSoftSelAll As Integer
    Private IsManualSSelAll As Integer
    Private JButtState1 As Integer

    '---Search Software---
    Private ManualSoftListLoadCoplete As Integer
    Private ManualSoftInitCheck As ListView

    Private AutoScanErrListLoadCoplete As Integer
    ''' <summary>
    ''' Public, so other classes can read or replace the ListView reference held here, unlike the
    ''' private InitCheck fields beside it.
    ''' </summary>
    Public AutoScanErrInitCheck As ListView

    Private ManualSearchListLoadCoplete As Integer
    Private ManualSearchInitCheck As ListView

    Private LoadSoftKeyFirst As Integer
    Private RestoreFirst As Integer

    Private ProgressBSleep As Integer

    Private RegErrorScannStatus As Integer
    Private HistoryScannStatus As Integer
    Private DiskCleanScannStatus As Integer
    Private ManualFindScannStatus As Integer

    ''' <summary>
    ''' CurDot, TimersState and templbl are declared as three parallel sets, with no suffix number
    ''' and with suffixes 3 and 4. A change to one set's type or meaning needs the same change in
    ''' the sibling sets.
    ''' </summary>
    Private CurDot1 As Integer
    Private TimersState As Integer
    Private templbl2 As String

    Private CurDot3 As Integer
    Private TimersState3 As Integer
    Private templbl3 As String

    Private CurDot4 As Integer
    Private TimersState4 As Integer
    Private templbl4 As String


    ''' <summary>
    ''' Public, so code outside the form can read which tab is recorded as current and which one was
    ''' recorded before it.
    ''' </summary>
    Public CurrentTabView As Integer
    Public PreTabView As Integer

    Private CurrentHistoryC As String
    Private CurrentHistoryIdentify As Integer
    Private CurrentSearchCategory As Integer
    Private CurrenetChangeImage As Integer

    Private ScanEXtentedErrs As Integer

    ''' <summary>
    ''' Created with the form, so it is never Nothing at start. A VB Collection is 1-based, its
    ''' string keys are compared without regard to case, and calling Add with a key that is already
    ''' present throws ArgumentException.
    ''' </summary>
    Public VirtualLVUninstallM As New Collection
    Private ScanSoftwareControl As Integer
    Private currentstatepanel As Integer

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the surrounding Private
    ''' declarations.
    ''' </summary>
    Dim MediaPath As String

    ''' <summary>
    ''' WithEvents ties each field's Handles clauses to whatever VReg object the field currently
    ''' holds. Assigning a new instance moves those handlers to it, and assigning Nothing
    ''' disconnects them. Because each scan gets its own field, handlers can tell the scans apart by
    ''' the field that raised the event.
    ''' </summary>
    Private WithEvents VMRegExt As VReg
    Private WithEvents VMRegShellEX_COM As VReg
    Private WithEvents VMRegShellEX_COM2 As VReg
    Private WithEvents VMRegShell_COM As VReg
    Private WithEvents VMRegShellEX_FTYPE As VReg
    Private WithEvents VMRegShellEX_FTYPE2 As VReg
    Private WithEvents VMRegShell_FTYPE As VReg
    Private WithEvents VMRegWithProgIDFTYPE As VReg
    Private WithEvents VMRegOpenWithList_FTYPEd As VReg
    Private WithEvents VMRegShellNew_FTYPEd As VReg
    Private WithEvents VMRegTypeLib_COM As VReg
    Private WithEvents VMRegTypeLib_COM2 As VReg
    Private WithEvents VMRegAppPath As VReg
    Private WithEvents VMRegStartUP As VReg
    Private WithEvents VMRegSharedDll As VReg
    Private WithEvents VMRegUninstall As VReg 'Key uninstall
    Private WithEvents VMRegUninstall2 As VReg 'Key uninstall 86
    Private WithEvents VMRegMSI As VReg
    Private WithEvents VMRegMSI2 As VReg
    Private WithEvents VMRegHistory As VReg
    Private WithEvents VMRegHistoryWithList As VReg
    Private WithEvents VMRegHistoryWithProgID As VReg
    Private WithEvents VMRegHistoryUserChoice As VReg
    Private WithEvents VMRegHistoryRunMRU As VReg
    Private WithEvents VMRegHistoryUserAssist As VReg

    Private WithEvents VMRegStartMenu As VReg
    Private WithEvents VMRegFont As VReg
    Private WithEvents VMRegHelp As VReg
    Private WithEvents VMRegMedia As VReg
    Private WithEvents VMRegMedia1 As VReg
    Private WithEvents VMRegMedia2 As VReg
    Private WithEvents VMRegDeepScan As VReg
    Private WithEvents VMRegDeepScan1 As VReg
    Private WithEvents VMRegDeepScan2 As VReg
    Private WithEvents VMRegDeepScan3 As VReg
    Private WithEvents VMRegSoftwareKeySet As VReg
    Private WithEvents VMRegSoftwareKeySet2 As VReg
    Private WithEvents VMRegStartUPRunKey As VReg
    Private WithEvents VMRegUnistallManagers As VReg 'Key uninstall
    Private WithEvents VMRegHistoryFind As VReg
    Private WithEvents VMRegCUSTOM_Find As VReg


    Private INSTALERD() As String
    Private INSTALERD2() As String
    Private Mass As Integer
    Private Mass2 As Integer


    ''' <summary>
    ''' VMReg and VMReg1 follow the same WithEvents rule as the VReg fields above: replacing the
    ''' object rewires that field's handlers.
    ''' </summary>
    Private WithEvents VMReg As VReg
    Private WithEvents VMReg1 As VReg

    '---Auto Scan Software Control---
    Private SleepRefresh As Integer
    Private CurrentScan As Integer
    Private CurrentSubScan As Integer
    Private CurrentScan1 As Integer
    Private CurrentSubScan1 As Integer
    Private CustomRegFind As Integer

    ''' <summary>
    ''' These hold references to controls rather than copies of them, so code that writes to
    ''' LabelsName, ListViewName or ProgBarName changes whichever control was last assigned. Until
    ''' that assignment they are Nothing, and using them throws NullReferenceException.
    ''' </summary>
    Private LabelsName As Label
    Private ListViewName As ListView
    Private ProgBarName As ProgressBar
    Private ProgBarNameUM As ProgressBar
    Private LabelsNameCountErr As Label
    Private ListViewNameUM As ListView
    Private ListViewNameUM1 As ListView
    ''' <summary>
    ''' Member calls through a field typed Object are late-bound, so a misspelled member or an
    ''' unexpected object type fails only at run time, with MissingMemberException or
    ''' InvalidCastException.
    ''' </summary>
    Private ElementsName As Object

    ''' <summary>
    ''' Evaluated once, when the form is constructed, from the process token. Under UAC, a
    ''' non-elevated process of a user in the Administrators group gets False here, and the value
    ''' does not change until the program is started again elevated.
    ''' </summary>
    Private iAm As Boolean = New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
    Private sp As Integer

    '-----Частота обновления прогресс баров----
    Private PBh As Integer


#End Region


    Private LV1NotChange As Boolean
    ''' <summary>
    ''' A VB array size gives the upper bound, so TrI has nine slots, 0 to 8. Index 9 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private TrI(8) As String
    Private rsp As Boolean

    ''' <summary>
    ''' Container for non-control components such as timers and image lists. Components placed in it
    ''' share its lifetime when it is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The Function has an empty body because DllImport binds calls to SetWindowTheme in
    ''' uxtheme.dll, and Unicode marshals both strings as UTF-16. The return value is an HRESULT,
    ''' where 0 means success. Passing Nothing for a string argument sends a null pointer.
    ''' </summary>
    <System.Runtime.InteropServices.DllImportAttribute("uxtheme", EntryPoint:="SetWindowTheme", CharSet:=System.Runtime.InteropServices.CharSet.Unicode)> _
    Public Shared Function SetWindowTheme(ByVal hWnd As System.IntPtr, ByVal textSubAppName As String, ByVal textSubIdList As String) As Integer

    End Function

    ''' <summary>
    ''' Friend WithEvents lets designer-generated Handles clauses attach to these controls. Any code
    ''' in the same assembly can reach them.
    ''' </summary>
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As VTabControl
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView5 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Button25 As System.Windows.Forms.Button
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread through the message loop. Tick handlers can
    ''' therefore touch controls directly, but a long handler freezes the window, and ticks cannot
    ''' run while that thread is busy.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ScanButton As System.Windows.Forms.Button
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox30 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox29 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox28 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox27 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox26 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox23 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox22 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox21 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox20 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox19 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox25 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox24 As System.Windows.Forms.PictureBox
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents ListView9 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader27 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader28 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader29 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' A ContextMenuStrip appears only when it is assigned to a control's ContextMenuStrip property
    ''' or shown explicitly. Its ToolStripMenuItem fields raise Click through their WithEvents
    ''' handlers.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents Timer6 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer7 As System.Windows.Forms.Timer
    Friend WithEvents Timer8 As System.Windows.Forms.Timer
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents ListView7 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The ToolStripButton, label, separator and drop-down fields around here are items whose
    ''' container is a ToolStrip. An item removed from its owner's Items collection stops raising
    ''' clicks from the UI even though the field still holds it.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' ListView items take their icons from an assigned ImageList by ImageIndex or ImageKey.
    ''' Reordering or removing images in these lists changes which icon an existing index points to.
    ''' </summary>
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList5IconFile As System.Windows.Forms.ImageList
    Friend WithEvents ImageList5ForSrartUp As System.Windows.Forms.ImageList
    Friend WithEvents ImageListTab As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PictureBox37 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripDropDownButton4 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar8 As WindowsApplication1.PBar
    Friend WithEvents DescriptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Clicking a LinkLabel only raises LinkClicked. Nothing is opened unless a handler does it.
    ''' </summary>
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
End Class
