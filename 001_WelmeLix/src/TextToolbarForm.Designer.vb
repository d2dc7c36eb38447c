<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextToolbarForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextToolbarForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbAngle = New System.Windows.Forms.GroupBox()
        Me.vsbTextAngle = New System.Windows.Forms.VScrollBar()
        Me.txbTextAngle = New System.Windows.Forms.TextBox()
        Me.pnlTextAlign = New System.Windows.Forms.Panel()
        Me.pbTxtAlignB = New System.Windows.Forms.PictureBox()
        Me.pbTxtAlignC = New System.Windows.Forms.PictureBox()
        Me.pbTxtAlignT = New System.Windows.Forms.PictureBox()
        Me.pbTxtAlignBR = New System.Windows.Forms.PictureBox()
        Me.pbTxtAlignR = New System.Windows.Forms.PictureBox()
        Me.pbTxtAlignTR = New System.Windows.Forms.PictureBox()
        Me.pbTxtAlignBL = New System.Windows.Forms.PictureBox()
        Me.pbTxtAlignL = New System.Windows.Forms.PictureBox()
        Me.pbTxtAlignTL = New System.Windows.Forms.PictureBox()
        Me.cbCancel = New System.Windows.Forms.Button()
        Me.mTextColorDialog = New System.Windows.Forms.ColorDialog()
        Me.txtText = New System.Windows.Forms.RichTextBox()
        Me.gbFonts = New System.Windows.Forms.GroupBox()
        Me.cbxFontSize = New System.Windows.Forms.ComboBox()
        Me.cbxFont = New WelmeLix.ctlFontsCombo()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grbTextToolStrip = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tsTextTool = New System.Windows.Forms.ToolStrip()
        Me.tsbBold = New System.Windows.Forms.ToolStripButton()
        Me.tsbItalic = New System.Windows.Forms.ToolStripButton()
        Me.tsbUnderline = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbColorSelect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbLTR = New System.Windows.Forms.ToolStripButton()
        Me.tsbRTL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbTextAlign = New System.Windows.Forms.ToolStripButton()
        Me.grbShadowToolStrip = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tsShadowTool = New System.Windows.Forms.ToolStrip()
        Me.tsbShadowAlign = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmiNoneShadow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiShadowColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiBottomRightShadow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBottomLeftShadow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTopRightShadow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTopLeftShadow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mShadowColorDialog = New System.Windows.Forms.ColorDialog()
        Me.gbAngle.SuspendLayout()
        Me.pnlTextAlign.SuspendLayout()
        CType(Me.pbTxtAlignB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTxtAlignC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTxtAlignT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTxtAlignBR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTxtAlignR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTxtAlignTR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTxtAlignBL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTxtAlignL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTxtAlignTL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFonts.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grbTextToolStrip.SuspendLayout()
        Me.tsTextTool.SuspendLayout()
        Me.grbShadowToolStrip.SuspendLayout()
        Me.tsShadowTool.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbAngle
        '
        Me.gbAngle.Controls.Add(Me.vsbTextAngle)
        Me.gbAngle.Controls.Add(Me.txbTextAngle)
        Me.gbAngle.Location = New System.Drawing.Point(279, -5)
        Me.gbAngle.Name = "gbAngle"
        Me.gbAngle.Size = New System.Drawing.Size(50, 34)
        Me.gbAngle.TabIndex = 3
        Me.gbAngle.TabStop = False
        Me.ToolTip1.SetToolTip(Me.gbAngle, "Rotate Angle")
        '
        'vsbTextAngle
        '
        Me.vsbTextAngle.LargeChange = 1
        Me.vsbTextAngle.Location = New System.Drawing.Point(30, 10)
        Me.vsbTextAngle.Maximum = 360
        Me.vsbTextAngle.Minimum = -1
        Me.vsbTextAngle.Name = "vsbTextAngle"
        Me.vsbTextAngle.Size = New System.Drawing.Size(16, 20)
        Me.vsbTextAngle.TabIndex = 60
        Me.ToolTip1.SetToolTip(Me.vsbTextAngle, "Rotate Angle")
        '
        'txbTextAngle
        '
        Me.txbTextAngle.Location = New System.Drawing.Point(4, 10)
        Me.txbTextAngle.MaxLength = 3
        Me.txbTextAngle.Name = "txbTextAngle"
        Me.txbTextAngle.Size = New System.Drawing.Size(25, 20)
        Me.txbTextAngle.TabIndex = 59
        Me.txbTextAngle.TabStop = False
        Me.txbTextAngle.Tag = ""
        Me.txbTextAngle.Text = "0"
        Me.txbTextAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txbTextAngle, "Rotate Angle")
        '
        'pnlTextAlign
        '
        Me.pnlTextAlign.BackColor = System.Drawing.Color.Silver
        Me.pnlTextAlign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignB)
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignC)
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignT)
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignBR)
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignR)
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignTR)
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignBL)
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignL)
        Me.pnlTextAlign.Controls.Add(Me.pbTxtAlignTL)
        Me.pnlTextAlign.Location = New System.Drawing.Point(233, 25)
        Me.pnlTextAlign.Name = "pnlTextAlign"
        Me.pnlTextAlign.Size = New System.Drawing.Size(66, 42)
        Me.pnlTextAlign.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.pnlTextAlign, "Text Align")
        Me.pnlTextAlign.Visible = False
        '
        'pbTxtAlignB
        '
        Me.pbTxtAlignB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignB.Image = CType(resources.GetObject("pbTxtAlignB.Image"), System.Drawing.Image)
        Me.pbTxtAlignB.Location = New System.Drawing.Point(22, 27)
        Me.pbTxtAlignB.Name = "pbTxtAlignB"
        Me.pbTxtAlignB.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignB.TabIndex = 51
        Me.pbTxtAlignB.TabStop = False
        '
        'pbTxtAlignC
        '
        Me.pbTxtAlignC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignC.Image = CType(resources.GetObject("pbTxtAlignC.Image"), System.Drawing.Image)
        Me.pbTxtAlignC.Location = New System.Drawing.Point(22, 14)
        Me.pbTxtAlignC.Name = "pbTxtAlignC"
        Me.pbTxtAlignC.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignC.TabIndex = 50
        Me.pbTxtAlignC.TabStop = False
        '
        'pbTxtAlignT
        '
        Me.pbTxtAlignT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignT.Image = CType(resources.GetObject("pbTxtAlignT.Image"), System.Drawing.Image)
        Me.pbTxtAlignT.Location = New System.Drawing.Point(22, 1)
        Me.pbTxtAlignT.Name = "pbTxtAlignT"
        Me.pbTxtAlignT.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignT.TabIndex = 49
        Me.pbTxtAlignT.TabStop = False
        '
        'pbTxtAlignBR
        '
        Me.pbTxtAlignBR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignBR.Image = CType(resources.GetObject("pbTxtAlignBR.Image"), System.Drawing.Image)
        Me.pbTxtAlignBR.Location = New System.Drawing.Point(43, 27)
        Me.pbTxtAlignBR.Name = "pbTxtAlignBR"
        Me.pbTxtAlignBR.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignBR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignBR.TabIndex = 48
        Me.pbTxtAlignBR.TabStop = False
        '
        'pbTxtAlignR
        '
        Me.pbTxtAlignR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignR.Image = CType(resources.GetObject("pbTxtAlignR.Image"), System.Drawing.Image)
        Me.pbTxtAlignR.Location = New System.Drawing.Point(43, 14)
        Me.pbTxtAlignR.Name = "pbTxtAlignR"
        Me.pbTxtAlignR.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignR.TabIndex = 47
        Me.pbTxtAlignR.TabStop = False
        '
        'pbTxtAlignTR
        '
        Me.pbTxtAlignTR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignTR.Image = CType(resources.GetObject("pbTxtAlignTR.Image"), System.Drawing.Image)
        Me.pbTxtAlignTR.Location = New System.Drawing.Point(43, 1)
        Me.pbTxtAlignTR.Name = "pbTxtAlignTR"
        Me.pbTxtAlignTR.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignTR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignTR.TabIndex = 46
        Me.pbTxtAlignTR.TabStop = False
        '
        'pbTxtAlignBL
        '
        Me.pbTxtAlignBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignBL.Image = CType(resources.GetObject("pbTxtAlignBL.Image"), System.Drawing.Image)
        Me.pbTxtAlignBL.Location = New System.Drawing.Point(1, 27)
        Me.pbTxtAlignBL.Name = "pbTxtAlignBL"
        Me.pbTxtAlignBL.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignBL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignBL.TabIndex = 45
        Me.pbTxtAlignBL.TabStop = False
        '
        'pbTxtAlignL
        '
        Me.pbTxtAlignL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignL.Image = CType(resources.GetObject("pbTxtAlignL.Image"), System.Drawing.Image)
        Me.pbTxtAlignL.Location = New System.Drawing.Point(1, 14)
        Me.pbTxtAlignL.Name = "pbTxtAlignL"
        Me.pbTxtAlignL.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignL.TabIndex = 44
        Me.pbTxtAlignL.TabStop = False
        '
        'pbTxtAlignTL
        '
        Me.pbTxtAlignTL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbTxtAlignTL.Image = CType(resources.GetObject("pbTxtAlignTL.Image"), System.Drawing.Image)
        Me.pbTxtAlignTL.ImageLocation = ""
        Me.pbTxtAlignTL.Location = New System.Drawing.Point(1, 1)
        Me.pbTxtAlignTL.Name = "pbTxtAlignTL"
        Me.pbTxtAlignTL.Size = New System.Drawing.Size(20, 12)
        Me.pbTxtAlignTL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTxtAlignTL.TabIndex = 43
        Me.pbTxtAlignTL.TabStop = False
        '
        'cbCancel
        '
        Me.cbCancel.Location = New System.Drawing.Point(2, 8)
        Me.cbCancel.Name = "cbCancel"
        Me.cbCancel.Size = New System.Drawing.Size(65, 22)
        Me.cbCancel.TabIndex = 41
        Me.cbCancel.Text = "Cancel"
        Me.cbCancel.UseVisualStyleBackColor = True
        '
        'txtText
        '
        Me.txtText.AutoWordSelection = True
        Me.txtText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtText.HideSelection = False
        Me.txtText.Location = New System.Drawing.Point(1, 33)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(439, 45)
        Me.txtText.TabIndex = 34
        Me.txtText.Text = "Type Your Text Here"
        '
        'gbFonts
        '
        Me.gbFonts.Controls.Add(Me.cbxFontSize)
        Me.gbFonts.Controls.Add(Me.cbxFont)
        Me.gbFonts.Location = New System.Drawing.Point(0, -5)
        Me.gbFonts.Name = "gbFonts"
        Me.gbFonts.Size = New System.Drawing.Size(126, 34)
        Me.gbFonts.TabIndex = 39
        Me.gbFonts.TabStop = False
        '
        'cbxFontSize
        '
        Me.cbxFontSize.BackColor = System.Drawing.Color.LightGray
        Me.cbxFontSize.FormattingEnabled = True
        Me.cbxFontSize.Location = New System.Drawing.Point(83, 10)
        Me.cbxFontSize.Name = "cbxFontSize"
        Me.cbxFontSize.Size = New System.Drawing.Size(40, 21)
        Me.cbxFontSize.TabIndex = 39
        Me.cbxFontSize.Text = "12"
        '
        'cbxFont
        '
        Me.cbxFont.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cbxFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFont.DropDownWidth = 300
        Me.cbxFont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxFont.Location = New System.Drawing.Point(3, 10)
        Me.cbxFont.MaxDropDownItems = 14
        Me.cbxFont.Name = "cbxFont"
        Me.cbxFont.Size = New System.Drawing.Size(79, 21)
        Me.cbxFont.TabIndex = 35
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbCancel)
        Me.GroupBox1.Location = New System.Drawing.Point(370, -5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(70, 34)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        '
        'grbTextToolStrip
        '
        Me.grbTextToolStrip.Controls.Add(Me.Panel2)
        Me.grbTextToolStrip.Controls.Add(Me.tsTextTool)
        Me.grbTextToolStrip.Location = New System.Drawing.Point(127, -5)
        Me.grbTextToolStrip.Name = "grbTextToolStrip"
        Me.grbTextToolStrip.Size = New System.Drawing.Size(151, 34)
        Me.grbTextToolStrip.TabIndex = 46
        Me.grbTextToolStrip.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Location = New System.Drawing.Point(148, 7)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 24)
        Me.Panel2.TabIndex = 38
        '
        'tsTextTool
        '
        Me.tsTextTool.AutoSize = True
        Me.tsTextTool.BackColor = System.Drawing.Color.Silver
        Me.tsTextTool.CanOverflow = False
        Me.tsTextTool.Dock = System.Windows.Forms.DockStyle.None
        Me.tsTextTool.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTextTool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBold, Me.tsbItalic, Me.tsbUnderline, Me.ToolStripSeparator1, Me.tsbColorSelect, Me.ToolStripSeparator2, Me.tsbLTR, Me.tsbRTL, Me.ToolStripSeparator3, Me.tsbTextAlign})
        Me.tsTextTool.Location = New System.Drawing.Point(2, 7)
        Me.tsTextTool.Name = "tsTextTool"
        Me.tsTextTool.Size = New System.Drawing.Size(147, 25)
        Me.tsTextTool.TabIndex = 36
        '
        'tsbBold
        '
        Me.tsbBold.AutoSize = False
        Me.tsbBold.CheckOnClick = True
        Me.tsbBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBold.Font = New System.Drawing.Font("Rod", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbBold.Image = CType(resources.GetObject("tsbBold.Image"), System.Drawing.Image)
        Me.tsbBold.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBold.Name = "tsbBold"
        Me.tsbBold.Size = New System.Drawing.Size(18, 18)
        Me.tsbBold.Text = "B"
        Me.tsbBold.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tsbBold.ToolTipText = "Bold"
        '
        'tsbItalic
        '
        Me.tsbItalic.AutoSize = False
        Me.tsbItalic.CheckOnClick = True
        Me.tsbItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbItalic.Font = New System.Drawing.Font("Rod", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbItalic.Image = CType(resources.GetObject("tsbItalic.Image"), System.Drawing.Image)
        Me.tsbItalic.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbItalic.Name = "tsbItalic"
        Me.tsbItalic.Size = New System.Drawing.Size(18, 18)
        Me.tsbItalic.Text = "I"
        Me.tsbItalic.ToolTipText = "Italic"
        '
        'tsbUnderline
        '
        Me.tsbUnderline.AutoSize = False
        Me.tsbUnderline.CheckOnClick = True
        Me.tsbUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUnderline.Image = CType(resources.GetObject("tsbUnderline.Image"), System.Drawing.Image)
        Me.tsbUnderline.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUnderline.Name = "tsbUnderline"
        Me.tsbUnderline.Size = New System.Drawing.Size(18, 18)
        Me.tsbUnderline.Text = "ToolStripButton9"
        Me.tsbUnderline.ToolTipText = "Underline"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbColorSelect
        '
        Me.tsbColorSelect.AutoSize = False
        Me.tsbColorSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbColorSelect.Image = CType(resources.GetObject("tsbColorSelect.Image"), System.Drawing.Image)
        Me.tsbColorSelect.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbColorSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbColorSelect.Name = "tsbColorSelect"
        Me.tsbColorSelect.Size = New System.Drawing.Size(18, 18)
        Me.tsbColorSelect.Text = "ToolStripButton9"
        Me.tsbColorSelect.ToolTipText = "Select Font Color"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLTR
        '
        Me.tsbLTR.AutoSize = False
        Me.tsbLTR.Checked = True
        Me.tsbLTR.CheckOnClick = True
        Me.tsbLTR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbLTR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLTR.Image = CType(resources.GetObject("tsbLTR.Image"), System.Drawing.Image)
        Me.tsbLTR.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLTR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLTR.Name = "tsbLTR"
        Me.tsbLTR.Size = New System.Drawing.Size(19, 20)
        Me.tsbLTR.ToolTipText = "Left to Right"
        '
        'tsbRTL
        '
        Me.tsbRTL.AutoSize = False
        Me.tsbRTL.CheckOnClick = True
        Me.tsbRTL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRTL.Image = CType(resources.GetObject("tsbRTL.Image"), System.Drawing.Image)
        Me.tsbRTL.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRTL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRTL.Name = "tsbRTL"
        Me.tsbRTL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsbRTL.Size = New System.Drawing.Size(19, 20)
        Me.tsbRTL.ToolTipText = "Right to Left"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbTextAlign
        '
        Me.tsbTextAlign.AutoSize = False
        Me.tsbTextAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTextAlign.Image = CType(resources.GetObject("tsbTextAlign.Image"), System.Drawing.Image)
        Me.tsbTextAlign.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbTextAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTextAlign.Name = "tsbTextAlign"
        Me.tsbTextAlign.Size = New System.Drawing.Size(18, 18)
        Me.tsbTextAlign.ToolTipText = "Text Align"
        '
        'grbShadowToolStrip
        '
        Me.grbShadowToolStrip.Controls.Add(Me.Panel1)
        Me.grbShadowToolStrip.Controls.Add(Me.tsShadowTool)
        Me.grbShadowToolStrip.Location = New System.Drawing.Point(330, -5)
        Me.grbShadowToolStrip.Name = "grbShadowToolStrip"
        Me.grbShadowToolStrip.Size = New System.Drawing.Size(39, 34)
        Me.grbShadowToolStrip.TabIndex = 47
        Me.grbShadowToolStrip.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Location = New System.Drawing.Point(36, 7)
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
        Me.tsShadowTool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbShadowAlign})
        Me.tsShadowTool.Location = New System.Drawing.Point(2, 7)
        Me.tsShadowTool.Name = "tsShadowTool"
        Me.tsShadowTool.Size = New System.Drawing.Size(35, 25)
        Me.tsShadowTool.TabIndex = 36
        '
        'tsbShadowAlign
        '
        Me.tsbShadowAlign.AutoSize = False
        Me.tsbShadowAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShadowAlign.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiNoneShadow, Me.tsmiShadowColor, Me.ToolStripMenuItem1, Me.tsmiBottomRightShadow, Me.tsmiBottomLeftShadow, Me.tsmiTopRightShadow, Me.tsmiTopLeftShadow})
        Me.tsbShadowAlign.Image = CType(resources.GetObject("tsbShadowAlign.Image"), System.Drawing.Image)
        Me.tsbShadowAlign.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbShadowAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShadowAlign.Name = "tsbShadowAlign"
        Me.tsbShadowAlign.Size = New System.Drawing.Size(30, 18)
        Me.tsbShadowAlign.ToolTipText = "Shadow"
        '
        'tsmiNoneShadow
        '
        Me.tsmiNoneShadow.Checked = True
        Me.tsmiNoneShadow.CheckOnClick = True
        Me.tsmiNoneShadow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiNoneShadow.Image = CType(resources.GetObject("tsmiNoneShadow.Image"), System.Drawing.Image)
        Me.tsmiNoneShadow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiNoneShadow.Name = "tsmiNoneShadow"
        Me.tsmiNoneShadow.Size = New System.Drawing.Size(156, 26)
        Me.tsmiNoneShadow.Text = "None"
        '
        'tsmiShadowColor
        '
        Me.tsmiShadowColor.Image = CType(resources.GetObject("tsmiShadowColor.Image"), System.Drawing.Image)
        Me.tsmiShadowColor.Name = "tsmiShadowColor"
        Me.tsmiShadowColor.Size = New System.Drawing.Size(156, 26)
        Me.tsmiShadowColor.Text = "Shadow Color"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(153, 6)
        '
        'tsmiBottomRightShadow
        '
        Me.tsmiBottomRightShadow.CheckOnClick = True
        Me.tsmiBottomRightShadow.Image = CType(resources.GetObject("tsmiBottomRightShadow.Image"), System.Drawing.Image)
        Me.tsmiBottomRightShadow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiBottomRightShadow.Name = "tsmiBottomRightShadow"
        Me.tsmiBottomRightShadow.Size = New System.Drawing.Size(156, 26)
        Me.tsmiBottomRightShadow.Text = "Bottom - Right"
        '
        'tsmiBottomLeftShadow
        '
        Me.tsmiBottomLeftShadow.CheckOnClick = True
        Me.tsmiBottomLeftShadow.Image = CType(resources.GetObject("tsmiBottomLeftShadow.Image"), System.Drawing.Image)
        Me.tsmiBottomLeftShadow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiBottomLeftShadow.Name = "tsmiBottomLeftShadow"
        Me.tsmiBottomLeftShadow.Size = New System.Drawing.Size(156, 26)
        Me.tsmiBottomLeftShadow.Text = "Bottom - Left"
        '
        'tsmiTopRightShadow
        '
        Me.tsmiTopRightShadow.CheckOnClick = True
        Me.tsmiTopRightShadow.Image = CType(resources.GetObject("tsmiTopRightShadow.Image"), System.Drawing.Image)
        Me.tsmiTopRightShadow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiTopRightShadow.Name = "tsmiTopRightShadow"
        Me.tsmiTopRightShadow.Size = New System.Drawing.Size(156, 26)
        Me.tsmiTopRightShadow.Text = "Top - Right"
        '
        'tsmiTopLeftShadow
        '
        Me.tsmiTopLeftShadow.CheckOnClick = True
        Me.tsmiTopLeftShadow.Image = CType(resources.GetObject("tsmiTopLeftShadow.Image"), System.Drawing.Image)
        Me.tsmiTopLeftShadow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiTopLeftShadow.Name = "tsmiTopLeftShadow"
        Me.tsmiTopLeftShadow.Size = New System.Drawing.Size(156, 26)
        Me.tsmiTopLeftShadow.Text = "Top - Left"
        '
        'TextToolbarForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(440, 78)
        Me.Controls.Add(Me.grbShadowToolStrip)
        Me.Controls.Add(Me.pnlTextAlign)
        Me.Controls.Add(Me.grbTextToolStrip)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbFonts)
        Me.Controls.Add(Me.gbAngle)
        Me.Controls.Add(Me.txtText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TextToolbarForm"
        Me.ShowInTaskbar = False
        Me.Text = "Text Toolbar"
        Me.gbAngle.ResumeLayout(False)
        Me.gbAngle.PerformLayout()
        Me.pnlTextAlign.ResumeLayout(False)
        CType(Me.pbTxtAlignB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTxtAlignC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTxtAlignT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTxtAlignBR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTxtAlignR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTxtAlignTR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTxtAlignBL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTxtAlignL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTxtAlignTL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFonts.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.grbTextToolStrip.ResumeLayout(False)
        Me.tsTextTool.ResumeLayout(False)
        Me.tsTextTool.PerformLayout()
        Me.grbShadowToolStrip.ResumeLayout(False)
        Me.tsShadowTool.ResumeLayout(False)
        Me.tsShadowTool.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mTextColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents gbAngle As System.Windows.Forms.GroupBox
    Friend WithEvents vsbTextAngle As System.Windows.Forms.VScrollBar
    Friend WithEvents txbTextAngle As System.Windows.Forms.TextBox
    Friend WithEvents txtText As System.Windows.Forms.RichTextBox
    Friend WithEvents cbxFont As WelmeLix.ctlFontsCombo
    Friend WithEvents gbFonts As System.Windows.Forms.GroupBox
    Friend WithEvents cbxFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents cbCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pbTxtAlignTL As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTextAlign As System.Windows.Forms.Panel
    Friend WithEvents pbTxtAlignB As System.Windows.Forms.PictureBox
    Friend WithEvents pbTxtAlignC As System.Windows.Forms.PictureBox
    Friend WithEvents pbTxtAlignT As System.Windows.Forms.PictureBox
    Friend WithEvents pbTxtAlignBR As System.Windows.Forms.PictureBox
    Friend WithEvents pbTxtAlignR As System.Windows.Forms.PictureBox
    Friend WithEvents pbTxtAlignTR As System.Windows.Forms.PictureBox
    Friend WithEvents pbTxtAlignBL As System.Windows.Forms.PictureBox
    Friend WithEvents pbTxtAlignL As System.Windows.Forms.PictureBox
    Friend WithEvents grbTextToolStrip As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents tsTextTool As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbColorSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLTR As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRTL As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbTextAlign As System.Windows.Forms.ToolStripButton
    Friend WithEvents grbShadowToolStrip As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsShadowTool As System.Windows.Forms.ToolStrip
    Friend WithEvents mShadowColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents tsbShadowAlign As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmiNoneShadow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiShadowColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiBottomRightShadow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBottomLeftShadow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTopRightShadow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTopLeftShadow As System.Windows.Forms.ToolStripMenuItem
End Class
