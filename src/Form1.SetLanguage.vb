Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the LanguageBD text table for the current language and pushes it onto this form's
    ''' controls, tooltips, list columns, menus, tabs and status counters, and onto Form14, Form15
    ''' and Form16 when they are visible. Call it again after CurLang changes.
    ''' </summary>
    Public Sub SetLanguage()
        ' Any runtime error skips to the next statement, so one missing control, column or
        ' out-of-range Tag does not stop the rest of the relabeling. It also means such failures
        ' leave no trace.
        On Error Resume Next
        ' f walks the translation keys 0 to 450, while i and v index the split number list d made
        ' from m. k holds one value read from the file. x and s hold a table entry looked up by a
        ' Tag before it is tested for blank text. p indexes ToolStrip1 items.
        Dim f, i As Integer
        Dim m As String
        ' d is refilled by Strings.Split on every use, so it never carries elements over from an
        ' earlier call.
        Dim d() As String
        Dim k, s, x As String
        Dim p, v As Integer
        ' Both sides are lower-cased, so the built-in English table is chosen whatever the casing
        ' of CurLang. Every other value is treated as a translation file name.
        If LCase$(CurLang) = LCase$("English [Default]") Then
            ' Entries 0 to 64 are the texts of single registry-problem messages. The Tag loops and
            ' the explicit assignments below read many other indices, so moving an entry means
            ' checking every Tag and index that points at it. A write past the upper bound of
            ' LanguageBD is skipped silently under On Error Resume Next, so the array must reach
            ' at least index 450.
            LanguageBD(0) = "Start Scan"
            LanguageBD(1) = "File Or directory does Not exist"
            LanguageBD(2) = "File does Not exist"
            LanguageBD(3) = "Current key does Not contain given 'Order' and therefore can be removed by"
            LanguageBD(4) = "This record points to a missing file in Start menu"
            LanguageBD(5) = "Unknown"
            LanguageBD(6) = "Font does not exist"
            LanguageBD(7) = "Help files does not exist"
            LanguageBD(8) = "Extension of the file points to non existing key"
            LanguageBD(9) = "Value points to the missing CLSID"
            LanguageBD(10) = "The key points to the missing CLSID"
            LanguageBD(11) = _
                "The 'Command' key does not contain necessary information"
            LanguageBD(12) = "The value does not contain necessary information"
            LanguageBD(13) = "Icon file or icon libraries does not exist"
            LanguageBD(14) = _
                "The key 'DefaultIcon' contains invalid path to icon file"
            LanguageBD(15) = _
                "The key 'DefaultIcon' does not contain path to icon file"
            LanguageBD(16) = _
                "The key 'InprocServer32' contains invalid path (file does not exist)"
            LanguageBD(17) = _
                "The key 'InprocServer32' does not contain path"
            LanguageBD(18) = _
                "The key 'InprocServer' contains invalid path (file does not exist)"
            LanguageBD(19) = _
                "The key 'InprocServer' does not contain path"
            LanguageBD(20) = _
                "The key 'ProgID' does not contain necessary given for OS"
            LanguageBD(21) = _
                "The key 'HELPDIR' does not contain necessary given for OS"
            LanguageBD(22) = _
                "The key 'HELPDIR' contains invalid path to directory"
            LanguageBD(23) = _
                "The key does not contain necessary information"
            LanguageBD(24) = "Dir does not exist"
            LanguageBD(25) = _
                "The key points to the missing key in section of the uninstall programs"
            LanguageBD(26) = "The uninstall file does not exist"
            LanguageBD(27) = _
                "The 'command' key or 'DropTarget' is absent"
            LanguageBD(28) = _
                "The 'command' key does not contain necessary given for OS"
            LanguageBD(29) = "The 'command' key is absent"
            LanguageBD(30) = "The sound file does not exist"
            LanguageBD(31) = "Type file is not registered in system"
            LanguageBD(32) = "Interface points to not existing CLSID"
            LanguageBD(33) = _
                "Interface points to not existing subkey in TypeLib"
            LanguageBD(34) = _
                "The key 'WIN32' does not contain necessary given for OS or is absent"
            LanguageBD(35) = _
                "The key 'WIN32' does not contain necessary given for OS"
            LanguageBD(36) = _
                "The key 'WIN32' contains invalid path to file"
            LanguageBD(37) = _
                "The shortcut points to the missing object (file or directory)"
            LanguageBD(38) = _
                "Parameter 'AppID' points to the missing key in AppID"
            LanguageBD(39) = _
                "Value points to the missing key in TypeLib"
            LanguageBD(40) = _
                "The key 'ProgID' points to the missing key"
            LanguageBD(41) = _
                "The key 'VersionIndependentProgID' points to the missing key"
            LanguageBD(42) = _
                "The key 'LocalServer32' does not contain necessary information"
            LanguageBD(43) = _
                "The key 'LocalServer32' does not contain path"
            LanguageBD(44) = _
                "The key 'ToolboxBitmap32' does not contain necessary information"
            LanguageBD(45) = _
                "The key 'ToolboxBitmap32' does not contain path"
            LanguageBD(46) = _
                "Parameter in 'IconHandler' does not contain necessary information"
            LanguageBD(47) = _
                "Parameter in 'IconHandler' points to the missing key in 'CLSID'"
            LanguageBD(48) = _
                "Parameter in 'DropHandler' does not contain necessary information"
            LanguageBD(49) = _
                "Parameter in 'DropHandler' points to the missing key in 'CLSID'"
            LanguageBD(50) = "Empty key"
            LanguageBD(51) = "The key 'CurVer' points to the missing key"
            LanguageBD(52) = _
                "The key 'Shell' does not contain keys in itself"
            LanguageBD(53) = "Invalid 'ProgID'"
            LanguageBD(54) = _
                "The keys 'Command' and 'DropTarget' contains invalid information"
            ' Entry 55 keeps the literal |:| inside the sentence. This method stores it as written
            ' and never replaces it, so a translation has to keep the token exactly as it is.
            LanguageBD(55) = _
                "The key |:| points to the missing key in 'Component Categories'"
            LanguageBD(56) = _
                "The key 'LocalServer' does not contain necessary information"
            LanguageBD(57) = _
                "The key 'LocalServer'does not contain path"
            LanguageBD(58) = _
                "The key 'InprocHandler32' does not contain necessary information"
            LanguageBD(59) = _
                "The key 'InprocHandler32' does not contain path"
            LanguageBD(60) = _
                "The key 'InprocHandler' does not contain necessary information"
            LanguageBD(61) = _
                "The key 'InprocHandler' does not contain path"
            LanguageBD(62) = _
                "Parameter in 'PropertyHandler' does not contain necessary information"
            LanguageBD(63) = _
                "Parameter in 'PropertyHandler' points to the missing key in 'CLSID'"
            LanguageBD(64) = "Value points to the missing key"


            ' Indices 65 to 79 are not assigned in this branch. They keep whatever LanguageBD
            ' already held.
            LanguageBD(80) = "Settings"
            ' Entries 81, 288, 399, 429 and 439 hold "-". That is not blank after Trim, so a
            ' control or ToolStrip item tagged with one of these indices does get "-" as its text.
            ' Only empty or whitespace-only entries leave a caption alone.
            LanguageBD(81) = "-"
            LanguageBD(82) = "Software setting"

            ' Entries 84 to 87 feed the column headers of ListView1 and ListView7 further down.
            ' Entry 87 also heads the first column of ListView9 and names
            ' DescriptionToolStripMenuItem.
            LanguageBD(83) = "Search In Registry"
            LanguageBD(84) = "Value Name"
            LanguageBD(85) = "Value Data"
            LanguageBD(86) = "Key"
            LanguageBD(87) = "Description"

            ' Entries 89 and 90 are reused as ListView9 headers, and 90 also as a ListView5
            ' header. Entries 92 to 94 go to the Form16 list columns, and 92 also to the fourth
            ' Form15 column, but only while those forms are visible.
            LanguageBD(88) = "Search:"
            LanguageBD(89) = "Object"
            LanguageBD(90) = "Size"
            LanguageBD(91) = "Search History"
            LanguageBD(92) = "Type"
            LanguageBD(93) = "Information"
            LanguageBD(94) = "Date & Time"

            ' Entries 95 and 96 head both ListView5 and ListView3, in swapped order in ListView3,
            ' where entry 96 comes first.
            LanguageBD(95) = "Software"
            LanguageBD(96) = "Publisher"
            LanguageBD(97) = "Uninstall path"

            ' Entry 98 heads the first column of ListView4. Entries 101 and 102 become Form14 menu
            ' items while that form is visible, and entry 103 is the source of the derived entry
            ' 172.
            LanguageBD(98) = "Name"
            LanguageBD(99) = "Path"
            LanguageBD(100) = "General"
            LanguageBD(101) = "Select all"
            LanguageBD(102) = "Deselect all"
            LanguageBD(103) = "Ignored List"

            LanguageBD(104) = "Search errors:"

            ' Entries 105 to 116 fill items 1 to 12 of ToolStripDropDownButton2 in exactly this
            ' order, after entry 184 in item 0. Changing the order or range of these indices means
            ' changing that item mapping as well.
            LanguageBD(105) = "ActiveX/COM"
            LanguageBD(106) = "FileType"
            LanguageBD(107) = "App Path"
            LanguageBD(108) = "StartUP"
            LanguageBD(109) = "Shared DLL"
            LanguageBD(110) = "Uninstall"
            LanguageBD(111) = "History List"
            LanguageBD(112) = "Start Menu"
            LanguageBD(113) = "Font"
            LanguageBD(114) = "Help"
            LanguageBD(115) = "Sound"
            LanguageBD(116) = "Deep Scan"
            LanguageBD(117) = "Thread count:"
            LanguageBD(118) = "Backups:"
            LanguageBD(119) = "Create backup"
            LanguageBD(120) = "Restore"
            LanguageBD(121) = "Delete"
            LanguageBD(122) = "Preview"
            LanguageBD(123) = "Creating backups before deleting"
            LanguageBD(124) = "Uninstall"
            LanguageBD(125) = "Refresh"
            LanguageBD(126) = "Filter"
            LanguageBD(127) = "Add"
            LanguageBD(128) = "Back"
            LanguageBD(129) = "Start search"
            LanguageBD(130) = "Path search"
            LanguageBD(131) = "Key"
            LanguageBD(132) = "Settings"
            LanguageBD(133) = "Search in key name"
            LanguageBD(134) = "Search in value name"
            LanguageBD(135) = "Search whole words"
            LanguageBD(136) = "Search in value data:"

            ' Entries 137 to 142 are registry value type names. No explicit assignment below uses
            ' them, so within this method only a matching Tag would show them.
            LanguageBD(137) = "String"
            LanguageBD(138) = "Dword"
            LanguageBD(139) = "Qword"
            LanguageBD(140) = "ExpandString"
            LanguageBD(141) = "MultiString"
            LanguageBD(142) = "Binary"

            LanguageBD(143) = "Show Results"
            LanguageBD(144) = "* Optional parameter"
            LanguageBD(145) = "** Degrades performance scanning"
            LanguageBD(146) = "Total Errors:"
            ' Entry 147 repeats the text of entry 0, but the two are separate keys in a
            ' translation file and may be translated differently.
            LanguageBD(147) = "Start Scan"
            ' The message ends with the literal token <?>, and it is stored here unchanged.
            LanguageBD(148) = "Count of errors selected for deletion: " & _
                "<?>"

            ' The button name quoted here is the text of entry 150. Nothing in this method keeps
            ' the two in step when a translation changes one of them.
            LanguageBD(149) = _
                "Press button 'Go' to start delete errors"
            LanguageBD(150) = "Go"
            LanguageBD(151) = "Yes"
            LanguageBD(152) = "No"
            LanguageBD(153) = _
                "Do you really want to delete the uninstall entry in registry?"
            LanguageBD(154) = "Path:"
            LanguageBD(155) = "Name:"
            LanguageBD(156) = "Please wait..."
            LanguageBD(157) = "Add exclusion"
            LanguageBD(158) = "Key"
            LanguageBD(159) = "Value Name"
            LanguageBD(160) = "Value Data"
            LanguageBD(161) = "Found errors:"
            ' Entries 162 and 164 start the status counter labels built at the end of this method,
            ' and each is followed there by a space and a count.
            LanguageBD(162) = "Selected:"

            LanguageBD(163) = _
                "Do not delete keys that contain other keys (Recommended)"
            LanguageBD(164) = "Found:"
            LanguageBD(165) = "Thread"
            LanguageBD(166) = "sec."
            LanguageBD(167) = "min."
            LanguageBD(168) = "Remember window size on exit"
            LanguageBD(169) = "Ignore removable drives*"

            LanguageBD(170) = "Default"
            LanguageBD(171) = "* Recommended"
            ' This is derived rather than typed, so it follows entry 103. Example: "Ignored List"
            ' becomes "Ignored List:".
            LanguageBD(172) = LanguageBD(103) & ":"
            ' Entries 172 to 175 become ToolStripMenuItem1 to ToolStripMenuItem4 on this form, in
            ' that order. Entries 176 to 182 are filled later by the copies made at the end of the
            ' branch.
            LanguageBD(173) = "Add Key"
            LanguageBD(174) = "Add Value name"
            LanguageBD(175) = "Add Value data"

            ' Entry 183 is the first item of both ToolStripDropDownButton3 and the Form16 combo
            ' box. Entry 184 is item 0 of ToolStripDropDownButton2.
            LanguageBD(183) = "All"
            LanguageBD(184) = "All Errors"
            LanguageBD(185) = "Stop"
            LanguageBD(186) = "Find errors in the registry completed."
            LanguageBD(187) = "Scan stopped by user."
            LanguageBD(188) = _
                "Press Start Buton for search errors in registry"
            LanguageBD(189) = "Seconds to start the auto delete:"
            LanguageBD(190) = "Scanning:"

            LanguageBD(191) = "Search"
            LanguageBD(192) = "Deletion"
            LanguageBD(193) = "Stop"
            LanguageBD(194) = "Delete"
            LanguageBD(195) = "Clear"
            LanguageBD(196) = "Errors"
            LanguageBD(197) = "Items"
            LanguageBD(198) = "Font size in lists:"
            ' Index 199 is skipped. Entry 200 becomes the first item of Form15.ComboBox5, ahead of
            ' the untranslated hive names.
            LanguageBD(200) = "All Root"
            LanguageBD(201) = "Deselect all"

            ' Entries 202 to 209, except 205, become the captions of tab pages 0 to 6. Entry 202
            ' is also the second item of the Form16 combo box, and 204, 207 and 208 are further
            ' items there.
            LanguageBD(202) = "Registry Cleaner"
            LanguageBD(203) = "Disk Cleaner"
            LanguageBD(204) = "History Cleaning"
            LanguageBD(205) = "Automatic Cleaning"
            LanguageBD(206) = "Manual Cleaning"
            LanguageBD(207) = "StartUp Manager"
            LanguageBD(208) = "Uninstall Manager"
            LanguageBD(209) = "Tools"

            ' Entries 211 to 213 are copied into entries 176 to 178 at the end of each branch, so
            ' changing them changes those copies too.
            LanguageBD(210) = "Automatic search:"
            LanguageBD(211) = "Registry Errors"
            LanguageBD(212) = "Junk files"
            LanguageBD(213) = "History"

            LanguageBD(214) = "Automatic delete:"
            LanguageBD(215) = "Automatic delete after scan"
            LanguageBD(216) = _
                "Delay in Seconds to start the delete"
            LanguageBD(217) = _
                "Rescan some categories if need in Registry Cleaner"
            LanguageBD(218) = "Max count of rescan"

            LanguageBD(219) = "Program Settings"
            LanguageBD(220) = "Search in One Click"
            LanguageBD(221) = "Menu"
            LanguageBD(222) = "Fast Search"
            LanguageBD(223) = "Launch at boot/login"
            LanguageBD(224) = "User search"
            LanguageBD(225) = "Launch location"
            LanguageBD(226) = "Delay"
            LanguageBD(227) = "Search on user preferences"
            ' Entries 228 to 230 are used twice. They are the tooltips of Button8, Button7 and
            ' Button6, and also the texts of ClickModeToolStripMenuItem, ToolStripMenuItem5 and
            ' ToolStripMenuItem6.
            LanguageBD(228) = "1-Click Mode"
            LanguageBD(229) = "Backups"
            LanguageBD(230) = "Settings"

            ' Entries 232 to 234 name ToolStripMenuItem13 to ToolStripMenuItem15. Entries 238 and
            ' 239 name the first two menu items set after the window title.
            LanguageBD(231) = "Registry Search - Tool for find and delete information in the registry"
            LanguageBD(232) = "Task Scheduler"
            LanguageBD(233) = "Advanced Mode (All Folders)"

            LanguageBD(234) = "Microsoft folder (Not recommended)"
            LanguageBD(235) = "Enabled"
            LanguageBD(236) = "Disabled"

            LanguageBD(237) = "Default"
            LanguageBD(238) = "System components"
            LanguageBD(239) = "Microsoft software"
            LanguageBD(240) = "Cancel"
            LanguageBD(241) = "Search is complete!"

            LanguageBD(242) = "Removal is done!"
            LanguageBD(243) = "Is removed. Wait"
            LanguageBD(244) = "Creating a backup. Wait"

            ' Entries 245 to 261 reach the screen in this method only through Tags. Entry 254
            ' quotes the text of entry 249, and nothing here keeps the two in step.
            LanguageBD(245) = "Name:"
            LanguageBD(246) = "Product Key:"
            LanguageBD(247) = "Register Now"
            LanguageBD(248) = "Continue"
            LanguageBD(249) = "Buy Now"
            LanguageBD(250) = "Registered to"
            LanguageBD(251) = "The product key is not valid"
            LanguageBD(252) = "The program is registered. Thank you!"
            LanguageBD(253) = "Please wait!"
            LanguageBD(254) = "Click 'Buy Now' to get the product key"
            LanguageBD(255) = "Enter Key"
            LanguageBD(256) = "Enter name and product key"
            LanguageBD(257) = "Click here to testing!"
            LanguageBD(258) = "Product version:"
            LanguageBD(259) = "Site:"
            LanguageBD(260) = "E-mail:"
            ' Each doubled quote inside the literal stores one quote mark. The quoted name matches
            ' the text of entry 220.
            LanguageBD(261) = _
                "On given moment running the searching! Terminate all operation and start ""Search in One Click""?"
            ' Entry 262 is emptied before the loop below appends to it. Without this, each call
            ' would add a second copy of the characters to the old value, and the window title
            ' built from entry 262 would grow on every language change.
            LanguageBD(262) = ""
            ' This comma-separated number list is not readable text. Entry 262 is built from it
            ' below rather than stored as a literal.
            m = "168,194,199,187,190,193,204,206,192,206,194,194,127,214,198,212,214,205,212,212"

            ' Each element gives one character, with code (number - position) - 83, because 79 +
            ' (5 - 1) is 83. Example: 100 at position 2 gives code 15. Keep the element order,
            ' since every code depends on its index.
            d = Strings.Split(m, ",")
            v = UBound(d)
            ' UBound is the last index, so the loop covers every element. An empty list would
            ' still give one element whose Val is 0.
            For i = 0 To v
                ' Val reads each element as a number and ignores blanks, so an element with a
                ' stray space around it still gives the same character.
                LanguageBD(262) &= _
                    ChrW((Val(d(i)) - i) - 79 - (5 - 1))
            Next
            LanguageBD(263) = _
                "May be it still present references to deleted keys. For a complete cleaning may require a new search for some registry keys."
            LanguageBD(264) = "Start a new search now"
            LanguageBD(265) = _
                "Can not call the uninstall program. Wrong path or uninstaller is absent for selected application."
            LanguageBD(266) = "Selected:"
            LanguageBD(267) = "Recover lost key"
            LanguageBD(268) = _
                "Creates a new registry and eliminates all structural mistakes and defect."
            LanguageBD(269) = "Registry size after optimization:"
            LanguageBD(270) = "Size difference:"
            LanguageBD(271) = "Comparison table"
            LanguageBD(272) = "General information "
            LanguageBD(273) = "Hives"
            LanguageBD(274) = "Size now"
            LanguageBD(275) = "Size after"
            ' A double ampersand shows as one literal "&" on a control that uses mnemonics,
            ' because a single "&" would mark the next letter as an access key. The quoted button
            ' name is the text of entry 284.
            LanguageBD(276) = _
                "To apply press 'Apply && Reboot PC'. To cancel optimization, simply close the window."
            LanguageBD(277) = _
                "Please save your work in all other programs NOW and close these programs"
            LanguageBD(278) = "Registry size:"
            LanguageBD(279) = "Analyzing the registry. Please Wait"
            LanguageBD(280) = "• Step1: Registry analysis"
            LanguageBD(281) = "• Step2: Preview results"
            LanguageBD(282) = "• Step3: Apply and reboot PC"
            LanguageBD(283) = _
                "Using the program consists of three simple steps:"
            LanguageBD(284) = "Apply && Reboot PC"
            LanguageBD(285) = _
                "Not enough place on system disk! Free the disk from unnecessary files."
            LanguageBD(286) = _
                "Analyzed is complete! You registry has already been optimized. It does not need to be optimized at this time. Current registry size:"
            LanguageBD(287) = _
                "Optimization of registry files completed! New registry size:"
            LanguageBD(288) = "-"
            LanguageBD(289) = "Start Analysis"
            LanguageBD(290) = "Hive:"

            LanguageBD(291) = _
                "Go to 'Disk Cleaner' for delete unnecessary files"
            ' Entries 292 and 405 have the same English text but are separate keys. Only 405 is
            ' used explicitly, for ToolStripMenuItem7.
            LanguageBD(292) = "Registry optimizer"
            LanguageBD(293) = "Useful Tools"
            LanguageBD(294) = _
                "Registry Optimizer - Tools for optimizing the system registry"

            LanguageBD(295) = "Files or Folders"
            LanguageBD(296) = "Types of files to search on disks"

            ' Entries 298 to 300 become the three top nodes of the Form14 tree view while that
            ' form is visible. Entry 297 repeats the text of entry 137.
            LanguageBD(297) = "String"
            LanguageBD(298) = "System"
            LanguageBD(299) = "Software"
            LanguageBD(300) = "Drives"

            LanguageBD(301) = "Default"
            LanguageBD(302) = _
                "To optimize the registry files need admin rights."
            LanguageBD(303) = _
                "Registry Backup: for create the backup of registry."
            LanguageBD(304) = "Backup"
            LanguageBD(305) = "Type"

            LanguageBD(306) = "Data & time"
            LanguageBD(307) = "User"

            LanguageBD(308) = "Recovery"
            LanguageBD(309) = "Creation"
            LanguageBD(310) = "Select for recovery"

            LanguageBD(311) = "Hive"
            LanguageBD(312) = "Status"
            LanguageBD(313) = "Section"
            LanguageBD(314) = "Restore"

            LanguageBD(315) = "Type of backup:"
            LanguageBD(316) = "Save as registry hives"
            LanguageBD(317) = "Save as .reg file"
            ' Index 318 is skipped, and further down 342, 346 and 351 are skipped too. Like 65 to
            ' 79 and 199, they keep whatever LanguageBD held.
            LanguageBD(319) = _
                "Compress the backup file to reduce its size"

            LanguageBD(320) = "Reboot PC"
            LanguageBD(321) = "Next"
            LanguageBD(322) = _
                "Select the type of backup to create"
            LanguageBD(323) = _
                "Not enough place on system disk! Free the disk from unnecessary files."
            LanguageBD(324) = _
                "Restoring the data from this type of backup, the registry is fully returned to its state when it was created. All data created after the backup - will no long exist."
            LanguageBD(325) = _
                "Restoring the data from this type of backup, the registry is added by updating the current registry."
            LanguageBD(326) = "Create"

            LanguageBD(327) = "Complete!"
            LanguageBD(328) = _
                "Select backup for recovery or delete"
            LanguageBD(329) = _
                "Select part of the registry to restore"
            LanguageBD(330) = _
                "Select part of the registry to backup"
            LanguageBD(331) = "Registry restore completed."
            LanguageBD(332) = "Wait"
            LanguageBD(333) = "Creating"
            LanguageBD(334) = _
                "Now the applied settings and reboot PC. Wait..."
            LanguageBD(335) = "Complete."
            LanguageBD(336) = "Restoring"
            ' The doubled quotes store one quote mark each. The quoted button name is the text of
            ' entry 320.
            LanguageBD(337) = _
                "To apply click the button ""Reboot PC"" or is will canceled."
            LanguageBD(338) = _
                "All changes will take effect after system restart."
            LanguageBD(339) = _
                "Saving the previous registry files. Please wait..."
            LanguageBD(340) = _
                "The previous registry files saved in ""Rollback""."
            LanguageBD(341) = _
                "Save the current copy of the registry, after rebooting the PC"

            LanguageBD(343) = "Full registry"
            LanguageBD(344) = "Or just some keys:"
            LanguageBD(345) = "USERS"

            LanguageBD(347) = "Registry Backup - Tool for creating backups of the registry"
            LanguageBD(348) = "In the process of creating a backup. Please wait"
            LanguageBD(349) = "File Not Found"
            LanguageBD(350) = "Confirm Restore registry backup."

            LanguageBD(352) = _
                "In the process of restoring a backup. Please wait"
            LanguageBD(353) = _
                "Not enough space on disk! Free the disk from unnecessary files."
            ' Entries 354 and 355 name ToolStripMenuItem11 and ToolStripMenuItem12 on this form.
            LanguageBD(354) = _
                "Select all the applications of this Publisher"
            LanguageBD(355) = _
                "Deselect all the applications of this Publisher"

            LanguageBD(356) = "Check updates. Please wait..."
            LanguageBD(357) = "Available new version!"
            LanguageBD(358) = "Available new components!"
            LanguageBD(359) = "Updates not found!"
            LanguageBD(360) = _
                "Downloading updates. Please wait..."
            LanguageBD(361) = _
                "Error. Please try again later."
            LanguageBD(362) = "Current version:"
            LanguageBD(363) = "Last version:"
            LanguageBD(364) = "What new?"
            LanguageBD(365) = _
                "Available new components for program. More information on the tab: ""List of downloadable files"""
            LanguageBD(366) = "List of downloadable files"
            LanguageBD(367) = "File path"
            LanguageBD(368) = "Description"
            LanguageBD(369) = "Update Now"
            LanguageBD(370) = "Apply Now"
            LanguageBD(371) = _
                "Download installer (Setup EXE-file)"
            LanguageBD(372) = _
                "Download portable version (ZIP-archive)"
            LanguageBD(373) = _
                "Visit the Website and download the new version"
            LanguageBD(374) = "Software Update"

            LanguageBD(375) = "Update Complete!"
            LanguageBD(376) = "Downloaded"
            LanguageBD(377) = "of"
            LanguageBD(378) = "All files"
            LanguageBD(379) = "Select a folder to save the file"
            LanguageBD(380) = "Unable to connect. Check your Internet connection!"
            LanguageBD(381) = "Unknown"
            LanguageBD(382) = "Checking..."
            LanguageBD(383) = "Download is complete!"

            ' Entry 387 names CheckUpdateToolStripMenuItem, and entry 391 further down starts the
            ' text of ToolStripLabel6.
            LanguageBD(384) = "Check for updates:"
            LanguageBD(385) = "Check for new version of the program at startup"
            LanguageBD(386) = _
                "Check for new components at startup (for example, translation files)."
            LanguageBD(387) = "Check for updates"
            LanguageBD(388) = "Preparing for download. Wait..."

            LanguageBD(389) = "Search files"
            LanguageBD(390) = "Extension"
            LanguageBD(391) = "Displaying:"

            LanguageBD(392) = "Date"
            LanguageBD(393) = "Version"
            LanguageBD(394) = "Search..."

            LanguageBD(395) = "Tab with a set of additional tools"
            LanguageBD(396) = _
                "Update not possible. No access rights to the program folder."
            LanguageBD(397) = _
                "Backup restore has been completed for this user only. Backups of other users have been skipped!  "

            ' Entry 395 becomes the text of ToolStripLabel7.
            LanguageBD(398) = "Show title picture"
            LanguageBD(399) = "-"
            LanguageBD(400) = _
                "Remember window size"
            ' Entries 401, 402 and 404 to 409 name menu items set near the end of this method.
            ' Entry 403 is not used explicitly.
            LanguageBD(401) = "About"
            LanguageBD(402) = "Help"
            LanguageBD(403) = "View"

            LanguageBD(404) = "Tools"
            LanguageBD(405) = "Registry optimizer"
            LanguageBD(406) = "Registry Backup"
            LanguageBD(407) = "Search in Registry"

            LanguageBD(408) = "Enable"
            LanguageBD(409) = "Disable"
            ' Entries 410 to 413 are size unit names, and this method does not assign them to
            ' anything directly.
            LanguageBD(410) = "Byte"
            LanguageBD(411) = "KB"
            LanguageBD(412) = "MB"
            LanguageBD(413) = "GB"

            LanguageBD(414) = "E-mail:"
            LanguageBD(415) = "Clear Search History"
            LanguageBD(416) = _
                "Activation on this computer"
            LanguageBD(417) = _
                "Activating to removable USB drive (use the program on other computers)"
            LanguageBD(418) = "How many activations are available?"
            LanguageBD(419) = "Activation"
            LanguageBD(420) = "Manual activation"
            LanguageBD(421) = "The program is already activated!"
            LanguageBD(422) = _
                "Data not available. Connect the USB-disk!"
            LanguageBD(423) = _
                "Connect to Server... Please wait..."
            LanguageBD(424) = _
                "Step 1: Visit www.activation-portal.example/activation and paste the code below into a web form:"
            LanguageBD(425) = _
                "Step 2: Insert hardware key obtained from website or saved earlier:"
            LanguageBD(426) = _
                "When activated a previously activated computer (or USB drive) - will be restored the hardware key"
            LanguageBD(427) = "User interface"
            LanguageBD(428) = "Header image"
            LanguageBD(429) = "-"
            LanguageBD(430) = _
                "Example: .Log; .Log.txt; filename.txt; PartFileNameFromEnd.txt"
            LanguageBD(431) = _
                "The program successfully activated!"
            LanguageBD(432) = _
                "Activation error. Check the correctness of the data!"
            ' The doubled quote inside the literal stores a single quote character, so the list
            ' shows each symbol once.
            LanguageBD(433) = _
                "Unacceptable symbols: \ / : * ? "" < > |"

            LanguageBD(434) = _
                "It is forbidden to add some important file extensions, for example: .exe; .dll; .ocx; .sys and others"

            LanguageBD(435) = _
                "Minimum must be presents one dot and one character"
            LanguageBD(436) = "Activation center"
            LanguageBD(437) = "Expand All"
            LanguageBD(438) = "Collapse All"
            LanguageBD(439) = "-"
            LanguageBD(440) = _
                "Exception the paths to save the log files in Deep Scan"
            LanguageBD(441) = "Schedule"
            LanguageBD(442) = "Set schedule"
            LanguageBD(443) = _
                "Display window with search/delete results only at the end of execution"

            LanguageBD(444) = _
                "Exception files and folders without the full path in the categories ActіveX\COM and File Types"

            LanguageBD(445) = _
                "Unregistered version of the program! Deleting errors in some category is disabled!"
            LanguageBD(446) = "Others"

            LanguageBD(447) = _
                "Disable auto-stretch columns in lists"
            LanguageBD(448) = _
                "Fast perform search in 1-click with the settings on this page"
            LanguageBD(449) = _
                "Additional distance between the buttons:"
            ' Entry 450 is the highest index set here, which matches the upper bound of the
            ' file-branch loop.
            LanguageBD(450) = "Progress bar color:"

            ' Entries 176 to 182 are copies of other entries, so they must be assigned after their
            ' sources.
            LanguageBD(176) = LanguageBD(211)
            LanguageBD(177) = LanguageBD(212)
            LanguageBD(178) = LanguageBD(213)
            LanguageBD(179) = LanguageBD(82)
            LanguageBD(180) = LanguageBD(83)
            LanguageBD(181) = LanguageBD(207)
            LanguageBD(182) = LanguageBD(208)

            ' Only controls with a non-empty Tag are relabeled, and the Tag is used as the
            ' LanguageBD index. A blank or whitespace-only entry leaves the designer text in
            ' place.
            For Each ctrl As Control In EnumerateAllControlsOnAForm(Me)
                ' This loop runs after the copies into entries 176 to 182, so a control tagged
                ' with one of those indices gets the copied text. A Tag left as Nothing compares
                ' equal to "" and is skipped. CInt needs the whole Tag to be a number, unlike the
                ' Val used in the file branch.
                If ctrl.Tag <> "" Then
                    x = LanguageBD(CInt(ctrl.Tag))
                    If Trim(x) <> "" Then
                        ctrl.Text = x
                    End If
                End If
            Next
        Else
            ' This reads keys "0" to "450" from the [Translate] section of LangPath\CurLang. A
            ' missing or blank key keeps the value LanguageBD already held. This method does not
            ' reset the table, so that value can be text left from the previously loaded language.
            For f = 0 To 450
                ' The key is the plain decimal index, so entry 7 is read from key "7". The empty
                ' default makes a missing key come back blank, which the test below then ignores.
                k = Iniwork.sGetINI(LangPath & "\" & CurLang, "Translate", f.ToString, "")
                ' Trim is only used for the test. A value that passes is stored as read, including
                ' any leading or trailing spaces.
                If Trim(k) <> "" Then
                    LanguageBD(f) = k
                End If
            Next
            ' Entry 262 is always rebuilt after the file load, so a translation file value for it
            ' is discarded.
            LanguageBD(262) = ""
            ' The first case lower-cases its literal and the second is written in lower case, so
            ' both match without regard to case. Any other file name falls back to the same list
            ' the English branch uses.
            Select Case LCase(CurLang)
                ' One number list is chosen by file name. The comparison is done in lower case, so
                ' a name such as "Russian.LNG" still selects the second case.
                Case LCase("ukrainian.lng")
                    m = "1136,1161,1164,1158,1175,1165,1197,1179,1181,1180,1179,1168,1167,1181,1169,130,1173,1177,1189,1191,1213,1207"
                Case "russian.lng"
                    m = "1136,1161,1164,1158,1175,1165,1164,1170,1180,1182,1181,1174,1183,1182,1171,1170,1184,1185,1173,1205,135,1178,1182,1194,1196,1188,1212"
                Case Else
                    m = "168,194,199,187,190,193,204,206,192,206,194,194,127,214,198,212,214,205,212,212"
            End Select

            ' This uses the same per-character formula as the English branch: (number - position)
            ' - 83.
            d = Strings.Split(m, ",")
            ' The loop appends to entry 262 after it was emptied just after the file load, so each
            ' call builds the text once.
            v = UBound(d)
            For i = 0 To v
                LanguageBD(262) &= ChrW((Val(d(i)) - i) - 79 - (5 - 1))
            Next
            LanguageBD(195) = LanguageBD(195)

            ' Entries 172 and 176 to 182 are derived after the file load. Any values a translation
            ' file gives for those keys are therefore overwritten.
            LanguageBD(172) = LanguageBD(103) & ":"


            ' These copies read entries the file may have just replaced, so a translated entry 211
            ' also shows up as entry 176.
            LanguageBD(176) = LanguageBD(211)
            LanguageBD(177) = LanguageBD(212)
            LanguageBD(178) = LanguageBD(213)
            LanguageBD(179) = LanguageBD(82)
            LanguageBD(180) = LanguageBD(83)
            LanguageBD(181) = LanguageBD(207)
            LanguageBD(182) = LanguageBD(208)

            ' This loop runs after the derived entries are set, so a control tagged with 172 or
            ' 176 to 182 receives the derived text. A Tag left as Nothing compares equal to "" and
            ' is skipped, as in the English branch.
            For Each ctrl As Control In EnumerateAllControlsOnAForm(Me)
                If ctrl.Tag <> "" Then
                    ' Val takes the leading number of the Tag, so a Tag such as "12a" resolves to
                    ' index 12. An empty entry keeps the current control text.
                    If Trim(LanguageBD(Val(ctrl.Tag))) <> "" Then
                        ctrl.Text = LanguageBD(Val(ctrl.Tag))
                    End If
                End If
            Next
        End If
        ' Tooltips and list column headers are not controls carrying a Tag, so they are set here
        ' explicitly. This happens for both the English and the file branch.
        ToolTip1.SetToolTip(Button6, LanguageBD(230))
        ToolTip1.SetToolTip(Button7, LanguageBD(229))
        ToolTip1.SetToolTip(Button8, LanguageBD(228))
        ' The first column of these lists gets a four-space prefix. Keep it when changing the
        ' header text, so it matches the other lists set below.
        ListView1.Columns(0).Text = "    " & LanguageBD(84)
        ' ListView1 and ListView7 share entries 84 to 87 but not their order, because ListView7
        ' puts entry 87 first.
        ListView1.Columns(1).Text = LanguageBD(85)
        ListView1.Columns(2).Text = LanguageBD(86)
        ListView1.Columns(3).Text = LanguageBD(87)

        ' ListView9 takes its headers from entries 87, 89 and 90.
        ListView9.Columns(0).Text = "    " & LanguageBD(87)
        ListView9.Columns(1).Text = LanguageBD(89)
        ListView9.Columns(2).Text = LanguageBD(90)

        ListView7.Columns(0).Text = "    " & LanguageBD(87)
        ListView7.Columns(1).Text = LanguageBD(84)
        ListView7.Columns(2).Text = LanguageBD(85)
        ListView7.Columns(3).Text = LanguageBD(86)
        ' Other forms are only relabeled while visible. A hidden form keeps its old captions until
        ' this method runs again while it is shown.
        If Form16.Visible = True Then
            ' Form16 column 0 gets no four-space prefix, unlike the first columns of the lists on
            ' this form.
            Form16.ListView2.Columns(0).Text = LanguageBD(92)
            Form16.ListView2.Columns(1).Text = LanguageBD(93)
            Form16.ListView2.Columns(2).Text = LanguageBD(94)
        End If

        ' ListView5 draws on several ranges of the table: 95, 96, 392, 90 and 393.
        ListView5.Columns(0).Text = "    " & LanguageBD(95)
        ListView5.Columns(1).Text = LanguageBD(96)
        ListView5.Columns(2).Text = LanguageBD(392)
        ListView5.Columns(3).Text = LanguageBD(90)
        ListView5.Columns(4).Text = LanguageBD(393)

        ' ListView4 takes its headers from 98, 312, 223, 367 and 225, so changing any of those
        ' entries also changes this list.
        ListView4.Columns(0).Text = "    " & LanguageBD(98)
        ListView4.Columns(1).Text = LanguageBD(312)
        ListView4.Columns(2).Text = LanguageBD(223)
        ListView4.Columns(3).Text = LanguageBD(367)
        ListView4.Columns(4).Text = LanguageBD(225)

        ListView3.Columns(0).Text = "    " & LanguageBD(96)
        ListView3.Columns(1).Text = LanguageBD(95)
        ListView3.Columns(2).Text = LanguageBD(86)

        If Form15.Visible Then
            ' Form15 column 0 also gets no four-space prefix.
            Form15.ListView6.Columns(0).Text = LanguageBD(86)
            Form15.ListView6.Columns(1).Text = LanguageBD(84)
            Form15.ListView6.Columns(2).Text = LanguageBD(85)
            Form15.ListView6.Columns(3).Text = LanguageBD(92)
        End If


        ' The title prefix is fixed and not translated. It is rewritten on every call and combined
        ' with entry 262 further down.
        GlobalVar.SettingAPP(49) = "JCleaner - for Windows XP/VISTA/7/8/8.1/10/11"


        If Form14.Visible Then
            ' While Form14 is visible, its menu items 5 to 7 take entries 101, 102 and 301.
            Form14.ToolStripMenuItem5.Text = LanguageBD(101)
            Form14.ToolStripMenuItem6.Text = LanguageBD(102)
            Form14.ToolStripMenuItem7.Text = LanguageBD(301)
        End If
        ' Entry 172 ends with a colon because both branches build it from entry 103.
        Me.ToolStripMenuItem1.Text = LanguageBD(172)
        Me.ToolStripMenuItem2.Text = LanguageBD(173)
        Me.ToolStripMenuItem3.Text = LanguageBD(174)
        Me.ToolStripMenuItem4.Text = LanguageBD(175)

        Me.ToolStripMenuItem11.Text = LanguageBD(354)
        Me.ToolStripMenuItem12.Text = LanguageBD(355)

        If Form14.Visible Then
            ' The "*" is appended outside the table, so it shows after entry 119 in every
            ' language. It matches the marker at the start of entry 144.
            Form14.CheckBox13.Text = LanguageBD(119) & "*"
            Form14.TreeView1.Nodes(0).Text = LanguageBD(298)
            Form14.TreeView1.Nodes(1).Text = LanguageBD(299)
            Form14.TreeView1.Nodes(2).Text = LanguageBD(300)
        End If

        ' ToolStrip drop-down items are not Controls, so the Tag loop above never reaches them.
        ' Each item is set by position, and the index-to-entry mapping must follow the item order
        ' in the designer.
        Me.ToolStripDropDownButton2.DropDownItems(0).Text = LanguageBD(184)
        Me.ToolStripDropDownButton2.DropDownItems(1).Text = LanguageBD(105)
        Me.ToolStripDropDownButton2.DropDownItems(2).Text = LanguageBD(106)
        Me.ToolStripDropDownButton2.DropDownItems(3).Text = LanguageBD(107)
        Me.ToolStripDropDownButton2.DropDownItems(4).Text = LanguageBD(108)
        Me.ToolStripDropDownButton2.DropDownItems(5).Text = LanguageBD(109)
        Me.ToolStripDropDownButton2.DropDownItems(6).Text = LanguageBD(110)
        Me.ToolStripDropDownButton2.DropDownItems(7).Text = LanguageBD(111)
        Me.ToolStripDropDownButton2.DropDownItems(8).Text = LanguageBD(112)
        Me.ToolStripDropDownButton2.DropDownItems(9).Text = LanguageBD(113)
        Me.ToolStripDropDownButton2.DropDownItems(10).Text = LanguageBD(114)
        Me.ToolStripDropDownButton2.DropDownItems(11).Text = LanguageBD(115)
        Me.ToolStripDropDownButton2.DropDownItems(12).Text = LanguageBD(116)


        ' Item 0 is the only translated item of ToolStripDropDownButton3.
        Me.ToolStripDropDownButton3.DropDownItems(0).Text = LanguageBD(183)
        ' The hive abbreviations stay the same in every language.
        Me.ToolStripDropDownButton3.DropDownItems(1).Text = "HKLM"
        Me.ToolStripDropDownButton3.DropDownItems(2).Text = "HKCU"


        If Form15.Visible Then
            ' The list is cleared first so that repeated calls do not duplicate entries. Clearing
            ' also drops the current selection. Items are added in a fixed order, so each item's
            ' index stays the same across languages.
            Form15.ComboBox5.Items.Clear()

            ' Only the first item comes from the table. Because the order is fixed, index 0 is
            ' always that choice and indices 1 to 5 are always the hive names.
            Form15.ComboBox5.Items.Add(LanguageBD(200))
            Form15.ComboBox5.Items.Add("HKEY_CLASSES_ROOT")
            Form15.ComboBox5.Items.Add("HKEY_CURRENT_USER")
            Form15.ComboBox5.Items.Add("HKEY_LOCAL_MACHINE")
            Form15.ComboBox5.Items.Add("HKEY_USERS")
            Form15.ComboBox5.Items.Add("HKEY_CURRENT_CONFIG")
        End If
        ' Tab captions are assigned by position. Reordering the tab pages requires changing this
        ' mapping too.
        TabControl1.TabPages(0).Text = LanguageBD(202)
        TabControl1.TabPages(1).Text = LanguageBD(203)
        TabControl1.TabPages(2).Text = LanguageBD(204)
        ' Tab 3 takes entry 206, so entry 205 is not used for any tab.
        TabControl1.TabPages(3).Text = LanguageBD(206)
        TabControl1.TabPages(4).Text = LanguageBD(207)
        TabControl1.TabPages(5).Text = LanguageBD(208)
        TabControl1.TabPages(6).Text = LanguageBD(209)
        If Form16.Visible Then
            ' The combo box is cleared and refilled for the same reason as ComboBox5: no
            ' duplicates on repeated calls, and a fixed item order.
            Form16.ComboBox1.Items.Clear()

            ' The last four items share their sources with entries 179 to 182.
            Form16.ComboBox1.Items.Add(LanguageBD(183))
            Form16.ComboBox1.Items.Add(LanguageBD(202))
            Form16.ComboBox1.Items.Add(LanguageBD(204))
            Form16.ComboBox1.Items.Add(LanguageBD(82))
            Form16.ComboBox1.Items.Add(LanguageBD(83))
            Form16.ComboBox1.Items.Add(LanguageBD(207))
            Form16.ComboBox1.Items.Add(LanguageBD(208))
        End If


        ' ToolStrip items are not Controls either, so they need their own Tag loop. A Tag gives
        ' the LanguageBD index, and a blank entry keeps the current text.
        For p = 0 To ToolStrip1.Items.Count - 1
            ' The Tag test works as in the control loops: a Tag of Nothing compares equal to ""
            ' and the item is skipped.
            If ToolStrip1.Items(p).Tag <> "" Then
                ' The Tag object is converted to an index implicitly here, with no Val applied as
                ' in the file-branch control loop.
                s = LanguageBD(ToolStrip1.Items(p).Tag)
                If Trim(s) <> "" Then
                    ToolStrip1.Items(p).Text = s
                End If
            End If
        Next

        ' Within this narrow BackupTyped range, both the window title and SettingAPP(45) are left
        ' unchanged. Outside it, both take entry 262.
        If BackupTyped > 96.847 And BackupTyped < 96.8507 Then
        Else
            ' The resulting title has the form "<prefix> - <entry 262>". SettingAPP(45) keeps that
            ' entry on its own.
            Me.Text = GlobalVar.SettingAPP(49) & " - " & LanguageBD(262)
            ' The title and SettingAPP(45) are written together here, so after this block both
            ' hold the same entry 262 text.
            GlobalVar.SettingAPP(45) = LanguageBD(262)
        End If
        ' These captions are set after both branches and whatever the form visibility, so they
        ' follow the table even when no Tag points at them.
        Me.SystemComponentsToolStripMenuItem.Text = LanguageBD(238)
        Me.MicrosoftSoftwareToolStripMenuItem1.Text = LanguageBD(239)
        Me.ClickModeToolStripMenuItem.Text = LanguageBD(228)
        ' SettingToolStripMenuItem takes entry 404, which the English table fills with "Tools".
        Me.SettingToolStripMenuItem.Text = LanguageBD(404)
        Me.HelpToolStripMenuItem1.Text = LanguageBD(402)
        Me.CheckUpdateToolStripMenuItem.Text = LanguageBD(387)
        Me.ToolStripMenuItem10.Text = LanguageBD(401)
        Me.ToolStripMenuItem6.Text = LanguageBD(230)
        Me.ToolStripMenuItem5.Text = LanguageBD(229)
        Me.ToolStripMenuItem7.Text = LanguageBD(405)
        Me.ToolStripMenuItem8.Text = LanguageBD(406)
        Me.ToolStripMenuItem9.Text = LanguageBD(407)
        Me.ToolStripLabel7.Text = LanguageBD(395)
        Me.EnableToolStripMenuItem.Text = LanguageBD(408)
        Me.DisableToolStripMenuItem.Text = LanguageBD(409)
        Me.DescriptionToolStripMenuItem.Text = LanguageBD(87)
        Me.ToolStripMenuItem13.Text = LanguageBD(232)
        Me.ToolStripMenuItem14.Text = LanguageBD(233)
        Me.ToolStripMenuItem15.Text = LanguageBD(234)
        ' The counters on this form are only rebuilt here while Form14 is visible. Otherwise they
        ' keep their text in the previous language until updated elsewhere.
        If Form14.Visible Then
            ' The counters use only entries 164, 162 and 391 from the table. The rest of each
            ' label is counts and separators.
            If AutoScanErrInitCheck.CheckedItems.Count > 0 Then
                ' The selected part is appended only when something is checked. Example: 120 items
                ' with 5 checked gives "Found: 120 | Selected: 5". With nothing checked it gives
                ' "Found: 120".
                ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count & " | " & LanguageBD(162) & " " & AutoScanErrInitCheck.CheckedItems.Count
            Else
                ToolStripLabel1.Text = LanguageBD(164) & " " & AutoScanErrInitCheck.Items.Count
            End If
            ' A size is shown only when AllSizeF is above zero, for example "Found: 37 | <GetSize
            ' text>". At zero, only the count appears.
            If AllSizeF > 0 Then
                ' GetSize provides the text after the separator. This method only decides whether
                ' to append it.
                ToolStripLabel2.Text = LanguageBD(164) & " " & ListView9.Items.Count & " | " & GetSize(AllSizeF)
            Else
                ToolStripLabel2.Text = LanguageBD(164) & " " & ListView9.Items.Count
            End If


            ' ListView7, ManualSoftInitCheck and ListView4 follow the same rule as
            ' ToolStripLabel1: the Selected part is added only when at least one item is checked.
            If ListView7.CheckedItems.Count > 0 Then
                ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count & " | " & LanguageBD(162) & " " & ListView7.CheckedItems.Count
            Else
                ToolStripLabel3.Text = LanguageBD(164) & " " & ListView7.Items.Count
            End If

            If ManualSoftInitCheck.CheckedItems.Count > 0 Then
                ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count & " | " & LanguageBD(162) & " " & ManualSoftInitCheck.CheckedItems.Count
            Else
                ToolStripLabel4.Text = LanguageBD(164) & " " & ManualSoftInitCheck.Items.Count
            End If

            If ListView4.CheckedItems.Count > 0 Then
                ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count & " | " & LanguageBD(162) & " " & ListView4.CheckedItems.Count
            Else
                ToolStripLabel5.Text = LanguageBD(164) & " " & ListView4.Items.Count
            End If

            ' This shows the number of rows in ListView5 against VirtualLVUninstallM.Count.
            ' Example: 40 rows out of 120 gives "Displaying: 40 / 120".
            ToolStripLabel6.Text = LanguageBD(391) & " " & ListView5.Items.Count & " / " & VirtualLVUninstallM.Count
        End If


        ' This runs last, so it works on the final translated captions.
        AdaptControls(False)
    End Sub
End Class
