<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6
    Inherits System.Windows.Forms.Form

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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.LinkLabel39 = New System.Windows.Forms.LinkLabel
        Me.Button41 = New System.Windows.Forms.Button
        Me.ProgressBar3 = New PBar()
        Me.ProgressBar2 = New PBar()
        Me.ProgressBar1 = New PBar()
        Me.ProgressBar7 = New PBar()
        Me.Button10 = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.LinkLabel31 = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel33 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel32 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel43 = New System.Windows.Forms.LinkLabel
        Me.Button15 = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.Panel2)
        Me.Panel5.Controls.Add(Me.ProgressBar3)
        Me.Panel5.Controls.Add(Me.ProgressBar2)
        Me.Panel5.Controls.Add(Me.ProgressBar1)
        Me.Panel5.Controls.Add(Me.ProgressBar7)
        Me.Panel5.Controls.Add(Me.Button10)
        Me.Panel5.Controls.Add(Me.Panel1)
        Me.Panel5.Controls.Add(Me.LinkLabel31)
        Me.Panel5.Controls.Add(Me.PictureBox1)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.LinkLabel2)
        Me.Panel5.Controls.Add(Me.LinkLabel1)
        Me.Panel5.Controls.Add(Me.LinkLabel33)
        Me.Panel5.Controls.Add(Me.LinkLabel32)
        Me.Panel5.Controls.Add(Me.LinkLabel43)
        Me.Panel5.Controls.Add(Me.Button15)
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(411, 492)
        Me.Panel5.TabIndex = 71
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LinkLabel39)
        Me.Panel2.Controls.Add(Me.Button41)
        Me.Panel2.Location = New System.Drawing.Point(0, 250)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(411, 239)
        Me.Panel2.TabIndex = 73
        '
        'LinkLabel39
        '
        Me.LinkLabel39.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel39.AutoSize = True
        Me.LinkLabel39.BackColor = System.Drawing.Color.White
        Me.LinkLabel39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel39.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel39.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.LinkLabel39.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel39.Location = New System.Drawing.Point(156, 202)
        Me.LinkLabel39.Name = "LinkLabel39"
        Me.LinkLabel39.Size = New System.Drawing.Size(48, 16)
        Me.LinkLabel39.TabIndex = 54
        Me.LinkLabel39.TabStop = True
        Me.LinkLabel39.Tag = "80"
        Me.LinkLabel39.Text = "Setting"
        Me.LinkLabel39.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'Button41
        '
        Me.Button41.BackColor = System.Drawing.Color.White
        Me.Button41.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button41.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button41.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.Button41.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.Button41.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.Button41.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button41.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button41.ForeColor = System.Drawing.Color.Black
        Me.Button41.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button41.Location = New System.Drawing.Point(78, 124)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(197, 37)
        Me.Button41.TabIndex = 52
        Me.Button41.TabStop = False
        Me.Button41.Tag = "147"
        Me.Button41.Text = "Start Scan"
        Me.Button41.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button41.UseVisualStyleBackColor = False
        '
        'ProgressBar3
        '
        Me.ProgressBar3.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProgressBar3.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.ProgressBar3.Location = New System.Drawing.Point(23, 460)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(366, 8)
        Me.ProgressBar3.TabIndex = 80
        Me.ProgressBar3.Visible = False
        '
        'ProgressBar2
        '
        Me.ProgressBar2.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProgressBar2.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.ProgressBar2.Location = New System.Drawing.Point(280, 223)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(110, 8)
        Me.ProgressBar2.TabIndex = 79
        Me.ProgressBar2.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProgressBar1.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.ProgressBar1.Location = New System.Drawing.Point(280, 176)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(110, 8)
        Me.ProgressBar1.TabIndex = 78
        Me.ProgressBar1.Visible = False
        '
        'ProgressBar7
        '
        Me.ProgressBar7.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProgressBar7.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.ProgressBar7.Location = New System.Drawing.Point(280, 129)
        Me.ProgressBar7.Name = "ProgressBar7"
        Me.ProgressBar7.Size = New System.Drawing.Size(110, 8)
        Me.ProgressBar7.TabIndex = 77
        Me.ProgressBar7.Visible = False
        '
        'Button10
        '
        Me.Button10.AutoSize = True
        Me.Button10.BackColor = System.Drawing.Color.White
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button10.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Button10.FlatAppearance.BorderSize = 0
        Me.Button10.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button10.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button10.Image = My.Resources.Resources.stop_34
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button10.Location = New System.Drawing.Point(119, 373)
        Me.Button10.Name = "Button10"
        Me.Button10.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Button10.Size = New System.Drawing.Size(94, 70)
        Me.Button10.TabIndex = 76
        Me.Button10.TabStop = False
        Me.Button10.Tag = "193"
        Me.Button10.Text = "Stop"
        Me.Button10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.Panel1.BackgroundImage = My.Resources.Resources.matteGreen
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(-1, -3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(416, 57)
        Me.Panel1.TabIndex = 75
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.BackgroundImage = My.Resources.Resources.min
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(335, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(39, 22)
        Me.Button2.TabIndex = 77
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(148, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 26)
        Me.Label3.TabIndex = 70
        Me.Label3.Text = "10"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImage = My.Resources.Resources.close3
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(374, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(39, 22)
        Me.Button1.TabIndex = 76
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(5, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(145, 16)
        Me.Label2.TabIndex = 69
        Me.Label2.Text = "Time to auto delete:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkLabel31
        '
        Me.LinkLabel31.ActiveLinkColor = System.Drawing.Color.Black
        Me.LinkLabel31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel31.ForeColor = System.Drawing.Color.Black
        Me.LinkLabel31.Image = My.Resources.Resources.tab0
        Me.LinkLabel31.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel31.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel31.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel31.Location = New System.Drawing.Point(10, 119)
        Me.LinkLabel31.Name = "LinkLabel31"
        Me.LinkLabel31.Padding = New System.Windows.Forms.Padding(30, 5, 0, 0)
        Me.LinkLabel31.Size = New System.Drawing.Size(260, 25)
        Me.LinkLabel31.TabIndex = 59
        Me.LinkLabel31.TabStop = True
        Me.LinkLabel31.Text = "Registry Cleaner:"
        Me.LinkLabel31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel31.VisitedLinkColor = System.Drawing.Color.Black
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.Gainsboro
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(9, 105)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(392, 1)
        Me.PictureBox1.TabIndex = 74
        Me.PictureBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(5, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(223, 30)
        Me.Label4.TabIndex = 72
        Me.Label4.Tag = "191"
        Me.Label4.Text = "Step 1: Scan"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkLabel2
        '
        Me.LinkLabel2.ActiveLinkColor = System.Drawing.Color.Black
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.ForeColor = System.Drawing.Color.Black
        Me.LinkLabel2.Image = My.Resources.Resources.delete16
        Me.LinkLabel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel2.Location = New System.Drawing.Point(331, 169)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Padding = New System.Windows.Forms.Padding(21, 4, 0, 4)
        Me.LinkLabel2.Size = New System.Drawing.Size(52, 21)
        Me.LinkLabel2.TabIndex = 66
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Tag = "195"
        Me.LinkLabel2.Text = "Clear"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel2.Visible = False
        Me.LinkLabel2.VisitedLinkColor = System.Drawing.Color.Black
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.Black
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.ForeColor = System.Drawing.Color.Black
        Me.LinkLabel1.Image = My.Resources.Resources.delete16
        Me.LinkLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel1.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel1.Location = New System.Drawing.Point(331, 216)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Padding = New System.Windows.Forms.Padding(21, 4, 0, 4)
        Me.LinkLabel1.Size = New System.Drawing.Size(52, 21)
        Me.LinkLabel1.TabIndex = 65
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Tag = "195"
        Me.LinkLabel1.Text = "Clear"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel1.Visible = False
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.Black
        '
        'LinkLabel33
        '
        Me.LinkLabel33.ActiveLinkColor = System.Drawing.Color.Black
        Me.LinkLabel33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel33.ForeColor = System.Drawing.Color.Black
        Me.LinkLabel33.Image = My.Resources.Resources.tab2
        Me.LinkLabel33.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel33.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel33.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel33.Location = New System.Drawing.Point(10, 215)
        Me.LinkLabel33.Name = "LinkLabel33"
        Me.LinkLabel33.Padding = New System.Windows.Forms.Padding(30, 1, 0, 0)
        Me.LinkLabel33.Size = New System.Drawing.Size(260, 25)
        Me.LinkLabel33.TabIndex = 61
        Me.LinkLabel33.TabStop = True
        Me.LinkLabel33.Text = "History Cleaning:"
        Me.LinkLabel33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel33.VisitedLinkColor = System.Drawing.Color.Black
        '
        'LinkLabel32
        '
        Me.LinkLabel32.ActiveLinkColor = System.Drawing.Color.Black
        Me.LinkLabel32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel32.ForeColor = System.Drawing.Color.Black
        Me.LinkLabel32.Image = My.Resources.Resources.tab1
        Me.LinkLabel32.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel32.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel32.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel32.Location = New System.Drawing.Point(10, 168)
        Me.LinkLabel32.Name = "LinkLabel32"
        Me.LinkLabel32.Padding = New System.Windows.Forms.Padding(30, 1, 0, 0)
        Me.LinkLabel32.Size = New System.Drawing.Size(260, 25)
        Me.LinkLabel32.TabIndex = 60
        Me.LinkLabel32.TabStop = True
        Me.LinkLabel32.Text = "Disk Cleaner:"
        Me.LinkLabel32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel32.VisitedLinkColor = System.Drawing.Color.Black
        '
        'LinkLabel43
        '
        Me.LinkLabel43.ActiveLinkColor = System.Drawing.Color.Black
        Me.LinkLabel43.AutoSize = True
        Me.LinkLabel43.ForeColor = System.Drawing.Color.Black
        Me.LinkLabel43.Image = My.Resources.Resources.delete16
        Me.LinkLabel43.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel43.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel43.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabel43.Location = New System.Drawing.Point(331, 122)
        Me.LinkLabel43.Name = "LinkLabel43"
        Me.LinkLabel43.Padding = New System.Windows.Forms.Padding(21, 4, 0, 4)
        Me.LinkLabel43.Size = New System.Drawing.Size(52, 21)
        Me.LinkLabel43.TabIndex = 52
        Me.LinkLabel43.TabStop = True
        Me.LinkLabel43.Tag = "195"
        Me.LinkLabel43.Text = "Clear"
        Me.LinkLabel43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel43.Visible = False
        Me.LinkLabel43.VisitedLinkColor = System.Drawing.Color.Black
        '
        'Button15
        '
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.Button15.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button15.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Location = New System.Drawing.Point(66, 377)
        Me.Button15.Name = "Button15"
        Me.Button15.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.Button15.Size = New System.Drawing.Size(216, 52)
        Me.Button15.TabIndex = 0
        Me.Button15.TabStop = False
        Me.Button15.Tag = "194"
        Me.Button15.Text = "Clear Now"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button15.UseVisualStyleBackColor = True
        Me.Button15.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 15
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Timer3
        '
        Me.Timer3.Interval = 450
        '
        'Timer4
        '
        Me.Timer4.Interval = 15
        '
        'Form6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(415, 494)
        Me.Controls.Add(Me.Panel5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form6"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "JCleaner: One Click"
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel33 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel32 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel43 As System.Windows.Forms.LinkLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel31 As System.Windows.Forms.LinkLabel
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel39 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar7 As WindowsApplication1.PBar
    Friend WithEvents ProgressBar3 As WindowsApplication1.PBar
    Friend WithEvents ProgressBar2 As WindowsApplication1.PBar
    Friend WithEvents ProgressBar1 As WindowsApplication1.PBar
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
