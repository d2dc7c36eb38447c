<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextControl))
        Me.tabEffect_Rotate = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grbShadow = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblIntensity = New System.Windows.Forms.Label()
        Me.lblDistance = New System.Windows.Forms.Label()
        Me.trbShadowIntensity = New System.Windows.Forms.TrackBar()
        Me.cmbShadow = New System.Windows.Forms.ComboBox()
        Me.trbShadowDist = New System.Windows.Forms.TrackBar()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chbOutLine = New System.Windows.Forms.CheckBox()
        Me.trbOutlineWidth = New System.Windows.Forms.TrackBar()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chbEmboss = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chbWaterMark = New System.Windows.Forms.CheckBox()
        Me.nudTransparency = New System.Windows.Forms.NumericUpDown()
        Me.trbTransparency = New System.Windows.Forms.TrackBar()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cbContourColor = New System.Windows.Forms.Button()
        Me.chbContourLine = New System.Windows.Forms.CheckBox()
        Me.trbContourlineWidth = New System.Windows.Forms.TrackBar()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.trbTextAngle = New System.Windows.Forms.TrackBar()
        Me.vsbTextAngle = New System.Windows.Forms.VScrollBar()
        Me.txbTextAngle = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grbTextLocate = New System.Windows.Forms.GroupBox()
        Me.grbTextToolStrip = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tsTextLocateBottom = New System.Windows.Forms.ToolStrip()
        Me.tsbLocBL = New System.Windows.Forms.ToolStripButton()
        Me.tsbLocBC = New System.Windows.Forms.ToolStripButton()
        Me.tsbLocBR = New System.Windows.Forms.ToolStripButton()
        Me.tsTextLocateMiddle = New System.Windows.Forms.ToolStrip()
        Me.tsbLocML = New System.Windows.Forms.ToolStripButton()
        Me.tsbLocMC = New System.Windows.Forms.ToolStripButton()
        Me.tsbLocMR = New System.Windows.Forms.ToolStripButton()
        Me.tsTextLocateTop = New System.Windows.Forms.ToolStrip()
        Me.tsbLocTL = New System.Windows.Forms.ToolStripButton()
        Me.tsbLocTC = New System.Windows.Forms.ToolStripButton()
        Me.tsbLocTR = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.tsbUnderline = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkStep = New System.Windows.Forms.CheckBox()
        Me.chkGrid = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkGuide = New System.Windows.Forms.CheckBox()
        Me.chkRuler = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.gbOKCancel = New System.Windows.Forms.GroupBox()
        Me.cbDelete = New System.Windows.Forms.Button()
        Me.cbSave = New System.Windows.Forms.Button()
        Me.lvLRFolders = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.gpbBackColor = New System.Windows.Forms.GroupBox()
        Me.pbFontColor = New System.Windows.Forms.PictureBox()
        Me.cbColorSelect = New System.Windows.Forms.Button()
        Me.rbSelectColor = New System.Windows.Forms.RadioButton()
        Me.rbTransparent = New System.Windows.Forms.RadioButton()
        Me.rbPicture = New System.Windows.Forms.RadioButton()
        Me.btnPasteText = New System.Windows.Forms.Button()
        Me.btnSetText = New System.Windows.Forms.Button()
        Me.TextEditObj = New WelmeLix.TextEditControl()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabEffect_Rotate.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grbShadow.SuspendLayout()
        CType(Me.trbShadowIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbShadowDist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.trbOutlineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.nudTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.trbContourlineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.trbTextAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.grbTextLocate.SuspendLayout()
        Me.grbTextToolStrip.SuspendLayout()
        Me.tsTextLocateBottom.SuspendLayout()
        Me.tsTextLocateMiddle.SuspendLayout()
        Me.tsTextLocateTop.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.gbOKCancel.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.gpbBackColor.SuspendLayout()
        CType(Me.pbFontColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabEffect_Rotate
        '
        Me.tabEffect_Rotate.Controls.Add(Me.TabPage1)
        Me.tabEffect_Rotate.Controls.Add(Me.TabPage2)
        Me.tabEffect_Rotate.Controls.Add(Me.TabPage3)
        Me.tabEffect_Rotate.ItemSize = New System.Drawing.Size(84, 18)
        Me.tabEffect_Rotate.Location = New System.Drawing.Point(3, 158)
        Me.tabEffect_Rotate.Name = "tabEffect_Rotate"
        Me.tabEffect_Rotate.SelectedIndex = 0
        Me.tabEffect_Rotate.Size = New System.Drawing.Size(255, 212)
        Me.tabEffect_Rotate.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabEffect_Rotate.TabIndex = 77
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Silver
        Me.TabPage1.Controls.Add(Me.grbShadow)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox10)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(247, 186)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Effects"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grbShadow
        '
        Me.grbShadow.Controls.Add(Me.Label1)
        Me.grbShadow.Controls.Add(Me.lblIntensity)
        Me.grbShadow.Controls.Add(Me.lblDistance)
        Me.grbShadow.Controls.Add(Me.trbShadowIntensity)
        Me.grbShadow.Controls.Add(Me.cmbShadow)
        Me.grbShadow.Controls.Add(Me.trbShadowDist)
        Me.grbShadow.Location = New System.Drawing.Point(6, -2)
        Me.grbShadow.Name = "grbShadow"
        Me.grbShadow.Size = New System.Drawing.Size(235, 52)
        Me.grbShadow.TabIndex = 76
        Me.grbShadow.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "Shadow"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIntensity
        '
        Me.lblIntensity.Location = New System.Drawing.Point(112, 28)
        Me.lblIntensity.Name = "lblIntensity"
        Me.lblIntensity.Size = New System.Drawing.Size(49, 18)
        Me.lblIntensity.TabIndex = 50
        Me.lblIntensity.Text = "Intensity"
        Me.lblIntensity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDistance
        '
        Me.lblDistance.Location = New System.Drawing.Point(112, 8)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Size = New System.Drawing.Size(49, 18)
        Me.lblDistance.TabIndex = 49
        Me.lblDistance.Text = "Distance"
        Me.lblDistance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'trbShadowIntensity
        '
        Me.trbShadowIntensity.AutoSize = False
        Me.trbShadowIntensity.Location = New System.Drawing.Point(160, 29)
        Me.trbShadowIntensity.Maximum = 6
        Me.trbShadowIntensity.Minimum = 2
        Me.trbShadowIntensity.Name = "trbShadowIntensity"
        Me.trbShadowIntensity.Size = New System.Drawing.Size(70, 20)
        Me.trbShadowIntensity.TabIndex = 48
        Me.trbShadowIntensity.Value = 4
        '
        'cmbShadow
        '
        Me.cmbShadow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShadow.FormattingEnabled = True
        Me.cmbShadow.Items.AddRange(New Object() {"None", "BottomRight", "BottomLeft", "TopRight", "TopLeft"})
        Me.cmbShadow.Location = New System.Drawing.Point(6, 23)
        Me.cmbShadow.Name = "cmbShadow"
        Me.cmbShadow.Size = New System.Drawing.Size(85, 21)
        Me.cmbShadow.TabIndex = 47
        '
        'trbShadowDist
        '
        Me.trbShadowDist.AutoSize = False
        Me.trbShadowDist.Location = New System.Drawing.Point(160, 10)
        Me.trbShadowDist.Maximum = 7
        Me.trbShadowDist.Minimum = 1
        Me.trbShadowDist.Name = "trbShadowDist"
        Me.trbShadowDist.Size = New System.Drawing.Size(70, 20)
        Me.trbShadowDist.TabIndex = 46
        Me.trbShadowDist.Value = 4
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chbOutLine)
        Me.GroupBox4.Controls.Add(Me.trbOutlineWidth)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 46)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(156, 36)
        Me.GroupBox4.TabIndex = 75
        Me.GroupBox4.TabStop = False
        '
        'chbOutLine
        '
        Me.chbOutLine.Appearance = System.Windows.Forms.Appearance.Button
        Me.chbOutLine.AutoSize = True
        Me.chbOutLine.Location = New System.Drawing.Point(4, 10)
        Me.chbOutLine.MaximumSize = New System.Drawing.Size(70, 22)
        Me.chbOutLine.MinimumSize = New System.Drawing.Size(70, 22)
        Me.chbOutLine.Name = "chbOutLine"
        Me.chbOutLine.Size = New System.Drawing.Size(70, 22)
        Me.chbOutLine.TabIndex = 37
        Me.chbOutLine.Text = "Outline"
        Me.chbOutLine.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chbOutLine.UseVisualStyleBackColor = True
        '
        'trbOutlineWidth
        '
        Me.trbOutlineWidth.AutoSize = False
        Me.trbOutlineWidth.Location = New System.Drawing.Point(81, 12)
        Me.trbOutlineWidth.Maximum = 5
        Me.trbOutlineWidth.Minimum = 1
        Me.trbOutlineWidth.Name = "trbOutlineWidth"
        Me.trbOutlineWidth.Size = New System.Drawing.Size(70, 20)
        Me.trbOutlineWidth.TabIndex = 49
        Me.trbOutlineWidth.Value = 3
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chbEmboss)
        Me.GroupBox10.Location = New System.Drawing.Point(165, 46)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(76, 36)
        Me.GroupBox10.TabIndex = 77
        Me.GroupBox10.TabStop = False
        '
        'chbEmboss
        '
        Me.chbEmboss.Appearance = System.Windows.Forms.Appearance.Button
        Me.chbEmboss.AutoSize = True
        Me.chbEmboss.Location = New System.Drawing.Point(3, 10)
        Me.chbEmboss.MaximumSize = New System.Drawing.Size(70, 22)
        Me.chbEmboss.MinimumSize = New System.Drawing.Size(70, 22)
        Me.chbEmboss.Name = "chbEmboss"
        Me.chbEmboss.Size = New System.Drawing.Size(70, 22)
        Me.chbEmboss.TabIndex = 8
        Me.chbEmboss.Text = "Emboss"
        Me.chbEmboss.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chbEmboss.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chbWaterMark)
        Me.GroupBox8.Controls.Add(Me.nudTransparency)
        Me.GroupBox8.Controls.Add(Me.trbTransparency)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 83)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(235, 40)
        Me.GroupBox8.TabIndex = 71
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Text Transparency"
        '
        'chbWaterMark
        '
        Me.chbWaterMark.Appearance = System.Windows.Forms.Appearance.Button
        Me.chbWaterMark.AutoSize = True
        Me.chbWaterMark.Location = New System.Drawing.Point(160, 14)
        Me.chbWaterMark.MaximumSize = New System.Drawing.Size(70, 22)
        Me.chbWaterMark.MinimumSize = New System.Drawing.Size(70, 22)
        Me.chbWaterMark.Name = "chbWaterMark"
        Me.chbWaterMark.Size = New System.Drawing.Size(70, 22)
        Me.chbWaterMark.TabIndex = 6
        Me.chbWaterMark.Text = "Watermark"
        Me.chbWaterMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chbWaterMark.UseVisualStyleBackColor = True
        '
        'nudTransparency
        '
        Me.nudTransparency.Location = New System.Drawing.Point(98, 15)
        Me.nudTransparency.Name = "nudTransparency"
        Me.nudTransparency.Size = New System.Drawing.Size(42, 20)
        Me.nudTransparency.TabIndex = 47
        Me.nudTransparency.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'trbTransparency
        '
        Me.trbTransparency.AutoSize = False
        Me.trbTransparency.Location = New System.Drawing.Point(6, 18)
        Me.trbTransparency.Maximum = 100
        Me.trbTransparency.Name = "trbTransparency"
        Me.trbTransparency.Size = New System.Drawing.Size(90, 20)
        Me.trbTransparency.TabIndex = 46
        Me.trbTransparency.TickFrequency = 5
        Me.trbTransparency.Value = 100
        Me.nudTransparency.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cbContourColor)
        Me.GroupBox7.Controls.Add(Me.chbContourLine)
        Me.GroupBox7.Controls.Add(Me.trbContourlineWidth)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 119)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(235, 36)
        Me.GroupBox7.TabIndex = 70
        Me.GroupBox7.TabStop = False
        '
        'cbContourColor
        '
        Me.cbContourColor.BackColor = System.Drawing.Color.DarkGray
        Me.cbContourColor.Enabled = False
        Me.cbContourColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbContourColor.Location = New System.Drawing.Point(161, 10)
        Me.cbContourColor.Name = "cbContourColor"
        Me.cbContourColor.Size = New System.Drawing.Size(64, 22)
        Me.cbContourColor.TabIndex = 51
        Me.cbContourColor.Text = "Color"
        Me.cbContourColor.UseVisualStyleBackColor = False
        '
        'chbContourLine
        '
        Me.chbContourLine.Appearance = System.Windows.Forms.Appearance.Button
        Me.chbContourLine.AutoSize = True
        Me.chbContourLine.Location = New System.Drawing.Point(5, 10)
        Me.chbContourLine.MaximumSize = New System.Drawing.Size(70, 22)
        Me.chbContourLine.MinimumSize = New System.Drawing.Size(70, 22)
        Me.chbContourLine.Name = "chbContourLine"
        Me.chbContourLine.Size = New System.Drawing.Size(70, 22)
        Me.chbContourLine.TabIndex = 7
        Me.chbContourLine.Text = "Contour"
        Me.chbContourLine.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chbContourLine.UseVisualStyleBackColor = True
        '
        'trbContourlineWidth
        '
        Me.trbContourlineWidth.AutoSize = False
        Me.trbContourlineWidth.Location = New System.Drawing.Point(84, 12)
        Me.trbContourlineWidth.Maximum = 5
        Me.trbContourlineWidth.Minimum = 1
        Me.trbContourlineWidth.Name = "trbContourlineWidth"
        Me.trbContourlineWidth.Size = New System.Drawing.Size(70, 20)
        Me.trbContourlineWidth.TabIndex = 50
        Me.trbContourlineWidth.Value = 2
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.trbTextAngle)
        Me.GroupBox6.Controls.Add(Me.vsbTextAngle)
        Me.GroupBox6.Controls.Add(Me.txbTextAngle)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 151)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(235, 35)
        Me.GroupBox6.TabIndex = 69
        Me.GroupBox6.TabStop = False
        '
        'trbTextAngle
        '
        Me.trbTextAngle.AutoSize = False
        Me.trbTextAngle.Location = New System.Drawing.Point(145, 13)
        Me.trbTextAngle.Maximum = 180
        Me.trbTextAngle.Minimum = -180
        Me.trbTextAngle.Name = "trbTextAngle"
        Me.trbTextAngle.Size = New System.Drawing.Size(88, 20)
        Me.trbTextAngle.TabIndex = 58
        Me.trbTextAngle.TickFrequency = 15
        '
        'vsbTextAngle
        '
        Me.vsbTextAngle.LargeChange = 1
        Me.vsbTextAngle.Location = New System.Drawing.Point(125, 10)
        Me.vsbTextAngle.Maximum = 360
        Me.vsbTextAngle.Minimum = -1
        Me.vsbTextAngle.Name = "vsbTextAngle"
        Me.vsbTextAngle.Size = New System.Drawing.Size(16, 22)
        Me.vsbTextAngle.TabIndex = 57
        '
        'txbTextAngle
        '
        Me.txbTextAngle.Location = New System.Drawing.Point(90, 11)
        Me.txbTextAngle.MaxLength = 3
        Me.txbTextAngle.Name = "txbTextAngle"
        Me.txbTextAngle.Size = New System.Drawing.Size(34, 20)
        Me.txbTextAngle.TabIndex = 56
        Me.txbTextAngle.TabStop = False
        Me.txbTextAngle.Tag = ""
        Me.txbTextAngle.Text = "0"
        Me.txbTextAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 15)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 13)
        Me.Label20.TabIndex = 55
        Me.Label20.Text = " Rotate Angle"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Silver
        Me.TabPage2.Controls.Add(Me.grbTextLocate)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(247, 186)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "Location"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grbTextLocate
        '
        Me.grbTextLocate.Controls.Add(Me.grbTextToolStrip)
        Me.grbTextLocate.Location = New System.Drawing.Point(73, 80)
        Me.grbTextLocate.Name = "grbTextLocate"
        Me.grbTextLocate.Size = New System.Drawing.Size(100, 95)
        Me.grbTextLocate.TabIndex = 93
        Me.grbTextLocate.TabStop = False
        Me.grbTextLocate.Text = "Text Location"
        '
        'grbTextToolStrip
        '
        Me.grbTextToolStrip.Controls.Add(Me.Panel2)
        Me.grbTextToolStrip.Controls.Add(Me.tsTextLocateBottom)
        Me.grbTextToolStrip.Controls.Add(Me.tsTextLocateMiddle)
        Me.grbTextToolStrip.Controls.Add(Me.tsTextLocateTop)
        Me.grbTextToolStrip.Location = New System.Drawing.Point(10, 13)
        Me.grbTextToolStrip.Name = "grbTextToolStrip"
        Me.grbTextToolStrip.Size = New System.Drawing.Size(81, 77)
        Me.grbTextToolStrip.TabIndex = 48
        Me.grbTextToolStrip.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Location = New System.Drawing.Point(77, 7)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(2, 68)
        Me.Panel2.TabIndex = 38
        '
        'tsTextLocateBottom
        '
        Me.tsTextLocateBottom.AutoSize = False
        Me.tsTextLocateBottom.BackColor = System.Drawing.Color.Silver
        Me.tsTextLocateBottom.CanOverflow = False
        Me.tsTextLocateBottom.Dock = System.Windows.Forms.DockStyle.None
        Me.tsTextLocateBottom.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTextLocateBottom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLocBL, Me.tsbLocBC, Me.tsbLocBR})
        Me.tsTextLocateBottom.Location = New System.Drawing.Point(2, 51)
        Me.tsTextLocateBottom.Name = "tsTextLocateBottom"
        Me.tsTextLocateBottom.Size = New System.Drawing.Size(76, 24)
        Me.tsTextLocateBottom.TabIndex = 40
        '
        'tsbLocBL
        '
        Me.tsbLocBL.AutoSize = False
        Me.tsbLocBL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocBL.Font = New System.Drawing.Font("Rod", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbLocBL.Image = CType(resources.GetObject("tsbLocBL.Image"), System.Drawing.Image)
        Me.tsbLocBL.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocBL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocBL.Name = "tsbLocBL"
        Me.tsbLocBL.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocBL.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tsbLocBL.ToolTipText = "Bottom - Left"
        '
        'tsbLocBC
        '
        Me.tsbLocBC.AutoSize = False
        Me.tsbLocBC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocBC.Font = New System.Drawing.Font("Rod", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbLocBC.Image = CType(resources.GetObject("tsbLocBC.Image"), System.Drawing.Image)
        Me.tsbLocBC.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocBC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocBC.Name = "tsbLocBC"
        Me.tsbLocBC.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocBC.ToolTipText = "Bottom - Center"
        '
        'tsbLocBR
        '
        Me.tsbLocBR.AutoSize = False
        Me.tsbLocBR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocBR.Image = CType(resources.GetObject("tsbLocBR.Image"), System.Drawing.Image)
        Me.tsbLocBR.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocBR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocBR.Name = "tsbLocBR"
        Me.tsbLocBR.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocBR.ToolTipText = "Bottom - Right"
        '
        'tsTextLocateMiddle
        '
        Me.tsTextLocateMiddle.AutoSize = False
        Me.tsTextLocateMiddle.BackColor = System.Drawing.Color.Silver
        Me.tsTextLocateMiddle.CanOverflow = False
        Me.tsTextLocateMiddle.Dock = System.Windows.Forms.DockStyle.None
        Me.tsTextLocateMiddle.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTextLocateMiddle.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLocML, Me.tsbLocMC, Me.tsbLocMR})
        Me.tsTextLocateMiddle.Location = New System.Drawing.Point(2, 29)
        Me.tsTextLocateMiddle.Name = "tsTextLocateMiddle"
        Me.tsTextLocateMiddle.Size = New System.Drawing.Size(76, 24)
        Me.tsTextLocateMiddle.TabIndex = 39
        '
        'tsbLocML
        '
        Me.tsbLocML.AutoSize = False
        Me.tsbLocML.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocML.Font = New System.Drawing.Font("Rod", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbLocML.Image = CType(resources.GetObject("tsbLocML.Image"), System.Drawing.Image)
        Me.tsbLocML.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocML.Name = "tsbLocML"
        Me.tsbLocML.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocML.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tsbLocML.ToolTipText = "Middle - Left"
        '
        'tsbLocMC
        '
        Me.tsbLocMC.AutoSize = False
        Me.tsbLocMC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocMC.Font = New System.Drawing.Font("Rod", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbLocMC.Image = CType(resources.GetObject("tsbLocMC.Image"), System.Drawing.Image)
        Me.tsbLocMC.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocMC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocMC.Name = "tsbLocMC"
        Me.tsbLocMC.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocMC.ToolTipText = "Middle - Center"
        '
        'tsbLocMR
        '
        Me.tsbLocMR.AutoSize = False
        Me.tsbLocMR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocMR.Image = CType(resources.GetObject("tsbLocMR.Image"), System.Drawing.Image)
        Me.tsbLocMR.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocMR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocMR.Name = "tsbLocMR"
        Me.tsbLocMR.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocMR.ToolTipText = "Middle - Right"
        '
        'tsTextLocateTop
        '
        Me.tsTextLocateTop.AutoSize = False
        Me.tsTextLocateTop.BackColor = System.Drawing.Color.Silver
        Me.tsTextLocateTop.CanOverflow = False
        Me.tsTextLocateTop.Dock = System.Windows.Forms.DockStyle.None
        Me.tsTextLocateTop.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTextLocateTop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLocTL, Me.tsbLocTC, Me.tsbLocTR, Me.ToolStripButton8, Me.ToolStripButton7, Me.tsbUnderline})
        Me.tsTextLocateTop.Location = New System.Drawing.Point(2, 7)
        Me.tsTextLocateTop.Name = "tsTextLocateTop"
        Me.tsTextLocateTop.Size = New System.Drawing.Size(76, 24)
        Me.tsTextLocateTop.TabIndex = 36
        '
        'tsbLocTL
        '
        Me.tsbLocTL.AutoSize = False
        Me.tsbLocTL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocTL.Font = New System.Drawing.Font("Rod", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbLocTL.Image = CType(resources.GetObject("tsbLocTL.Image"), System.Drawing.Image)
        Me.tsbLocTL.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocTL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocTL.Name = "tsbLocTL"
        Me.tsbLocTL.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocTL.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tsbLocTL.ToolTipText = "Top - Left"
        '
        'tsbLocTC
        '
        Me.tsbLocTC.AutoSize = False
        Me.tsbLocTC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocTC.Font = New System.Drawing.Font("Rod", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbLocTC.Image = CType(resources.GetObject("tsbLocTC.Image"), System.Drawing.Image)
        Me.tsbLocTC.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocTC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocTC.Name = "tsbLocTC"
        Me.tsbLocTC.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocTC.ToolTipText = "Top - Center"
        '
        'tsbLocTR
        '
        Me.tsbLocTR.AutoSize = False
        Me.tsbLocTR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLocTR.Image = CType(resources.GetObject("tsbLocTR.Image"), System.Drawing.Image)
        Me.tsbLocTR.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLocTR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLocTR.Name = "tsbLocTR"
        Me.tsbLocTR.Size = New System.Drawing.Size(25, 18)
        Me.tsbLocTR.ToolTipText = "Top - Right"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.AutoSize = False
        Me.ToolStripButton8.CheckOnClick = True
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Font = New System.Drawing.Font("Rod", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(18, 18)
        Me.ToolStripButton8.Text = "I"
        Me.ToolStripButton8.ToolTipText = "Italic"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.AutoSize = False
        Me.ToolStripButton7.CheckOnClick = True
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Font = New System.Drawing.Font("Rod", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(18, 18)
        Me.ToolStripButton7.Text = "B"
        Me.ToolStripButton7.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.ToolStripButton7.ToolTipText = "Bold"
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
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkStep)
        Me.GroupBox5.Controls.Add(Me.chkGrid)
        Me.GroupBox5.Location = New System.Drawing.Point(20, 11)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(94, 50)
        Me.GroupBox5.TabIndex = 88
        Me.GroupBox5.TabStop = False
        '
        'chkStep
        '
        Me.chkStep.Enabled = False
        Me.chkStep.Location = New System.Drawing.Point(10, 27)
        Me.chkStep.Name = "chkStep"
        Me.chkStep.Size = New System.Drawing.Size(70, 20)
        Me.chkStep.TabIndex = 72
        Me.chkStep.Text = "Step"
        '
        'chkGrid
        '
        Me.chkGrid.Location = New System.Drawing.Point(10, 9)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Size = New System.Drawing.Size(70, 20)
        Me.chkGrid.TabIndex = 71
        Me.chkGrid.Text = "Grid"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkGuide)
        Me.GroupBox2.Controls.Add(Me.chkRuler)
        Me.GroupBox2.Location = New System.Drawing.Point(132, 11)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(94, 50)
        Me.GroupBox2.TabIndex = 89
        Me.GroupBox2.TabStop = False
        '
        'chkGuide
        '
        Me.chkGuide.Enabled = False
        Me.chkGuide.Location = New System.Drawing.Point(10, 27)
        Me.chkGuide.Name = "chkGuide"
        Me.chkGuide.Size = New System.Drawing.Size(70, 20)
        Me.chkGuide.TabIndex = 73
        Me.chkGuide.Text = "Guides"
        '
        'chkRuler
        '
        Me.chkRuler.Location = New System.Drawing.Point(10, 9)
        Me.chkRuler.Name = "chkRuler"
        Me.chkRuler.Size = New System.Drawing.Size(70, 20)
        Me.chkRuler.TabIndex = 73
        Me.chkRuler.Text = "Ruler"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Silver
        Me.TabPage3.Controls.Add(Me.gbOKCancel)
        Me.TabPage3.Controls.Add(Me.lvLRFolders)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(247, 186)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Presets"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'gbOKCancel
        '
        Me.gbOKCancel.Controls.Add(Me.cbDelete)
        Me.gbOKCancel.Controls.Add(Me.cbSave)
        Me.gbOKCancel.Location = New System.Drawing.Point(4, 112)
        Me.gbOKCancel.Name = "gbOKCancel"
        Me.gbOKCancel.Size = New System.Drawing.Size(239, 40)
        Me.gbOKCancel.TabIndex = 6
        Me.gbOKCancel.TabStop = False
        '
        'cbDelete
        '
        Me.cbDelete.Location = New System.Drawing.Point(137, 11)
        Me.cbDelete.Name = "cbDelete"
        Me.cbDelete.Size = New System.Drawing.Size(75, 23)
        Me.cbDelete.TabIndex = 5
        Me.cbDelete.Text = "Delete"
        '
        'cbSave
        '
        Me.cbSave.Location = New System.Drawing.Point(27, 11)
        Me.cbSave.Name = "cbSave"
        Me.cbSave.Size = New System.Drawing.Size(75, 23)
        Me.cbSave.TabIndex = 3
        Me.cbSave.Text = "Save"
        '
        'lvLRFolders
        '
        Me.lvLRFolders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvLRFolders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvLRFolders.FullRowSelect = True
        Me.lvLRFolders.GridLines = True
        Me.lvLRFolders.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvLRFolders.Location = New System.Drawing.Point(4, 10)
        Me.lvLRFolders.Name = "lvLRFolders"
        Me.lvLRFolders.Size = New System.Drawing.Size(239, 118)
        Me.lvLRFolders.TabIndex = 5
        Me.lvLRFolders.UseCompatibleStateImageBehavior = False
        Me.lvLRFolders.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 234
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.gpbBackColor)
        Me.GroupBox9.Controls.Add(Me.rbSelectColor)
        Me.GroupBox9.Controls.Add(Me.rbTransparent)
        Me.GroupBox9.Controls.Add(Me.rbPicture)
        Me.GroupBox9.Location = New System.Drawing.Point(3, 372)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(255, 74)
        Me.GroupBox9.TabIndex = 84
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Background"
        '
        'gpbBackColor
        '
        Me.gpbBackColor.BackColor = System.Drawing.Color.SlateGray
        Me.gpbBackColor.Controls.Add(Me.pbFontColor)
        Me.gpbBackColor.Controls.Add(Me.cbColorSelect)
        Me.gpbBackColor.ForeColor = System.Drawing.Color.Navy
        Me.gpbBackColor.Location = New System.Drawing.Point(135, 12)
        Me.gpbBackColor.Name = "gpbBackColor"
        Me.gpbBackColor.Size = New System.Drawing.Size(113, 56)
        Me.gpbBackColor.TabIndex = 32
        Me.gpbBackColor.TabStop = False
        Me.gpbBackColor.Text = "Background Color"
        Me.gpbBackColor.Visible = False
        '
        'pbFontColor
        '
        Me.pbFontColor.BackColor = System.Drawing.Color.White
        Me.pbFontColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbFontColor.Location = New System.Drawing.Point(74, 21)
        Me.pbFontColor.Name = "pbFontColor"
        Me.pbFontColor.Size = New System.Drawing.Size(32, 20)
        Me.pbFontColor.TabIndex = 30
        Me.pbFontColor.TabStop = False
        '
        'cbColorSelect
        '
        Me.cbColorSelect.BackColor = System.Drawing.Color.DarkGray
        Me.cbColorSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbColorSelect.Location = New System.Drawing.Point(6, 20)
        Me.cbColorSelect.Name = "cbColorSelect"
        Me.cbColorSelect.Size = New System.Drawing.Size(64, 22)
        Me.cbColorSelect.TabIndex = 29
        Me.cbColorSelect.Text = "Select"
        Me.cbColorSelect.UseVisualStyleBackColor = False
        '
        'rbSelectColor
        '
        Me.rbSelectColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbSelectColor.ForeColor = System.Drawing.Color.Navy
        Me.rbSelectColor.Location = New System.Drawing.Point(23, 48)
        Me.rbSelectColor.Name = "rbSelectColor"
        Me.rbSelectColor.Size = New System.Drawing.Size(95, 24)
        Me.rbSelectColor.TabIndex = 2
        Me.rbSelectColor.Text = "Selected Color"
        '
        'rbTransparent
        '
        Me.rbTransparent.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbTransparent.ForeColor = System.Drawing.Color.Navy
        Me.rbTransparent.Location = New System.Drawing.Point(23, 30)
        Me.rbTransparent.Name = "rbTransparent"
        Me.rbTransparent.Size = New System.Drawing.Size(95, 24)
        Me.rbTransparent.TabIndex = 1
        Me.rbTransparent.Text = "Transparent"
        '
        'rbPicture
        '
        Me.rbPicture.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbPicture.ForeColor = System.Drawing.Color.Navy
        Me.rbPicture.Location = New System.Drawing.Point(23, 12)
        Me.rbPicture.Name = "rbPicture"
        Me.rbPicture.Size = New System.Drawing.Size(95, 24)
        Me.rbPicture.TabIndex = 0
        Me.rbPicture.Text = "Picture"
        '
        'btnPasteText
        '
        Me.btnPasteText.BackColor = System.Drawing.Color.DarkGray
        Me.btnPasteText.Enabled = False
        Me.btnPasteText.Location = New System.Drawing.Point(144, 134)
        Me.btnPasteText.Name = "btnPasteText"
        Me.btnPasteText.Size = New System.Drawing.Size(90, 23)
        Me.btnPasteText.TabIndex = 89
        Me.btnPasteText.Text = "Paste Text"
        Me.btnPasteText.UseVisualStyleBackColor = False
        '
        'btnSetText
        '
        Me.btnSetText.BackColor = System.Drawing.Color.DarkGray
        Me.btnSetText.Location = New System.Drawing.Point(27, 134)
        Me.btnSetText.Name = "btnSetText"
        Me.btnSetText.Size = New System.Drawing.Size(90, 23)
        Me.btnSetText.TabIndex = 88
        Me.btnSetText.Tag = "Set Text"
        Me.btnSetText.Text = "Set Text"
        Me.btnSetText.UseVisualStyleBackColor = False
        '
        'TextEditObj
        '
        Me.TextEditObj.BackColor = System.Drawing.Color.Silver
        Me.TextEditObj.Location = New System.Drawing.Point(1, 0)
        Me.TextEditObj.Name = "TextEditObj"
        Me.TextEditObj.Size = New System.Drawing.Size(259, 158)
        Me.TextEditObj.TabIndex = 61
        '
        'TextControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.btnPasteText)
        Me.Controls.Add(Me.btnSetText)
        Me.Controls.Add(Me.tabEffect_Rotate)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.TextEditObj)
        Me.Name = "TextControl"
        Me.Size = New System.Drawing.Size(260, 465)
        Me.tabEffect_Rotate.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grbShadow.ResumeLayout(False)
        CType(Me.trbShadowIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbShadowDist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.trbOutlineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.nudTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.trbContourlineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.trbTextAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.grbTextLocate.ResumeLayout(False)
        Me.grbTextToolStrip.ResumeLayout(False)
        Me.tsTextLocateBottom.ResumeLayout(False)
        Me.tsTextLocateBottom.PerformLayout()
        Me.tsTextLocateMiddle.ResumeLayout(False)
        Me.tsTextLocateMiddle.PerformLayout()
        Me.tsTextLocateTop.ResumeLayout(False)
        Me.tsTextLocateTop.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.gbOKCancel.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.gpbBackColor.ResumeLayout(False)
        CType(Me.pbFontColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextEditObj As TextEditControl
    Friend WithEvents tabEffect_Rotate As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents grbShadow As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblIntensity As Label
    Friend WithEvents lblDistance As Label
    Friend WithEvents trbShadowIntensity As TrackBar
    Friend WithEvents cmbShadow As ComboBox
    Friend WithEvents trbShadowDist As TrackBar
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents chbOutLine As CheckBox
    Friend WithEvents trbOutlineWidth As TrackBar
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents chbEmboss As CheckBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents chbWaterMark As CheckBox
    Friend WithEvents nudTransparency As NumericUpDown
    Friend WithEvents trbTransparency As TrackBar
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents cbContourColor As Button
    Friend WithEvents chbContourLine As CheckBox
    Friend WithEvents trbContourlineWidth As TrackBar
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents trbTextAngle As TrackBar
    Friend WithEvents vsbTextAngle As VScrollBar
    Friend WithEvents txbTextAngle As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents gbOKCancel As GroupBox
    Friend WithEvents cbDelete As Button
    Friend WithEvents cbSave As Button
    Friend WithEvents lvLRFolders As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents gpbBackColor As GroupBox
    Friend WithEvents pbFontColor As PictureBox
    Friend WithEvents cbColorSelect As Button
    Friend WithEvents rbSelectColor As RadioButton
    Friend WithEvents rbTransparent As RadioButton
    Friend WithEvents rbPicture As RadioButton
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents btnPasteText As Button
    Friend WithEvents btnSetText As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents chkStep As CheckBox
    Friend WithEvents chkGrid As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chkGuide As CheckBox
    Friend WithEvents chkRuler As CheckBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents grbTextLocate As GroupBox
    Friend WithEvents grbTextToolStrip As GroupBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents tsTextLocateBottom As ToolStrip
    Friend WithEvents tsbLocBL As ToolStripButton
    Friend WithEvents tsbLocBC As ToolStripButton
    Friend WithEvents tsbLocBR As ToolStripButton
    Friend WithEvents tsTextLocateMiddle As ToolStrip
    Friend WithEvents tsbLocML As ToolStripButton
    Friend WithEvents tsbLocMC As ToolStripButton
    Friend WithEvents tsbLocMR As ToolStripButton
    Friend WithEvents tsTextLocateTop As ToolStrip
    Friend WithEvents tsbLocTL As ToolStripButton
    Friend WithEvents tsbLocTC As ToolStripButton
    Friend WithEvents tsbLocTR As ToolStripButton
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents tsbUnderline As ToolStripButton
End Class
