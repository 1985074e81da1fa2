Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SystemComponentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MicrosoftSoftwareToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EnableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClickModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ProgressBar2 As WindowsApplication1.PBar
    Friend WithEvents TextBox3 As WindowsApplication1.TextboxJ
    Friend WithEvents TextBox2 As WindowsApplication1.TextboxJ
    Friend WithEvents ProgressBar6 As WindowsApplication1.PBar
    Friend WithEvents ProgressBar5 As WindowsApplication1.PBar
    Friend WithEvents ProgressBar4 As WindowsApplication1.PBar
    Friend WithEvents ProgressBar7 As WindowsApplication1.PBar
    Friend WithEvents ProgressBar3 As WindowsApplication1.PBar
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClickModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SystemComponentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MicrosoftSoftwareToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.TabControl1 = New WindowsApplication1.VTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListView9 = New System.Windows.Forms.ListView()
        Me.ListView7 = New System.Windows.Forms.ListView()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.ListView4 = New System.Windows.Forms.ListView()
        Me.ListView5 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader27 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader28 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader29 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader24 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox19 = New System.Windows.Forms.PictureBox()
        Me.PictureBox20 = New System.Windows.Forms.PictureBox()
        Me.PictureBox21 = New System.Windows.Forms.PictureBox()
        Me.PictureBox22 = New System.Windows.Forms.PictureBox()
        Me.PictureBox23 = New System.Windows.Forms.PictureBox()
        Me.PictureBox24 = New System.Windows.Forms.PictureBox()
        Me.PictureBox25 = New System.Windows.Forms.PictureBox()
        Me.PictureBox26 = New System.Windows.Forms.PictureBox()
        Me.PictureBox27 = New System.Windows.Forms.PictureBox()
        Me.PictureBox28 = New System.Windows.Forms.PictureBox()
        Me.PictureBox29 = New System.Windows.Forms.PictureBox()
        Me.PictureBox30 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ProgressBar2 = New WindowsApplication1.PBar()
        Me.ProgressBar3 = New WindowsApplication1.PBar()
        Me.ProgressBar4 = New WindowsApplication1.PBar()
        Me.ProgressBar5 = New WindowsApplication1.PBar()
        Me.ProgressBar6 = New WindowsApplication1.PBar()
        Me.ProgressBar7 = New WindowsApplication1.PBar()
        Me.ProgressBar8 = New WindowsApplication1.PBar()
        Me.TextBox2 = New WindowsApplication1.TextboxJ()
        Me.TextBox3 = New WindowsApplication1.TextboxJ()
        Me.ScanButton = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.PictureBox37 = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.DescriptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList5IconFile = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList5ForSrartUp = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListTab = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer7 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer8 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip4.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.SteelBlue
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Controls.Add(Me.Button6)
        Me.PictureBox1.Controls.Add(Me.Button7)
        Me.PictureBox1.Controls.Add(Me.Button8)
        Me.PictureBox1.Controls.Add(Me.LinkLabel1)
        Me.PictureBox1.Controls.Add(Me.LinkLabel2)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1050, 40)
        Me.PictureBox1.TabStop = False
        '
        'Button6
        '
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.FlatAppearance.BorderSize = 0
        Me.Button6.BackColor = System.Drawing.Color.Transparent
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Button6.ForeColor = System.Drawing.Color.White
        Me.Button6.UseVisualStyleBackColor = False
        Me.Button6.Location = New System.Drawing.Point(946, 4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(34, 32)
        Me.Button6.Tag = ""
        Me.Button6.Text = "⚙"
        '
        'Button7
        '
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.FlatAppearance.BorderSize = 0
        Me.Button7.BackColor = System.Drawing.Color.Transparent
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Button7.ForeColor = System.Drawing.Color.White
        Me.Button7.UseVisualStyleBackColor = False
        Me.Button7.Location = New System.Drawing.Point(903, 4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(34, 32)
        Me.Button7.Tag = ""
        Me.Button7.Text = "↺"
        '
        'Button8
        '
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.FlatAppearance.BorderSize = 0
        Me.Button8.BackColor = System.Drawing.Color.Transparent
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Button8.ForeColor = System.Drawing.Color.White
        Me.Button8.UseVisualStyleBackColor = False
        Me.Button8.Location = New System.Drawing.Point(860, 4)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(34, 32)
        Me.Button8.Tag = ""
        Me.Button8.Text = "1"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.LinkColor = System.Drawing.Color.White
        Me.LinkLabel1.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.LinkLabel1.Location = New System.Drawing.Point(780, 6)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(60, 28)
        Me.LinkLabel1.Tag = "401"
        Me.LinkLabel1.Text = "About"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel2.LinkColor = System.Drawing.Color.White
        Me.LinkLabel2.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.LinkLabel2.Visible = False
        Me.LinkLabel2.Location = New System.Drawing.Point(560, 6)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(200, 28)
        Me.LinkLabel2.Tag = ""
        Me.LinkLabel2.Text = "Unregistered version"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.HelpToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6, Me.ToolStripMenuItem5, Me.ClickModeToolStripMenuItem, Me.ToolStripSeparator11, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9})
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        Me.SettingToolStripMenuItem.Tag = "404"
        Me.SettingToolStripMenuItem.Text = "Tools"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Tag = "230"
        Me.ToolStripMenuItem6.Text = "Settings"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Tag = "229"
        Me.ToolStripMenuItem5.Text = "Backups"
        '
        'ClickModeToolStripMenuItem
        '
        Me.ClickModeToolStripMenuItem.Name = "ClickModeToolStripMenuItem"
        Me.ClickModeToolStripMenuItem.Tag = "228"
        Me.ClickModeToolStripMenuItem.Text = "1-Click Mode"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Tag = "405"
        Me.ToolStripMenuItem7.Text = "Registry optimizer"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Tag = "406"
        Me.ToolStripMenuItem8.Text = "Registry Backup"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Tag = "407"
        Me.ToolStripMenuItem9.Text = "Search in Registry"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckUpdateToolStripMenuItem, Me.ToolStripSeparator12, Me.ToolStripMenuItem10})
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Tag = "402"
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'CheckUpdateToolStripMenuItem
        '
        Me.CheckUpdateToolStripMenuItem.Name = "CheckUpdateToolStripMenuItem"
        Me.CheckUpdateToolStripMenuItem.Tag = "387"
        Me.CheckUpdateToolStripMenuItem.Text = "Check for updates"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Tag = "401"
        Me.ToolStripMenuItem10.Text = "About"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripSeparator1, Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripSeparator2, Me.ToolStripButton1, Me.ToolStripSeparator3, Me.ToolStripButton3, Me.ToolStripDropDownButton2, Me.ToolStripDropDownButton3, Me.ToolStripDropDownButton4, Me.ToolStripDropDownButton1, Me.ToolStripSeparator4, Me.ToolStripButton7, Me.ToolStripButton2, Me.ToolStripLabel7})
        Me.ToolStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 48)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1000, 42)
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.Image = My.Resources.Resources.del
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Tag = "194"
        Me.ToolStripButton1.Text = "Delete"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Tag = ""
        Me.ToolStripButton2.Text = ""
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Tag = "125"
        Me.ToolStripButton3.Text = "Refresh"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.Image = My.Resources.Resources.add_34
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Tag = "127"
        Me.ToolStripButton4.Text = "Add"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton5.Image = My.Resources.Resources.sel16
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Tag = "101"
        Me.ToolStripButton5.Text = "Select all"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton6.Image = My.Resources.Resources.unsel
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Tag = "102"
        Me.ToolStripButton6.Text = "Deselect all"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Tag = "80"
        Me.ToolStripButton7.Text = "Settings"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SystemComponentsToolStripMenuItem, Me.ToolStripSeparator7, Me.MicrosoftSoftwareToolStripMenuItem1})
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Tag = "126"
        Me.ToolStripDropDownButton1.Text = "Filter"
        '
        'SystemComponentsToolStripMenuItem
        '
        Me.SystemComponentsToolStripMenuItem.CheckOnClick = True
        Me.SystemComponentsToolStripMenuItem.Name = "SystemComponentsToolStripMenuItem"
        Me.SystemComponentsToolStripMenuItem.Tag = ""
        Me.SystemComponentsToolStripMenuItem.Text = "System components"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'MicrosoftSoftwareToolStripMenuItem1
        '
        Me.MicrosoftSoftwareToolStripMenuItem1.CheckOnClick = True
        Me.MicrosoftSoftwareToolStripMenuItem1.Name = "MicrosoftSoftwareToolStripMenuItem1"
        Me.MicrosoftSoftwareToolStripMenuItem1.Tag = ""
        Me.MicrosoftSoftwareToolStripMenuItem1.Text = "Microsoft software"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripMenuItem19, Me.ToolStripMenuItem20, Me.ToolStripMenuItem21, Me.ToolStripMenuItem22, Me.ToolStripMenuItem23, Me.ToolStripMenuItem24, Me.ToolStripMenuItem25, Me.ToolStripMenuItem26, Me.ToolStripMenuItem27, Me.ToolStripMenuItem28, Me.ToolStripMenuItem29})
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Tag = "196"
        Me.ToolStripDropDownButton2.Text = "Errors"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Checked = True
        Me.ToolStripMenuItem17.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Tag = "0"
        Me.ToolStripMenuItem17.Text = "All Errors"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Tag = "1"
        Me.ToolStripMenuItem18.Text = "ActiveX/COM"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Tag = "2"
        Me.ToolStripMenuItem19.Text = "FileType"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Tag = "3"
        Me.ToolStripMenuItem20.Text = "App Path"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Tag = "4"
        Me.ToolStripMenuItem21.Text = "StartUP"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Tag = "5"
        Me.ToolStripMenuItem22.Text = "Shared DLL"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Tag = "6"
        Me.ToolStripMenuItem23.Text = "Uninstall"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.Tag = "7"
        Me.ToolStripMenuItem24.Text = "History List"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Tag = "8"
        Me.ToolStripMenuItem25.Text = "Start Menu"
        '
        'ToolStripMenuItem26
        '
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        Me.ToolStripMenuItem26.Tag = "9"
        Me.ToolStripMenuItem26.Text = "Font"
        '
        'ToolStripMenuItem27
        '
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        Me.ToolStripMenuItem27.Tag = "10"
        Me.ToolStripMenuItem27.Text = "Help"
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Tag = "11"
        Me.ToolStripMenuItem28.Text = "Sound"
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Tag = "12"
        Me.ToolStripMenuItem29.Text = "Deep Scan"
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem30, Me.ToolStripMenuItem31, Me.ToolStripMenuItem33})
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        Me.ToolStripDropDownButton3.Tag = "126"
        Me.ToolStripDropDownButton3.Text = "Filter"
        '
        'ToolStripMenuItem30
        '
        Me.ToolStripMenuItem30.Checked = True
        Me.ToolStripMenuItem30.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        Me.ToolStripMenuItem30.Tag = "0"
        Me.ToolStripMenuItem30.Text = "All"
        '
        'ToolStripMenuItem31
        '
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        Me.ToolStripMenuItem31.Tag = "1"
        Me.ToolStripMenuItem31.Text = "HKLM"
        '
        'ToolStripMenuItem33
        '
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.Tag = "2"
        Me.ToolStripMenuItem33.Text = "HKCU"
        '
        'ToolStripMenuItem32
        '
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.Tag = ""
        Me.ToolStripMenuItem32.Text = ""
        '
        'ToolStripDropDownButton4
        '
        Me.ToolStripDropDownButton4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem13, Me.ToolStripMenuItem14, Me.ToolStripMenuItem15})
        Me.ToolStripDropDownButton4.Name = "ToolStripDropDownButton4"
        Me.ToolStripDropDownButton4.Tag = "232"
        Me.ToolStripDropDownButton4.Text = "Task Scheduler"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.CheckOnClick = True
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Tag = ""
        Me.ToolStripMenuItem13.Text = "Task Scheduler"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.CheckOnClick = True
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Tag = ""
        Me.ToolStripMenuItem14.Text = "Advanced Mode (All Folders)"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.CheckOnClick = True
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Tag = ""
        Me.ToolStripMenuItem15.Text = "Microsoft folder (Not recommended)"
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Tag = ""
        Me.ToolStripLabel7.Text = "Tab with a set of additional tools"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripLabel3, Me.ToolStripLabel4, Me.ToolStripLabel5, Me.ToolStripLabel6})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 628)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1000, 22)
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Tag = ""
        Me.ToolStripLabel1.Text = ""
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Tag = ""
        Me.ToolStripLabel2.Text = ""
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Tag = ""
        Me.ToolStripLabel3.Text = ""
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Tag = ""
        Me.ToolStripLabel4.Text = ""
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Tag = ""
        Me.ToolStripLabel5.Text = ""
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Tag = ""
        Me.ToolStripLabel6.Text = ""
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.ImageList = Me.ImageListTab
        Me.TabControl1.Location = New System.Drawing.Point(5, 100)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(990, 520)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(982, 490)
        Me.TabPage1.Tag = "202"
        Me.TabPage1.Text = "Registry Cleaner"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.ProgressBar6)
        Me.TabPage2.Controls.Add(Me.ListView9)
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.ImageIndex = 1
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(982, 490)
        Me.TabPage2.Tag = "203"
        Me.TabPage2.Text = "Disk Cleaner"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.ProgressBar5)
        Me.TabPage3.Controls.Add(Me.ListView7)
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.ImageIndex = 2
        Me.TabPage3.Location = New System.Drawing.Point(4, 26)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(982, 490)
        Me.TabPage3.Tag = "204"
        Me.TabPage3.Text = "History Cleaning"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.ProgressBar7)
        Me.TabPage12.Controls.Add(Me.ListView3)
        Me.TabPage12.BackColor = System.Drawing.Color.White
        Me.TabPage12.ImageIndex = 3
        Me.TabPage12.Location = New System.Drawing.Point(4, 26)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(982, 490)
        Me.TabPage12.Tag = "206"
        Me.TabPage12.Text = "Manual Cleaning"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.ProgressBar8)
        Me.TabPage7.Controls.Add(Me.ListView4)
        Me.TabPage7.BackColor = System.Drawing.Color.White
        Me.TabPage7.ImageIndex = 4
        Me.TabPage7.Location = New System.Drawing.Point(4, 26)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(982, 490)
        Me.TabPage7.Tag = "207"
        Me.TabPage7.Text = "StartUp Manager"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Label31)
        Me.TabPage8.Controls.Add(Me.ProgressBar3)
        Me.TabPage8.Controls.Add(Me.ListView5)
        Me.TabPage8.BackColor = System.Drawing.Color.White
        Me.TabPage8.ImageIndex = 5
        Me.TabPage8.Location = New System.Drawing.Point(4, 26)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(982, 490)
        Me.TabPage8.Tag = "208"
        Me.TabPage8.Text = "Uninstall Manager"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.Button4)
        Me.TabPage10.BackColor = System.Drawing.Color.White
        Me.TabPage10.ImageIndex = 6
        Me.TabPage10.Location = New System.Drawing.Point(4, 26)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(982, 490)
        Me.TabPage10.Tag = "209"
        Me.TabPage10.Text = "Tools"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Visible = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(982, 488)
        '
        'ListView9
        '
        Me.ListView9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView9.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader27, Me.ColumnHeader28, Me.ColumnHeader29})
        Me.ListView9.FullRowSelect = True
        Me.ListView9.HideSelection = False
        Me.ListView9.UseCompatibleStateImageBehavior = False
        Me.ListView9.View = System.Windows.Forms.View.Details
        Me.ListView9.CheckBoxes = True
        Me.ListView9.Location = New System.Drawing.Point(0, 0)
        Me.ListView9.Name = "ListView9"
        Me.ListView9.Size = New System.Drawing.Size(982, 488)
        '
        'ListView7
        '
        Me.ListView7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView7.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader21, Me.ColumnHeader22, Me.ColumnHeader23, Me.ColumnHeader24})
        Me.ListView7.FullRowSelect = True
        Me.ListView7.HideSelection = False
        Me.ListView7.UseCompatibleStateImageBehavior = False
        Me.ListView7.View = System.Windows.Forms.View.Details
        Me.ListView7.CheckBoxes = True
        Me.ListView7.Location = New System.Drawing.Point(0, 0)
        Me.ListView7.Name = "ListView7"
        Me.ListView7.Size = New System.Drawing.Size(982, 488)
        '
        'ListView3
        '
        Me.ListView3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.ListView3.FullRowSelect = True
        Me.ListView3.HideSelection = False
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        Me.ListView3.CheckBoxes = True
        Me.ListView3.ContextMenuStrip = Me.ContextMenuStrip4
        Me.ListView3.Location = New System.Drawing.Point(0, 0)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(982, 488)
        '
        'ListView4
        '
        Me.ListView4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ListView4.FullRowSelect = True
        Me.ListView4.HideSelection = False
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        Me.ListView4.CheckBoxes = True
        Me.ListView4.SmallImageList = Me.ImageList5ForSrartUp
        Me.ListView4.Location = New System.Drawing.Point(0, 0)
        Me.ListView4.Name = "ListView4"
        Me.ListView4.Size = New System.Drawing.Size(982, 488)
        '
        'ListView5
        '
        Me.ListView5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader14})
        Me.ListView5.FullRowSelect = True
        Me.ListView5.HideSelection = False
        Me.ListView5.UseCompatibleStateImageBehavior = False
        Me.ListView5.View = System.Windows.Forms.View.Details
        Me.ListView5.MultiSelect = False
        Me.ListView5.LargeImageList = Me.ImageList5IconFile
        Me.ListView5.SmallImageList = Me.ImageList5IconFile
        Me.ListView5.Location = New System.Drawing.Point(0, 0)
        Me.ListView5.Name = "ListView5"
        Me.ListView5.Size = New System.Drawing.Size(982, 488)
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 150
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Width = 150
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Width = 150
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Width = 150
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Width = 150
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Width = 150
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Width = 150
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Width = 150
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Width = 150
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Width = 150
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Width = 150
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Width = 150
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Width = 150
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Width = 150
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Width = 150
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Width = 150
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Width = 150
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Width = 150
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Width = 150
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Width = 150
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Width = 150
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.ProgressBar2)
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(982, 490)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBox19)
        Me.Panel2.Controls.Add(Me.PictureBox20)
        Me.Panel2.Controls.Add(Me.PictureBox21)
        Me.Panel2.Controls.Add(Me.PictureBox22)
        Me.Panel2.Controls.Add(Me.PictureBox23)
        Me.Panel2.Controls.Add(Me.PictureBox24)
        Me.Panel2.Controls.Add(Me.PictureBox25)
        Me.Panel2.Controls.Add(Me.PictureBox26)
        Me.Panel2.Controls.Add(Me.PictureBox27)
        Me.Panel2.Controls.Add(Me.PictureBox28)
        Me.Panel2.Controls.Add(Me.PictureBox29)
        Me.Panel2.Controls.Add(Me.PictureBox30)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Button15)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Location = New System.Drawing.Point(200, 60)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(560, 300)
        '
        'PictureBox19
        '
        Me.PictureBox19.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox19.TabStop = False
        Me.PictureBox19.Location = New System.Drawing.Point(20, 15)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(20, 20)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(48, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(230, 18)
        Me.Label4.Tag = "105"
        Me.Label4.Text = "ActiveX/COM"
        '
        'PictureBox20
        '
        Me.PictureBox20.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox20.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox20.TabStop = False
        Me.PictureBox20.Location = New System.Drawing.Point(20, 51)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(20, 20)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(48, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(230, 18)
        Me.Label5.Tag = "106"
        Me.Label5.Text = "FileType"
        '
        'PictureBox21
        '
        Me.PictureBox21.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox21.TabStop = False
        Me.PictureBox21.Location = New System.Drawing.Point(20, 87)
        Me.PictureBox21.Name = "PictureBox21"
        Me.PictureBox21.Size = New System.Drawing.Size(20, 20)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(48, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(230, 18)
        Me.Label6.Tag = "107"
        Me.Label6.Text = "App Path"
        '
        'PictureBox22
        '
        Me.PictureBox22.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox22.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox22.TabStop = False
        Me.PictureBox22.Location = New System.Drawing.Point(20, 123)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(20, 20)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(48, 125)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(230, 18)
        Me.Label7.Tag = "108"
        Me.Label7.Text = "StartUP"
        '
        'PictureBox23
        '
        Me.PictureBox23.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox23.TabStop = False
        Me.PictureBox23.Location = New System.Drawing.Point(20, 159)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.Size = New System.Drawing.Size(20, 20)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(48, 161)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(230, 18)
        Me.Label8.Tag = "109"
        Me.Label8.Text = "Shared DLL"
        '
        'PictureBox24
        '
        Me.PictureBox24.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox24.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox24.TabStop = False
        Me.PictureBox24.Location = New System.Drawing.Point(20, 195)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(20, 20)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(48, 197)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(230, 18)
        Me.Label9.Tag = "110"
        Me.Label9.Text = "Uninstall"
        '
        'PictureBox25
        '
        Me.PictureBox25.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox25.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox25.TabStop = False
        Me.PictureBox25.Location = New System.Drawing.Point(300, 15)
        Me.PictureBox25.Name = "PictureBox25"
        Me.PictureBox25.Size = New System.Drawing.Size(20, 20)
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(328, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(230, 18)
        Me.Label10.Tag = "111"
        Me.Label10.Text = "History List"
        '
        'PictureBox26
        '
        Me.PictureBox26.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox26.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox26.TabStop = False
        Me.PictureBox26.Location = New System.Drawing.Point(300, 51)
        Me.PictureBox26.Name = "PictureBox26"
        Me.PictureBox26.Size = New System.Drawing.Size(20, 20)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(328, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(230, 18)
        Me.Label11.Tag = "112"
        Me.Label11.Text = "Start Menu"
        '
        'PictureBox27
        '
        Me.PictureBox27.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox27.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox27.TabStop = False
        Me.PictureBox27.Location = New System.Drawing.Point(300, 87)
        Me.PictureBox27.Name = "PictureBox27"
        Me.PictureBox27.Size = New System.Drawing.Size(20, 20)
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(328, 89)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(230, 18)
        Me.Label12.Tag = "113"
        Me.Label12.Text = "Font"
        '
        'PictureBox28
        '
        Me.PictureBox28.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox28.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox28.TabStop = False
        Me.PictureBox28.Location = New System.Drawing.Point(300, 123)
        Me.PictureBox28.Name = "PictureBox28"
        Me.PictureBox28.Size = New System.Drawing.Size(20, 20)
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(328, 125)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(230, 18)
        Me.Label13.Tag = "114"
        Me.Label13.Text = "Help"
        '
        'PictureBox29
        '
        Me.PictureBox29.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox29.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox29.TabStop = False
        Me.PictureBox29.Location = New System.Drawing.Point(300, 159)
        Me.PictureBox29.Name = "PictureBox29"
        Me.PictureBox29.Size = New System.Drawing.Size(20, 20)
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(328, 161)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(230, 18)
        Me.Label14.Tag = "115"
        Me.Label14.Text = "Sound"
        '
        'PictureBox30
        '
        Me.PictureBox30.Image = My.Resources.Resources.checkbox1a
        Me.PictureBox30.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox30.TabStop = False
        Me.PictureBox30.Location = New System.Drawing.Point(300, 195)
        Me.PictureBox30.Name = "PictureBox30"
        Me.PictureBox30.Size = New System.Drawing.Size(20, 20)
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(328, 197)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(230, 18)
        Me.Label15.Tag = "116"
        Me.Label15.Text = "Deep Scan"
        '
        'Button15
        '
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.UseVisualStyleBackColor = True
        Me.Button15.Location = New System.Drawing.Point(180, 245)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(200, 40)
        Me.Button15.Tag = "143"
        Me.Button15.Text = "Show Results"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(150, 12)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(30, 16)
        Me.Label16.Tag = ""
        Me.Label16.Text = "0"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Visible = False
        Me.ProgressBar2.Location = New System.Drawing.Point(0, 470)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(982, 10)
        '
        'ProgressBar3
        '
        Me.ProgressBar3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar3.Visible = False
        Me.ProgressBar3.Location = New System.Drawing.Point(0, 478)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(982, 10)
        '
        'ProgressBar5
        '
        Me.ProgressBar5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar5.Visible = False
        Me.ProgressBar5.Location = New System.Drawing.Point(0, 478)
        Me.ProgressBar5.Name = "ProgressBar5"
        Me.ProgressBar5.Size = New System.Drawing.Size(982, 10)
        '
        'ProgressBar6
        '
        Me.ProgressBar6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar6.Visible = False
        Me.ProgressBar6.Location = New System.Drawing.Point(0, 478)
        Me.ProgressBar6.Name = "ProgressBar6"
        Me.ProgressBar6.Size = New System.Drawing.Size(982, 10)
        '
        'ProgressBar7
        '
        Me.ProgressBar7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar7.Visible = False
        Me.ProgressBar7.Location = New System.Drawing.Point(0, 478)
        Me.ProgressBar7.Name = "ProgressBar7"
        Me.ProgressBar7.Size = New System.Drawing.Size(982, 10)
        '
        'ProgressBar8
        '
        Me.ProgressBar8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar8.Visible = False
        Me.ProgressBar8.Location = New System.Drawing.Point(0, 478)
        Me.ProgressBar8.Name = "ProgressBar8"
        Me.ProgressBar8.Size = New System.Drawing.Size(982, 10)
        '
        'ProgressBar4
        '
        Me.ProgressBar4.Location = New System.Drawing.Point(0, 0)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(100, 10)
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.White
        Me.Label26.Visible = False
        Me.Label26.Location = New System.Drawing.Point(400, 200)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(150, 16)
        Me.Label26.Tag = ""
        Me.Label26.Text = "Please wait..."
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.White
        Me.Label27.Visible = False
        Me.Label27.Location = New System.Drawing.Point(400, 200)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(150, 16)
        Me.Label27.Tag = ""
        Me.Label27.Text = "Please wait..."
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label31.Location = New System.Drawing.Point(600, 450)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(0, 16)
        Me.Label31.Tag = ""
        Me.Label31.Text = ""
        '
        'Button4
        '
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Location = New System.Drawing.Point(20, 20)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(260, 40)
        Me.Button4.Tag = "83"
        Me.Button4.Text = "Search In Registry"
        '
        'ScanButton
        '
        Me.ScanButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ScanButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ScanButton.UseVisualStyleBackColor = True
        Me.ScanButton.Location = New System.Drawing.Point(0, 0)
        Me.ScanButton.Name = "ScanButton"
        Me.ScanButton.Size = New System.Drawing.Size(150, 34)
        Me.ScanButton.Tag = "0"
        Me.ScanButton.Text = "Start Scan"
        '
        'Button39
        '
        Me.Button39.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button39.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button39.UseVisualStyleBackColor = True
        Me.Button39.Location = New System.Drawing.Point(0, 0)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(150, 34)
        Me.Button39.Tag = "147"
        Me.Button39.Text = "Start Scan"
        '
        'Button40
        '
        Me.Button40.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button40.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button40.UseVisualStyleBackColor = True
        Me.Button40.Location = New System.Drawing.Point(0, 0)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(150, 34)
        Me.Button40.Tag = "147"
        Me.Button40.Text = "Start Scan"
        '
        'Button25
        '
        Me.Button25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button25.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button25.UseVisualStyleBackColor = True
        Me.Button25.Location = New System.Drawing.Point(0, 0)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(150, 34)
        Me.Button25.Tag = "124"
        Me.Button25.Text = "Uninstall"
        '
        'Button31
        '
        Me.Button31.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button31.FlatAppearance.BorderSize = 0
        Me.Button31.Image = My.Resources.Resources.close2
        Me.Button31.UseVisualStyleBackColor = True
        Me.Button31.Location = New System.Drawing.Point(0, 0)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(32, 32)
        Me.Button31.Tag = ""
        Me.Button31.Text = ""
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(0, 0)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(148, 20)
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(0, 0)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(148, 20)
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 16)
        Me.Label1.Tag = ""
        Me.Label1.Text = ""
        '
        'Button9
        '
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.Visible = False
        Me.Button9.Location = New System.Drawing.Point(10, 10)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(120, 34)
        Me.Button9.Tag = "128"
        Me.Button9.Text = "Back"
        '
        'PictureBox37
        '
        Me.PictureBox37.TabStop = False
        Me.PictureBox37.Visible = False
        Me.PictureBox37.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox37.Name = "PictureBox37"
        Me.PictureBox37.Size = New System.Drawing.Size(10, 10)
        '
        'Button1
        '
        Me.Button1.Visible = False
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Tag = ""
        Me.Button1.Text = ""
        '
        'Button2
        '
        Me.Button2.Visible = False
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.Tag = ""
        Me.Button2.Text = ""
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Enabled = False
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Tag = ""
        Me.ToolStripMenuItem1.Text = "Ignored List:"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Tag = ""
        Me.ToolStripMenuItem2.Text = "Add Key"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Tag = ""
        Me.ToolStripMenuItem3.Text = "Add Value name"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Tag = ""
        Me.ToolStripMenuItem4.Text = "Add Value data"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableToolStripMenuItem, Me.DisableToolStripMenuItem, Me.ToolStripSeparator5, Me.DescriptionToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        '
        'EnableToolStripMenuItem
        '
        Me.EnableToolStripMenuItem.Name = "EnableToolStripMenuItem"
        Me.EnableToolStripMenuItem.Tag = ""
        Me.EnableToolStripMenuItem.Text = "Enable"
        '
        'DisableToolStripMenuItem
        '
        Me.DisableToolStripMenuItem.Name = "DisableToolStripMenuItem"
        Me.DisableToolStripMenuItem.Tag = ""
        Me.DisableToolStripMenuItem.Text = "Disable"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'DescriptionToolStripMenuItem
        '
        Me.DescriptionToolStripMenuItem.Name = "DescriptionToolStripMenuItem"
        Me.DescriptionToolStripMenuItem.Tag = ""
        Me.DescriptionToolStripMenuItem.Text = "Description"
        '
        'ContextMenuStrip4
        '
        Me.ContextMenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem11, Me.ToolStripMenuItem12})
        Me.ContextMenuStrip4.Name = "ContextMenuStrip4"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Tag = ""
        Me.ToolStripMenuItem11.Text = "Select all the applications of this Publisher"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Tag = ""
        Me.ToolStripMenuItem12.Text = "Deselect all the applications of this Publisher"
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(20, 20)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList5IconFile
        '
        Me.ImageList5IconFile.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList5IconFile.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList5IconFile.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList5ForSrartUp
        '
        Me.ImageList5ForSrartUp.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList5ForSrartUp.ImageSize = New System.Drawing.Size(20, 20)
        Me.ImageList5ForSrartUp.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageListTab
        '
        Me.ImageListTab.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListTab.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageListTab.TransparentColor = System.Drawing.Color.Transparent
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Timer3
        '
        Me.Timer3.Interval = 300
        '
        'Timer4
        '
        Me.Timer4.Interval = 100
        '
        'Timer5
        '
        Me.Timer5.Interval = 400
        '
        'Timer6
        '
        Me.Timer6.Interval = 400
        '
        'Timer7
        '
        Me.Timer7.Interval = 100
        '
        'Timer8
        '
        Me.Timer8.Interval = 100
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1000, 650)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.PictureBox37)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = Form1Icon()
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JCleaner"
        AddHandler Me.Load, AddressOf Me.Form1_Load
        AddHandler Me.Resize, AddressOf Me.Form1_Resize
        AddHandler Me.ResizeBegin, AddressOf Me.Form1_ResizeBegin
        AddHandler Me.ResizeEnd, AddressOf Me.Form1_ResizeEnd
        AddHandler Me.Closing, AddressOf Me.Form1_Closing
        AddHandler Me.FormClosing, AddressOf Me.Form1_FormClosing
        Me.ContextMenuStrip4.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.PictureBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' The window icon, drawn here; the other forms copy Form1.Icon.
    ''' </summary>
    Private Shared Function Form1Icon() As System.Drawing.Icon
        Dim bmp As New System.Drawing.Bitmap(32, 32)
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            g.Clear(System.Drawing.Color.Transparent)
            g.FillEllipse(System.Drawing.Brushes.SteelBlue, 1, 1, 30, 30)
            g.DrawString("J", New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold), System.Drawing.Brushes.White, 7, 4)
        End Using
        Return System.Drawing.Icon.FromHandle(bmp.GetHicon())
    End Function
End Class
