<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaintControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaintControl))
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.gpbBrushColor = New System.Windows.Forms.GroupBox()
        Me.pbColor = New System.Windows.Forms.PictureBox()
        Me.cbColorSelect = New System.Windows.Forms.Button()
        Me.grbBrushSizeAndStyle = New System.Windows.Forms.GroupBox()
        Me.grbBrushStyle = New System.Windows.Forms.GroupBox()
        Me.grbBrushStyleToolStrip = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tsShadowTool = New System.Windows.Forms.ToolStrip()
        Me.tsbBrushStyle = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmiRoundBrush = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSquareBrush = New System.Windows.Forms.ToolStripMenuItem()
        Me.grbBrushSize = New System.Windows.Forms.GroupBox()
        Me.txtBrushSize = New System.Windows.Forms.TextBox()
        Me.trbBrushSize = New System.Windows.Forms.TrackBar()
        Me.grbFeathering = New System.Windows.Forms.GroupBox()
        Me.txtFeathering = New System.Windows.Forms.TextBox()
        Me.trbFeathering = New System.Windows.Forms.TrackBar()
        Me.cbDeleteAll = New System.Windows.Forms.Button()
        Me.gbMode = New System.Windows.Forms.GroupBox()
        Me.rbBrushPaint = New System.Windows.Forms.RadioButton()
        Me.rbFill = New System.Windows.Forms.RadioButton()
        Me.rbErase = New System.Windows.Forms.RadioButton()
        Me.rbDelete = New System.Windows.Forms.RadioButton()
        Me.rbPencilPaint = New System.Windows.Forms.RadioButton()
        Me.grbFill = New System.Windows.Forms.GroupBox()
        Me.lblFill = New System.Windows.Forms.Label()
        Me.txtFillTransparency = New System.Windows.Forms.TextBox()
        Me.trbFillTransparency = New System.Windows.Forms.TrackBar()
        Me.pbFillColor = New System.Windows.Forms.PictureBox()
        Me.cbFillColorSelect = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chbIsSaveAsJPG = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cpiReloadImg = New Global.WelmeLix.ComandPressImage()
        Me.cpiOpenPShop = New Global.WelmeLix.ComandPressImage()
        Me.GroupBox6.SuspendLayout()
        Me.gpbBrushColor.SuspendLayout()
        CType(Me.pbColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBrushSizeAndStyle.SuspendLayout()
        Me.grbBrushStyle.SuspendLayout()
        Me.grbBrushStyleToolStrip.SuspendLayout()
        Me.tsShadowTool.SuspendLayout()
        Me.grbBrushSize.SuspendLayout()
        CType(Me.trbBrushSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbFeathering.SuspendLayout()
        CType(Me.trbFeathering, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMode.SuspendLayout()
        Me.grbFill.SuspendLayout()
        CType(Me.trbFillTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFillColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.gpbBrushColor)
        Me.GroupBox6.Controls.Add(Me.grbBrushSizeAndStyle)
        Me.GroupBox6.Controls.Add(Me.grbFeathering)
        Me.GroupBox6.Controls.Add(Me.cbDeleteAll)
        Me.GroupBox6.Controls.Add(Me.gbMode)
        Me.GroupBox6.Controls.Add(Me.grbFill)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox6.Location = New System.Drawing.Point(4, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(220, 264)
        Me.GroupBox6.TabIndex = 11
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Paint"
        '
        'gpbBrushColor
        '
        Me.gpbBrushColor.BackColor = System.Drawing.Color.SlateGray
        Me.gpbBrushColor.Controls.Add(Me.pbColor)
        Me.gpbBrushColor.Controls.Add(Me.cbColorSelect)
        Me.gpbBrushColor.ForeColor = System.Drawing.Color.Navy
        Me.gpbBrushColor.Location = New System.Drawing.Point(41, 77)
        Me.gpbBrushColor.Name = "gpbBrushColor"
        Me.gpbBrushColor.Size = New System.Drawing.Size(138, 44)
        Me.gpbBrushColor.TabIndex = 33
        Me.gpbBrushColor.TabStop = False
        Me.gpbBrushColor.Text = "Brush Color"
        Me.gpbBrushColor.Visible = False
        '
        'pbColor
        '
        Me.pbColor.BackColor = System.Drawing.Color.White
        Me.pbColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbColor.Location = New System.Drawing.Point(97, 17)
        Me.pbColor.Name = "pbColor"
        Me.pbColor.Size = New System.Drawing.Size(32, 20)
        Me.pbColor.TabIndex = 30
        Me.pbColor.TabStop = False
        '
        'cbColorSelect
        '
        Me.cbColorSelect.BackColor = System.Drawing.Color.DarkGray
        Me.cbColorSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbColorSelect.Location = New System.Drawing.Point(6, 16)
        Me.cbColorSelect.Name = "cbColorSelect"
        Me.cbColorSelect.Size = New System.Drawing.Size(78, 22)
        Me.cbColorSelect.TabIndex = 29
        Me.cbColorSelect.Text = "Select"
        Me.cbColorSelect.UseVisualStyleBackColor = False
        '
        'grbBrushSizeAndStyle
        '
        Me.grbBrushSizeAndStyle.Controls.Add(Me.grbBrushStyle)
        Me.grbBrushSizeAndStyle.Controls.Add(Me.grbBrushSize)
        Me.grbBrushSizeAndStyle.Location = New System.Drawing.Point(3, 120)
        Me.grbBrushSizeAndStyle.Name = "grbBrushSizeAndStyle"
        Me.grbBrushSizeAndStyle.Size = New System.Drawing.Size(214, 63)
        Me.grbBrushSizeAndStyle.TabIndex = 39
        Me.grbBrushSizeAndStyle.TabStop = False
        '
        'grbBrushStyle
        '
        Me.grbBrushStyle.Controls.Add(Me.grbBrushStyleToolStrip)
        Me.grbBrushStyle.Location = New System.Drawing.Point(123, 9)
        Me.grbBrushStyle.Name = "grbBrushStyle"
        Me.grbBrushStyle.Size = New System.Drawing.Size(86, 50)
        Me.grbBrushStyle.TabIndex = 37
        Me.grbBrushStyle.TabStop = False
        Me.grbBrushStyle.Text = "Brush Style"
        '
        'grbBrushStyleToolStrip
        '
        Me.grbBrushStyleToolStrip.Controls.Add(Me.Panel1)
        Me.grbBrushStyleToolStrip.Controls.Add(Me.tsShadowTool)
        Me.grbBrushStyleToolStrip.Location = New System.Drawing.Point(3, 13)
        Me.grbBrushStyleToolStrip.Name = "grbBrushStyleToolStrip"
        Me.grbBrushStyleToolStrip.Size = New System.Drawing.Size(79, 34)
        Me.grbBrushStyleToolStrip.TabIndex = 48
        Me.grbBrushStyleToolStrip.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Location = New System.Drawing.Point(76, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1, 24)
        Me.Panel1.TabIndex = 38
        '
        'tsShadowTool
        '
        Me.tsShadowTool.AutoSize = False
        Me.tsShadowTool.BackColor = System.Drawing.Color.Silver
        Me.tsShadowTool.CanOverflow = False
        Me.tsShadowTool.Dock = System.Windows.Forms.DockStyle.None
        Me.tsShadowTool.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsShadowTool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBrushStyle})
        Me.tsShadowTool.Location = New System.Drawing.Point(2, 7)
        Me.tsShadowTool.Name = "tsShadowTool"
        Me.tsShadowTool.Size = New System.Drawing.Size(75, 25)
        Me.tsShadowTool.TabIndex = 36
        '
        'tsbBrushStyle
        '
        Me.tsbBrushStyle.AutoSize = False
        Me.tsbBrushStyle.DropDownButtonWidth = 12
        Me.tsbBrushStyle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiRoundBrush, Me.tsmiSquareBrush})
        Me.tsbBrushStyle.Image = CType(resources.GetObject("tsbBrushStyle.Image"), System.Drawing.Image)
        Me.tsbBrushStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBrushStyle.Name = "tsbBrushStyle"
        Me.tsbBrushStyle.Size = New System.Drawing.Size(72, 18)
        Me.tsbBrushStyle.Text = "Round"
        Me.tsbBrushStyle.ToolTipText = "Shadow"
        '
        'tsmiRoundBrush
        '
        Me.tsmiRoundBrush.Checked = True
        Me.tsmiRoundBrush.CheckOnClick = True
        Me.tsmiRoundBrush.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiRoundBrush.Image = CType(resources.GetObject("tsmiRoundBrush.Image"), System.Drawing.Image)
        Me.tsmiRoundBrush.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiRoundBrush.Name = "tsmiRoundBrush"
        Me.tsmiRoundBrush.Size = New System.Drawing.Size(156, 26)
        Me.tsmiRoundBrush.Text = "Round"
        '
        'tsmiSquareBrush
        '
        Me.tsmiSquareBrush.CheckOnClick = True
        Me.tsmiSquareBrush.Image = CType(resources.GetObject("tsmiSquareBrush.Image"), System.Drawing.Image)
        Me.tsmiSquareBrush.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiSquareBrush.Name = "tsmiSquareBrush"
        Me.tsmiSquareBrush.Size = New System.Drawing.Size(156, 26)
        Me.tsmiSquareBrush.Text = "Square"
        '
        'grbBrushSize
        '
        Me.grbBrushSize.BackColor = System.Drawing.Color.SlateGray
        Me.grbBrushSize.Controls.Add(Me.txtBrushSize)
        Me.grbBrushSize.Controls.Add(Me.trbBrushSize)
        Me.grbBrushSize.ForeColor = System.Drawing.Color.Navy
        Me.grbBrushSize.Location = New System.Drawing.Point(3, 9)
        Me.grbBrushSize.Name = "grbBrushSize"
        Me.grbBrushSize.Size = New System.Drawing.Size(119, 50)
        Me.grbBrushSize.TabIndex = 36
        Me.grbBrushSize.TabStop = False
        Me.grbBrushSize.Text = "Brush Size"
        '
        'txtBrushSize
        '
        Me.txtBrushSize.Location = New System.Drawing.Point(85, 19)
        Me.txtBrushSize.Name = "txtBrushSize"
        Me.txtBrushSize.Size = New System.Drawing.Size(25, 20)
        Me.txtBrushSize.TabIndex = 48
        Me.txtBrushSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'trbBrushSize
        '
        Me.trbBrushSize.AutoSize = False
        Me.trbBrushSize.Location = New System.Drawing.Point(3, 22)
        Me.trbBrushSize.Maximum = 50
        Me.trbBrushSize.Minimum = 1
        Me.trbBrushSize.Name = "trbBrushSize"
        Me.trbBrushSize.Size = New System.Drawing.Size(80, 20)
        Me.trbBrushSize.TabIndex = 47
        Me.trbBrushSize.TickFrequency = 10
        Me.trbBrushSize.Value = 5
        '
        'grbFeathering
        '
        Me.grbFeathering.BackColor = System.Drawing.Color.SlateGray
        Me.grbFeathering.Controls.Add(Me.txtFeathering)
        Me.grbFeathering.Controls.Add(Me.trbFeathering)
        Me.grbFeathering.ForeColor = System.Drawing.Color.Navy
        Me.grbFeathering.Location = New System.Drawing.Point(41, 185)
        Me.grbFeathering.Name = "grbFeathering"
        Me.grbFeathering.Size = New System.Drawing.Size(138, 44)
        Me.grbFeathering.TabIndex = 38
        Me.grbFeathering.TabStop = False
        Me.grbFeathering.Text = "Feathering"
        Me.grbFeathering.Visible = False
        '
        'txtFeathering
        '
        Me.txtFeathering.Location = New System.Drawing.Point(106, 14)
        Me.txtFeathering.Name = "txtFeathering"
        Me.txtFeathering.Size = New System.Drawing.Size(25, 20)
        Me.txtFeathering.TabIndex = 48
        Me.txtFeathering.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'trbFeathering
        '
        Me.trbFeathering.AutoSize = False
        Me.trbFeathering.LargeChange = 1
        Me.trbFeathering.Location = New System.Drawing.Point(3, 17)
        Me.trbFeathering.Minimum = 1
        Me.trbFeathering.Name = "trbFeathering"
        Me.trbFeathering.Size = New System.Drawing.Size(102, 20)
        Me.trbFeathering.TabIndex = 47
        Me.trbFeathering.Value = 5
        '
        'cbDeleteAll
        '
        Me.cbDeleteAll.BackColor = System.Drawing.Color.Silver
        Me.cbDeleteAll.Location = New System.Drawing.Point(70, 235)
        Me.cbDeleteAll.Name = "cbDeleteAll"
        Me.cbDeleteAll.Size = New System.Drawing.Size(80, 24)
        Me.cbDeleteAll.TabIndex = 35
        Me.cbDeleteAll.Text = "Clear All"
        Me.cbDeleteAll.UseVisualStyleBackColor = False
        '
        'gbMode
        '
        Me.gbMode.Controls.Add(Me.rbBrushPaint)
        Me.gbMode.Controls.Add(Me.rbFill)
        Me.gbMode.Controls.Add(Me.rbErase)
        Me.gbMode.Controls.Add(Me.rbDelete)
        Me.gbMode.Controls.Add(Me.rbPencilPaint)
        Me.gbMode.ForeColor = System.Drawing.Color.Navy
        Me.gbMode.Location = New System.Drawing.Point(5, 14)
        Me.gbMode.Name = "gbMode"
        Me.gbMode.Size = New System.Drawing.Size(210, 59)
        Me.gbMode.TabIndex = 34
        Me.gbMode.TabStop = False
        Me.gbMode.Text = "Mode"
        '
        'rbBrushPaint
        '
        Me.rbBrushPaint.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbBrushPaint.BackColor = System.Drawing.Color.Silver
        Me.rbBrushPaint.Font = New System.Drawing.Font("Wingdings", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.rbBrushPaint.ForeColor = System.Drawing.Color.MidnightBlue
        Me.rbBrushPaint.Image = CType(resources.GetObject("rbBrushPaint.Image"), System.Drawing.Image)
        Me.rbBrushPaint.Location = New System.Drawing.Point(47, 16)
        Me.rbBrushPaint.Name = "rbBrushPaint"
        Me.rbBrushPaint.Size = New System.Drawing.Size(37, 37)
        Me.rbBrushPaint.TabIndex = 10
        Me.rbBrushPaint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.rbBrushPaint, "Brush Paint")
        Me.rbBrushPaint.UseVisualStyleBackColor = False
        '
        'rbFill
        '
        Me.rbFill.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbFill.BackColor = System.Drawing.Color.Silver
        Me.rbFill.Font = New System.Drawing.Font("Wingdings 2", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.rbFill.ForeColor = System.Drawing.Color.MidnightBlue
        Me.rbFill.Image = CType(resources.GetObject("rbFill.Image"), System.Drawing.Image)
        Me.rbFill.Location = New System.Drawing.Point(167, 16)
        Me.rbFill.Name = "rbFill"
        Me.rbFill.Size = New System.Drawing.Size(37, 37)
        Me.rbFill.TabIndex = 9
        Me.rbFill.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.rbFill, "Fill")
        Me.rbFill.UseVisualStyleBackColor = False
        '
        'rbErase
        '
        Me.rbErase.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbErase.BackColor = System.Drawing.Color.Silver
        Me.rbErase.Font = New System.Drawing.Font("Wingdings 2", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.rbErase.ForeColor = System.Drawing.Color.MidnightBlue
        Me.rbErase.Image = CType(resources.GetObject("rbErase.Image"), System.Drawing.Image)
        Me.rbErase.Location = New System.Drawing.Point(127, 16)
        Me.rbErase.Name = "rbErase"
        Me.rbErase.Size = New System.Drawing.Size(37, 37)
        Me.rbErase.TabIndex = 8
        Me.rbErase.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.rbErase, "Erase")
        Me.rbErase.UseVisualStyleBackColor = False
        '
        'rbDelete
        '
        Me.rbDelete.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbDelete.BackColor = System.Drawing.Color.Silver
        Me.rbDelete.Font = New System.Drawing.Font("Wingdings 2", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.rbDelete.ForeColor = System.Drawing.Color.MidnightBlue
        Me.rbDelete.Image = CType(resources.GetObject("rbDelete.Image"), System.Drawing.Image)
        Me.rbDelete.Location = New System.Drawing.Point(87, 16)
        Me.rbDelete.Name = "rbDelete"
        Me.rbDelete.Size = New System.Drawing.Size(37, 37)
        Me.rbDelete.TabIndex = 7
        Me.rbDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.rbDelete, "Delete")
        Me.rbDelete.UseVisualStyleBackColor = False
        '
        'rbPencilPaint
        '
        Me.rbPencilPaint.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPencilPaint.BackColor = System.Drawing.Color.Silver
        Me.rbPencilPaint.Checked = True
        Me.rbPencilPaint.Font = New System.Drawing.Font("Wingdings", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.rbPencilPaint.ForeColor = System.Drawing.Color.MidnightBlue
        Me.rbPencilPaint.Image = CType(resources.GetObject("rbPencilPaint.Image"), System.Drawing.Image)
        Me.rbPencilPaint.Location = New System.Drawing.Point(7, 16)
        Me.rbPencilPaint.Name = "rbPencilPaint"
        Me.rbPencilPaint.Size = New System.Drawing.Size(37, 37)
        Me.rbPencilPaint.TabIndex = 4
        Me.rbPencilPaint.TabStop = True
        Me.rbPencilPaint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.rbPencilPaint, "Pencil Paint")
        Me.rbPencilPaint.UseVisualStyleBackColor = False
        '
        'grbFill
        '
        Me.grbFill.BackColor = System.Drawing.Color.SlateGray
        Me.grbFill.Controls.Add(Me.lblFill)
        Me.grbFill.Controls.Add(Me.txtFillTransparency)
        Me.grbFill.Controls.Add(Me.trbFillTransparency)
        Me.grbFill.Controls.Add(Me.pbFillColor)
        Me.grbFill.Controls.Add(Me.cbFillColorSelect)
        Me.grbFill.ForeColor = System.Drawing.Color.Navy
        Me.grbFill.Location = New System.Drawing.Point(22, 100)
        Me.grbFill.Name = "grbFill"
        Me.grbFill.Size = New System.Drawing.Size(177, 98)
        Me.grbFill.TabIndex = 37
        Me.grbFill.TabStop = False
        Me.grbFill.Text = "Fill Color"
        Me.grbFill.Visible = False
        '
        'lblFill
        '
        Me.lblFill.AutoSize = True
        Me.lblFill.Location = New System.Drawing.Point(24, 53)
        Me.lblFill.Name = "lblFill"
        Me.lblFill.Size = New System.Drawing.Size(87, 13)
        Me.lblFill.TabIndex = 51
        Me.lblFill.Text = "Fill Transparency"
        '
        'txtFillTransparency
        '
        Me.txtFillTransparency.Location = New System.Drawing.Point(126, 66)
        Me.txtFillTransparency.Name = "txtFillTransparency"
        Me.txtFillTransparency.Size = New System.Drawing.Size(25, 20)
        Me.txtFillTransparency.TabIndex = 50
        Me.txtFillTransparency.Text = "100"
        Me.txtFillTransparency.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'trbFillTransparency
        '
        Me.trbFillTransparency.AutoSize = False
        Me.trbFillTransparency.Location = New System.Drawing.Point(21, 69)
        Me.trbFillTransparency.Maximum = 100
        Me.trbFillTransparency.Minimum = 1
        Me.trbFillTransparency.Name = "trbFillTransparency"
        Me.trbFillTransparency.Size = New System.Drawing.Size(102, 20)
        Me.trbFillTransparency.TabIndex = 49
        Me.trbFillTransparency.TickFrequency = 10
        Me.trbFillTransparency.Value = 100
        '
        'pbFillColor
        '
        Me.pbFillColor.BackColor = System.Drawing.Color.White
        Me.pbFillColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbFillColor.Location = New System.Drawing.Point(117, 17)
        Me.pbFillColor.Name = "pbFillColor"
        Me.pbFillColor.Size = New System.Drawing.Size(32, 20)
        Me.pbFillColor.TabIndex = 30
        Me.pbFillColor.TabStop = False
        '
        'cbFillColorSelect
        '
        Me.cbFillColorSelect.BackColor = System.Drawing.Color.DarkGray
        Me.cbFillColorSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbFillColorSelect.Location = New System.Drawing.Point(21, 16)
        Me.cbFillColorSelect.Name = "cbFillColorSelect"
        Me.cbFillColorSelect.Size = New System.Drawing.Size(78, 22)
        Me.cbFillColorSelect.TabIndex = 29
        Me.cbFillColorSelect.Text = "Select"
        Me.cbFillColorSelect.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chbIsSaveAsJPG)
        Me.GroupBox2.Controls.Add(Me.cpiReloadImg)
        Me.GroupBox2.Controls.Add(Me.cpiOpenPShop)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(2, 280)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(222, 134)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Photoshop"
        '
        'chbIsSaveAsJPG
        '
        Me.chbIsSaveAsJPG.AutoSize = True
        Me.chbIsSaveAsJPG.Location = New System.Drawing.Point(67, 113)
        Me.chbIsSaveAsJPG.Name = "chbIsSaveAsJPG"
        Me.chbIsSaveAsJPG.Size = New System.Drawing.Size(88, 17)
        Me.chbIsSaveAsJPG.TabIndex = 6
        Me.chbIsSaveAsJPG.Text = "Save as JPG"
        Me.chbIsSaveAsJPG.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 4000
        '
        'cpiReloadImg
        '
        Me.cpiReloadImg.BackColor = System.Drawing.Color.SlateGray
        Me.cpiReloadImg.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiReloadImg.Caption = "Reload Image"
        Me.cpiReloadImg.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiReloadImg.CaptionFont = Nothing
        Me.cpiReloadImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiReloadImg.Image = CType(resources.GetObject("cpiReloadImg.Image"), System.Drawing.Image)
        Me.cpiReloadImg.Location = New System.Drawing.Point(54, 64)
        Me.cpiReloadImg.Name = "cpiReloadImg"
        Me.cpiReloadImg.Size = New System.Drawing.Size(115, 48)
        Me.cpiReloadImg.TabIndex = 5
        Me.cpiReloadImg.ToolTipCaption = ""
        '
        'cpiOpenPShop
        '
        Me.cpiOpenPShop.BackColor = System.Drawing.Color.SlateGray
        Me.cpiOpenPShop.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiOpenPShop.Caption = "Open in PS"
        Me.cpiOpenPShop.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiOpenPShop.CaptionFont = Nothing
        Me.cpiOpenPShop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiOpenPShop.Image = CType(resources.GetObject("cpiOpenPShop.Image"), System.Drawing.Image)
        Me.cpiOpenPShop.Location = New System.Drawing.Point(54, 20)
        Me.cpiOpenPShop.Name = "cpiOpenPShop"
        Me.cpiOpenPShop.Size = New System.Drawing.Size(115, 48)
        Me.cpiOpenPShop.TabIndex = 5
        Me.cpiOpenPShop.ToolTipCaption = ""
        '
        'PaintControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox6)
        Me.Name = "PaintControl"
        Me.Size = New System.Drawing.Size(229, 418)
        Me.GroupBox6.ResumeLayout(False)
        Me.gpbBrushColor.ResumeLayout(False)
        CType(Me.pbColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBrushSizeAndStyle.ResumeLayout(False)
        Me.grbBrushStyle.ResumeLayout(False)
        Me.grbBrushStyleToolStrip.ResumeLayout(False)
        Me.tsShadowTool.ResumeLayout(False)
        Me.tsShadowTool.PerformLayout()
        Me.grbBrushSize.ResumeLayout(False)
        Me.grbBrushSize.PerformLayout()
        CType(Me.trbBrushSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbFeathering.ResumeLayout(False)
        Me.grbFeathering.PerformLayout()
        CType(Me.trbFeathering, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMode.ResumeLayout(False)
        Me.grbFill.ResumeLayout(False)
        Me.grbFill.PerformLayout()
        CType(Me.trbFillTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFillColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents grbBrushSize As System.Windows.Forms.GroupBox
    Friend WithEvents txtBrushSize As System.Windows.Forms.TextBox
    Friend WithEvents trbBrushSize As System.Windows.Forms.TrackBar
    Friend WithEvents cbDeleteAll As System.Windows.Forms.Button
    Friend WithEvents gbMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbDelete As System.Windows.Forms.RadioButton
    Friend WithEvents rbPencilPaint As System.Windows.Forms.RadioButton
    Friend WithEvents gpbBrushColor As System.Windows.Forms.GroupBox
    Friend WithEvents pbColor As System.Windows.Forms.PictureBox
    Friend WithEvents cbColorSelect As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiOpenPShop As ComandPressImage
    Friend WithEvents cpiReloadImg As ComandPressImage
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents chbIsSaveAsJPG As CheckBox
    Friend WithEvents rbErase As System.Windows.Forms.RadioButton
    Friend WithEvents rbFill As System.Windows.Forms.RadioButton
    Friend WithEvents grbFill As System.Windows.Forms.GroupBox
    Friend WithEvents pbFillColor As System.Windows.Forms.PictureBox
    Friend WithEvents cbFillColorSelect As System.Windows.Forms.Button
    Friend WithEvents lblFill As Label
    Friend WithEvents txtFillTransparency As TextBox
    Friend WithEvents trbFillTransparency As TrackBar
    Friend WithEvents rbBrushPaint As RadioButton
    Friend WithEvents grbFeathering As GroupBox
    Friend WithEvents txtFeathering As TextBox
    Friend WithEvents trbFeathering As TrackBar
    Friend WithEvents grbBrushSizeAndStyle As GroupBox
    Friend WithEvents grbBrushStyleToolStrip As GroupBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents tsShadowTool As ToolStrip
    Friend WithEvents tsbBrushStyle As ToolStripSplitButton
    Friend WithEvents tsmiRoundBrush As ToolStripMenuItem
    Friend WithEvents tsmiSquareBrush As ToolStripMenuItem
    Friend WithEvents grbBrushStyle As GroupBox
End Class
