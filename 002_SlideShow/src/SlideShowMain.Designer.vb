<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SlideShowMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblFooter As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CMMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMMainShowToolbar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMMainDisplayModes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMMainSingleDoubleSlide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMMainBackgroundColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMMainRepeatShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMMainSound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMMainEndShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMMainDisplayModes640by480 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMMainDisplayModes800by600 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMMainDisplayModes1024by768 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMMainDisplayModes1152by864 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerShow As System.Windows.Forms.Timer
    Friend WithEvents pctShow1 As System.Windows.Forms.PictureBox
    Friend WithEvents pctShow2 As System.Windows.Forms.PictureBox
    Friend WithEvents pctWait As System.Windows.Forms.PictureBox
    Friend WithEvents pnlWait As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblHeader As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SlideShowMain))
        Me.pctShow1 = New System.Windows.Forms.PictureBox()
        Me.TimerShow = New System.Windows.Forms.Timer(Me.components)
        Me.pctShow2 = New System.Windows.Forms.PictureBox()
        Me.pctWait = New System.Windows.Forms.PictureBox()
        Me.pnlWait = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.CMMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMMainShowToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMMainDisplayModes = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMMainDisplayModes640by480 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMMainDisplayModes800by600 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMMainDisplayModes1024by768 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMMainDisplayModes1152by864 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMMainSingleDoubleSlide = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMMainBackgroundColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMMainRepeatShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMMainSound = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMMainEndShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblFooter = New System.Windows.Forms.Label()
        CType(Me.pctShow1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctShow2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWait.SuspendLayout()
        Me.CMMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pctShow1
        '
        Me.pctShow1.BackColor = System.Drawing.Color.Transparent
        Me.pctShow1.Location = New System.Drawing.Point(56, 88)
        Me.pctShow1.Name = "pctShow1"
        Me.pctShow1.Size = New System.Drawing.Size(248, 280)
        Me.pctShow1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctShow1.TabIndex = 4
        Me.pctShow1.TabStop = False
        '
        'TimerShow
        '
        Me.TimerShow.Interval = 5000
        '
        'pctShow2
        '
        Me.pctShow2.BackColor = System.Drawing.Color.Transparent
        Me.pctShow2.Location = New System.Drawing.Point(344, 88)
        Me.pctShow2.Name = "pctShow2"
        Me.pctShow2.Size = New System.Drawing.Size(216, 272)
        Me.pctShow2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctShow2.TabIndex = 25
        Me.pctShow2.TabStop = False
        '
        'pctWait
        '
        Me.pctWait.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pctWait.Image = CType(resources.GetObject("pctWait.Image"), System.Drawing.Image)
        Me.pctWait.Location = New System.Drawing.Point(142, 42)
        Me.pctWait.Name = "pctWait"
        Me.pctWait.Size = New System.Drawing.Size(37, 38)
        Me.pctWait.TabIndex = 27
        Me.pctWait.TabStop = False
        '
        'pnlWait
        '
        Me.pnlWait.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlWait.Controls.Add(Me.pctWait)
        Me.pnlWait.Controls.Add(Me.Label1)
        Me.pnlWait.Location = New System.Drawing.Point(168, 233)
        Me.pnlWait.Name = "pnlWait"
        Me.pnlWait.Size = New System.Drawing.Size(320, 81)
        Me.pnlWait.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Monotype Corsiva", 21.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 40)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Loading..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHeader
        '
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.ForeColor = System.Drawing.Color.White
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(656, 23)
        Me.lblHeader.TabIndex = 29
        '
        'CMMain
        '
        Me.CMMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMMainShowToolbar, Me.ToolStripMenuItem1, Me.CMMainDisplayModes, Me.CMMainSingleDoubleSlide, Me.ToolStripMenuItem2, Me.CMMainBackgroundColor, Me.ToolStripMenuItem3, Me.CMMainRepeatShow, Me.CMMainSound, Me.ToolStripMenuItem4, Me.CMMainEndShow})
        Me.CMMain.Name = "CMMain"
        Me.CMMain.Size = New System.Drawing.Size(178, 182)
        '
        'CMMainShowToolbar
        '
        Me.CMMainShowToolbar.Checked = True
        Me.CMMainShowToolbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CMMainShowToolbar.Name = "CMMainShowToolbar"
        Me.CMMainShowToolbar.Size = New System.Drawing.Size(177, 22)
        Me.CMMainShowToolbar.Text = "Show Toolbar"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(174, 6)
        '
        'CMMainDisplayModes
        '
        Me.CMMainDisplayModes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMMainDisplayModes640by480, Me.CMMainDisplayModes800by600, Me.CMMainDisplayModes1024by768, Me.CMMainDisplayModes1152by864})
        Me.CMMainDisplayModes.Name = "CMMainDisplayModes"
        Me.CMMainDisplayModes.Size = New System.Drawing.Size(177, 22)
        Me.CMMainDisplayModes.Text = "Display Modes"
        Me.CMMainDisplayModes.Visible = False
        '
        'CMMainDisplayModes640by480
        '
        Me.CMMainDisplayModes640by480.Name = "CMMainDisplayModes640by480"
        Me.CMMainDisplayModes640by480.Size = New System.Drawing.Size(135, 22)
        Me.CMMainDisplayModes640by480.Text = "640 by 480"
        '
        'CMMainDisplayModes800by600
        '
        Me.CMMainDisplayModes800by600.Checked = True
        Me.CMMainDisplayModes800by600.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CMMainDisplayModes800by600.Name = "CMMainDisplayModes800by600"
        Me.CMMainDisplayModes800by600.Size = New System.Drawing.Size(135, 22)
        Me.CMMainDisplayModes800by600.Text = "800 by 600"
        '
        'CMMainDisplayModes1024by768
        '
        Me.CMMainDisplayModes1024by768.Name = "CMMainDisplayModes1024by768"
        Me.CMMainDisplayModes1024by768.Size = New System.Drawing.Size(135, 22)
        Me.CMMainDisplayModes1024by768.Text = "1024 by 768"
        '
        'CMMainDisplayModes1152by864
        '
        Me.CMMainDisplayModes1152by864.Name = "CMMainDisplayModes1152by864"
        Me.CMMainDisplayModes1152by864.Size = New System.Drawing.Size(135, 22)
        Me.CMMainDisplayModes1152by864.Text = "1152 by 864"
        '
        'CMMainSingleDoubleSlide
        '
        Me.CMMainSingleDoubleSlide.Name = "CMMainSingleDoubleSlide"
        Me.CMMainSingleDoubleSlide.Size = New System.Drawing.Size(177, 22)
        Me.CMMainSingleDoubleSlide.Text = "Single/Double Slide"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(174, 6)
        '
        'CMMainBackgroundColor
        '
        Me.CMMainBackgroundColor.Name = "CMMainBackgroundColor"
        Me.CMMainBackgroundColor.Size = New System.Drawing.Size(177, 22)
        Me.CMMainBackgroundColor.Text = "Background Color"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(174, 6)
        '
        'CMMainRepeatShow
        '
        Me.CMMainRepeatShow.Name = "CMMainRepeatShow"
        Me.CMMainRepeatShow.Size = New System.Drawing.Size(177, 22)
        Me.CMMainRepeatShow.Text = "Repeat Show"
        '
        'CMMainSound
        '
        Me.CMMainSound.Name = "CMMainSound"
        Me.CMMainSound.Size = New System.Drawing.Size(177, 22)
        Me.CMMainSound.Text = "Sound"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(174, 6)
        '
        'CMMainEndShow
        '
        Me.CMMainEndShow.Name = "CMMainEndShow"
        Me.CMMainEndShow.Size = New System.Drawing.Size(177, 22)
        Me.CMMainEndShow.Text = "End Show"
        '
        'lblFooter
        '
        Me.lblFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFooter.ForeColor = System.Drawing.Color.White
        Me.lblFooter.Location = New System.Drawing.Point(0, 534)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(656, 23)
        Me.lblFooter.TabIndex = 33
        '
        'SlideShowMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(656, 557)
        Me.ControlBox = False
        Me.ContextMenuStrip = Me.CMMain
        Me.Controls.Add(Me.lblFooter)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.pnlWait)
        Me.Controls.Add(Me.pctShow2)
        Me.Controls.Add(Me.pctShow1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SlideShowMain"
        Me.Text = "Slide Show"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.pctShow1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctShow2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWait.ResumeLayout(False)
        Me.CMMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
