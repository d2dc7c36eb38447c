<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddFrameControl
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
        Me.grbFrameList = New System.Windows.Forms.GroupBox()
        Me.tabFrames = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lvwFrameList = New System.Windows.Forms.ListView()
        Me.ImageListFrame = New System.Windows.Forms.ImageList(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grbSelectFrameColor = New System.Windows.Forms.GroupBox()
        Me.grbInnerColor = New System.Windows.Forms.GroupBox()
        Me.cbSelectInnerLineColor = New System.Windows.Forms.Button()
        Me.pbSelectInnerLineColor = New System.Windows.Forms.PictureBox()
        Me.chbIfInnerLine = New System.Windows.Forms.CheckBox()
        Me.pnlInnerColor = New System.Windows.Forms.Panel()
        Me.grbOuterColor = New System.Windows.Forms.GroupBox()
        Me.cbSelectOuterLineColor = New System.Windows.Forms.Button()
        Me.pbSelectOuterLineColor = New System.Windows.Forms.PictureBox()
        Me.chbIfOuterLine = New System.Windows.Forms.CheckBox()
        Me.pnlOuterColor = New System.Windows.Forms.Panel()
        Me.grbFrameColor = New System.Windows.Forms.GroupBox()
        Me.cbSelectFrameColor = New System.Windows.Forms.Button()
        Me.pbSelectFrameColor = New System.Windows.Forms.PictureBox()
        Me.pnlFrameColor = New System.Windows.Forms.Panel()
        Me.pnlSelectFrameColor = New System.Windows.Forms.Panel()
        Me.InnerLineHoriznt = New System.Windows.Forms.PictureBox()
        Me.InnerLineVericl = New System.Windows.Forms.PictureBox()
        Me.OuterLineHoriznt = New System.Windows.Forms.PictureBox()
        Me.OuterLineVericl = New System.Windows.Forms.PictureBox()
        Me.pbFrameColVericl = New System.Windows.Forms.PictureBox()
        Me.pbFrameColHorznt = New System.Windows.Forms.PictureBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lvwEffectList = New System.Windows.Forms.ListView()
        Me.ImageListEffect = New System.Windows.Forms.ImageList(Me.components)
        Me.grbRotate = New System.Windows.Forms.GroupBox()
        Me.cb180 = New System.Windows.Forms.Button()
        Me.cbCCW = New System.Windows.Forms.Button()
        Me.cbCW = New System.Windows.Forms.Button()
        Me.cmbFrameSize = New System.Windows.Forms.ComboBox()
        Me.grbApplyForAll = New System.Windows.Forms.GroupBox()
        Me.chbTemplatesOfPage = New System.Windows.Forms.CheckBox()
        Me.chbTemplatesOfAlbum = New System.Windows.Forms.CheckBox()
        Me.chbBackgrounds = New System.Windows.Forms.CheckBox()
        Me.chbTemplatesOfBothSides = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbFrameList.SuspendLayout()
        Me.tabFrames.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grbSelectFrameColor.SuspendLayout()
        Me.grbInnerColor.SuspendLayout()
        CType(Me.pbSelectInnerLineColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbOuterColor.SuspendLayout()
        CType(Me.pbSelectOuterLineColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbFrameColor.SuspendLayout()
        CType(Me.pbSelectFrameColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelectFrameColor.SuspendLayout()
        CType(Me.InnerLineHoriznt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InnerLineVericl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OuterLineHoriznt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OuterLineVericl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFrameColVericl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFrameColHorznt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.grbRotate.SuspendLayout()
        Me.grbApplyForAll.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbFrameList
        '
        Me.grbFrameList.Controls.Add(Me.tabFrames)
        Me.grbFrameList.Controls.Add(Me.cmbFrameSize)
        Me.grbFrameList.ForeColor = System.Drawing.Color.Navy
        Me.grbFrameList.Location = New System.Drawing.Point(1, 0)
        Me.grbFrameList.Name = "grbFrameList"
        Me.grbFrameList.Size = New System.Drawing.Size(206, 370)
        Me.grbFrameList.TabIndex = 2
        Me.grbFrameList.TabStop = False
        Me.grbFrameList.Text = "Frames"
        '
        'tabFrames
        '
        Me.tabFrames.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabFrames.Controls.Add(Me.TabPage1)
        Me.tabFrames.Controls.Add(Me.TabPage2)
        Me.tabFrames.Controls.Add(Me.TabPage3)
        Me.tabFrames.Location = New System.Drawing.Point(6, 17)
        Me.tabFrames.Multiline = True
        Me.tabFrames.Name = "tabFrames"
        Me.tabFrames.Padding = New System.Drawing.Point(11, 3)
        Me.tabFrames.SelectedIndex = 0
        Me.tabFrames.Size = New System.Drawing.Size(195, 325)
        Me.tabFrames.TabIndex = 45
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lvwFrameList)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(187, 296)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Standard"
        '
        'lvwFrameList
        '
        Me.lvwFrameList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lvwFrameList.HideSelection = False
        Me.lvwFrameList.LargeImageList = Me.ImageListFrame
        Me.lvwFrameList.Location = New System.Drawing.Point(1, 0)
        Me.lvwFrameList.MultiSelect = False
        Me.lvwFrameList.Name = "lvwFrameList"
        Me.lvwFrameList.Size = New System.Drawing.Size(184, 290)
        Me.lvwFrameList.TabIndex = 42
        Me.lvwFrameList.UseCompatibleStateImageBehavior = False
        '
        'ImageListFrame
        '
        Me.ImageListFrame.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListFrame.ImageSize = New System.Drawing.Size(104, 103)
        Me.ImageListFrame.TransparentColor = System.Drawing.Color.Transparent
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grbSelectFrameColor)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(187, 296)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Create"
        '
        'grbSelectFrameColor
        '
        Me.grbSelectFrameColor.Controls.Add(Me.grbInnerColor)
        Me.grbSelectFrameColor.Controls.Add(Me.grbOuterColor)
        Me.grbSelectFrameColor.Controls.Add(Me.grbFrameColor)
        Me.grbSelectFrameColor.Controls.Add(Me.pnlSelectFrameColor)
        Me.grbSelectFrameColor.Location = New System.Drawing.Point(9, 4)
        Me.grbSelectFrameColor.Name = "grbSelectFrameColor"
        Me.grbSelectFrameColor.Size = New System.Drawing.Size(168, 280)
        Me.grbSelectFrameColor.TabIndex = 1
        Me.grbSelectFrameColor.TabStop = False
        '
        'grbInnerColor
        '
        Me.grbInnerColor.Controls.Add(Me.cbSelectInnerLineColor)
        Me.grbInnerColor.Controls.Add(Me.pbSelectInnerLineColor)
        Me.grbInnerColor.Controls.Add(Me.chbIfInnerLine)
        Me.grbInnerColor.Controls.Add(Me.pnlInnerColor)
        Me.grbInnerColor.Location = New System.Drawing.Point(4, 200)
        Me.grbInnerColor.Name = "grbInnerColor"
        Me.grbInnerColor.Size = New System.Drawing.Size(160, 67)
        Me.grbInnerColor.TabIndex = 3
        Me.grbInnerColor.TabStop = False
        Me.grbInnerColor.Text = "Inner Line Color"
        '
        'cbSelectInnerLineColor
        '
        Me.cbSelectInnerLineColor.Enabled = False
        Me.cbSelectInnerLineColor.Location = New System.Drawing.Point(70, 36)
        Me.cbSelectInnerLineColor.Name = "cbSelectInnerLineColor"
        Me.cbSelectInnerLineColor.Size = New System.Drawing.Size(74, 23)
        Me.cbSelectInnerLineColor.TabIndex = 1
        Me.cbSelectInnerLineColor.Text = "Select Color"
        '
        'pbSelectInnerLineColor
        '
        Me.pbSelectInnerLineColor.BackColor = System.Drawing.Color.Gainsboro
        Me.pbSelectInnerLineColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbSelectInnerLineColor.Enabled = False
        Me.pbSelectInnerLineColor.Location = New System.Drawing.Point(17, 37)
        Me.pbSelectInnerLineColor.Name = "pbSelectInnerLineColor"
        Me.pbSelectInnerLineColor.Size = New System.Drawing.Size(40, 20)
        Me.pbSelectInnerLineColor.TabIndex = 0
        Me.pbSelectInnerLineColor.TabStop = False
        '
        'chbIfInnerLine
        '
        Me.chbIfInnerLine.AutoSize = True
        Me.chbIfInnerLine.Location = New System.Drawing.Point(10, 17)
        Me.chbIfInnerLine.Name = "chbIfInnerLine"
        Me.chbIfInnerLine.Size = New System.Drawing.Size(95, 17)
        Me.chbIfInnerLine.TabIndex = 2
        Me.chbIfInnerLine.Text = "Add Inner Line"
        '
        'pnlInnerColor
        '
        Me.pnlInnerColor.Location = New System.Drawing.Point(7, 13)
        Me.pnlInnerColor.Name = "pnlInnerColor"
        Me.pnlInnerColor.Size = New System.Drawing.Size(146, 49)
        Me.pnlInnerColor.TabIndex = 4
        '
        'grbOuterColor
        '
        Me.grbOuterColor.Controls.Add(Me.cbSelectOuterLineColor)
        Me.grbOuterColor.Controls.Add(Me.pbSelectOuterLineColor)
        Me.grbOuterColor.Controls.Add(Me.chbIfOuterLine)
        Me.grbOuterColor.Controls.Add(Me.pnlOuterColor)
        Me.grbOuterColor.Location = New System.Drawing.Point(4, 126)
        Me.grbOuterColor.Name = "grbOuterColor"
        Me.grbOuterColor.Size = New System.Drawing.Size(160, 67)
        Me.grbOuterColor.TabIndex = 2
        Me.grbOuterColor.TabStop = False
        Me.grbOuterColor.Text = "Outer Line Color"
        '
        'cbSelectOuterLineColor
        '
        Me.cbSelectOuterLineColor.Enabled = False
        Me.cbSelectOuterLineColor.Location = New System.Drawing.Point(70, 36)
        Me.cbSelectOuterLineColor.Name = "cbSelectOuterLineColor"
        Me.cbSelectOuterLineColor.Size = New System.Drawing.Size(74, 23)
        Me.cbSelectOuterLineColor.TabIndex = 1
        Me.cbSelectOuterLineColor.Text = "Select Color"
        '
        'pbSelectOuterLineColor
        '
        Me.pbSelectOuterLineColor.BackColor = System.Drawing.Color.Gainsboro
        Me.pbSelectOuterLineColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbSelectOuterLineColor.Enabled = False
        Me.pbSelectOuterLineColor.Location = New System.Drawing.Point(17, 37)
        Me.pbSelectOuterLineColor.Name = "pbSelectOuterLineColor"
        Me.pbSelectOuterLineColor.Size = New System.Drawing.Size(40, 20)
        Me.pbSelectOuterLineColor.TabIndex = 0
        Me.pbSelectOuterLineColor.TabStop = False
        '
        'chbIfOuterLine
        '
        Me.chbIfOuterLine.AutoSize = True
        Me.chbIfOuterLine.Location = New System.Drawing.Point(10, 18)
        Me.chbIfOuterLine.Name = "chbIfOuterLine"
        Me.chbIfOuterLine.Size = New System.Drawing.Size(97, 17)
        Me.chbIfOuterLine.TabIndex = 2
        Me.chbIfOuterLine.Text = "Add Outer Line"
        '
        'pnlOuterColor
        '
        Me.pnlOuterColor.Location = New System.Drawing.Point(7, 13)
        Me.pnlOuterColor.Name = "pnlOuterColor"
        Me.pnlOuterColor.Size = New System.Drawing.Size(146, 49)
        Me.pnlOuterColor.TabIndex = 3
        '
        'grbFrameColor
        '
        Me.grbFrameColor.Controls.Add(Me.cbSelectFrameColor)
        Me.grbFrameColor.Controls.Add(Me.pbSelectFrameColor)
        Me.grbFrameColor.Controls.Add(Me.pnlFrameColor)
        Me.grbFrameColor.Location = New System.Drawing.Point(4, 74)
        Me.grbFrameColor.Name = "grbFrameColor"
        Me.grbFrameColor.Size = New System.Drawing.Size(160, 45)
        Me.grbFrameColor.TabIndex = 1
        Me.grbFrameColor.TabStop = False
        Me.grbFrameColor.Text = "Frame Color"
        '
        'cbSelectFrameColor
        '
        Me.cbSelectFrameColor.Location = New System.Drawing.Point(70, 16)
        Me.cbSelectFrameColor.Name = "cbSelectFrameColor"
        Me.cbSelectFrameColor.Size = New System.Drawing.Size(74, 23)
        Me.cbSelectFrameColor.TabIndex = 1
        Me.cbSelectFrameColor.Text = "Select Color"
        '
        'pbSelectFrameColor
        '
        Me.pbSelectFrameColor.BackColor = System.Drawing.Color.Black
        Me.pbSelectFrameColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbSelectFrameColor.Location = New System.Drawing.Point(17, 17)
        Me.pbSelectFrameColor.Name = "pbSelectFrameColor"
        Me.pbSelectFrameColor.Size = New System.Drawing.Size(40, 20)
        Me.pbSelectFrameColor.TabIndex = 0
        Me.pbSelectFrameColor.TabStop = False
        '
        'pnlFrameColor
        '
        Me.pnlFrameColor.Location = New System.Drawing.Point(8, 13)
        Me.pnlFrameColor.Name = "pnlFrameColor"
        Me.pnlFrameColor.Size = New System.Drawing.Size(144, 28)
        Me.pnlFrameColor.TabIndex = 2
        '
        'pnlSelectFrameColor
        '
        Me.pnlSelectFrameColor.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelectFrameColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSelectFrameColor.Controls.Add(Me.InnerLineHoriznt)
        Me.pnlSelectFrameColor.Controls.Add(Me.InnerLineVericl)
        Me.pnlSelectFrameColor.Controls.Add(Me.OuterLineHoriznt)
        Me.pnlSelectFrameColor.Controls.Add(Me.OuterLineVericl)
        Me.pnlSelectFrameColor.Controls.Add(Me.pbFrameColVericl)
        Me.pnlSelectFrameColor.Controls.Add(Me.pbFrameColHorznt)
        Me.pnlSelectFrameColor.Location = New System.Drawing.Point(39, 18)
        Me.pnlSelectFrameColor.Name = "pnlSelectFrameColor"
        Me.pnlSelectFrameColor.Size = New System.Drawing.Size(91, 48)
        Me.pnlSelectFrameColor.TabIndex = 0
        '
        'InnerLineHoriznt
        '
        Me.InnerLineHoriznt.BackColor = System.Drawing.Color.White
        Me.InnerLineHoriznt.Location = New System.Drawing.Point(32, 24)
        Me.InnerLineHoriznt.Name = "InnerLineHoriznt"
        Me.InnerLineHoriznt.Size = New System.Drawing.Size(95, 4)
        Me.InnerLineHoriznt.TabIndex = 5
        Me.InnerLineHoriznt.TabStop = False
        Me.InnerLineHoriznt.Visible = False
        '
        'InnerLineVericl
        '
        Me.InnerLineVericl.BackColor = System.Drawing.Color.White
        Me.InnerLineVericl.Location = New System.Drawing.Point(32, 24)
        Me.InnerLineVericl.Name = "InnerLineVericl"
        Me.InnerLineVericl.Size = New System.Drawing.Size(4, 47)
        Me.InnerLineVericl.TabIndex = 4
        Me.InnerLineVericl.TabStop = False
        Me.InnerLineVericl.Visible = False
        '
        'OuterLineHoriznt
        '
        Me.OuterLineHoriznt.BackColor = System.Drawing.Color.White
        Me.OuterLineHoriznt.Location = New System.Drawing.Point(16, 8)
        Me.OuterLineHoriznt.Name = "OuterLineHoriznt"
        Me.OuterLineHoriznt.Size = New System.Drawing.Size(95, 4)
        Me.OuterLineHoriznt.TabIndex = 3
        Me.OuterLineHoriznt.TabStop = False
        Me.OuterLineHoriznt.Visible = False
        '
        'OuterLineVericl
        '
        Me.OuterLineVericl.BackColor = System.Drawing.Color.White
        Me.OuterLineVericl.Location = New System.Drawing.Point(16, 8)
        Me.OuterLineVericl.Name = "OuterLineVericl"
        Me.OuterLineVericl.Size = New System.Drawing.Size(4, 47)
        Me.OuterLineVericl.TabIndex = 2
        Me.OuterLineVericl.TabStop = False
        Me.OuterLineVericl.Visible = False
        '
        'pbFrameColVericl
        '
        Me.pbFrameColVericl.BackColor = System.Drawing.Color.Black
        Me.pbFrameColVericl.Location = New System.Drawing.Point(16, 16)
        Me.pbFrameColVericl.Name = "pbFrameColVericl"
        Me.pbFrameColVericl.Size = New System.Drawing.Size(20, 104)
        Me.pbFrameColVericl.TabIndex = 1
        Me.pbFrameColVericl.TabStop = False
        '
        'pbFrameColHorznt
        '
        Me.pbFrameColHorznt.BackColor = System.Drawing.Color.Black
        Me.pbFrameColHorznt.Location = New System.Drawing.Point(16, 8)
        Me.pbFrameColHorznt.Name = "pbFrameColHorznt"
        Me.pbFrameColHorznt.Size = New System.Drawing.Size(112, 20)
        Me.pbFrameColHorznt.TabIndex = 0
        Me.pbFrameColHorznt.TabStop = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lvwEffectList)
        Me.TabPage3.Controls.Add(Me.grbRotate)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(187, 296)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Effect"
        '
        'lvwEffectList
        '
        Me.lvwEffectList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lvwEffectList.HideSelection = False
        Me.lvwEffectList.LargeImageList = Me.ImageListEffect
        Me.lvwEffectList.Location = New System.Drawing.Point(1, 0)
        Me.lvwEffectList.MultiSelect = False
        Me.lvwEffectList.Name = "lvwEffectList"
        Me.lvwEffectList.Size = New System.Drawing.Size(184, 252)
        Me.lvwEffectList.TabIndex = 43
        Me.lvwEffectList.UseCompatibleStateImageBehavior = False
        '
        'ImageListEffect
        '
        Me.ImageListEffect.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListEffect.ImageSize = New System.Drawing.Size(104, 103)
        Me.ImageListEffect.TransparentColor = System.Drawing.Color.Transparent
        '
        'grbRotate
        '
        Me.grbRotate.Controls.Add(Me.cb180)
        Me.grbRotate.Controls.Add(Me.cbCCW)
        Me.grbRotate.Controls.Add(Me.cbCW)
        Me.grbRotate.Location = New System.Drawing.Point(4, 253)
        Me.grbRotate.Name = "grbRotate"
        Me.grbRotate.Size = New System.Drawing.Size(176, 43)
        Me.grbRotate.TabIndex = 47
        Me.grbRotate.TabStop = False
        Me.grbRotate.Text = "Rotate Frame"
        '
        'cb180
        '
        Me.cb180.BackColor = System.Drawing.Color.Silver
        Me.cb180.Location = New System.Drawing.Point(121, 14)
        Me.cb180.Name = "cb180"
        Me.cb180.Size = New System.Drawing.Size(50, 23)
        Me.cb180.TabIndex = 46
        Me.cb180.Text = "180°"
        Me.cb180.UseVisualStyleBackColor = False
        '
        'cbCCW
        '
        Me.cbCCW.BackColor = System.Drawing.Color.Silver
        Me.cbCCW.Location = New System.Drawing.Point(62, 14)
        Me.cbCCW.Name = "cbCCW"
        Me.cbCCW.Size = New System.Drawing.Size(59, 23)
        Me.cbCCW.TabIndex = 45
        Me.cbCCW.Text = "CCW 90°"
        Me.cbCCW.UseVisualStyleBackColor = False
        '
        'cbCW
        '
        Me.cbCW.BackColor = System.Drawing.Color.Silver
        Me.cbCW.Location = New System.Drawing.Point(3, 14)
        Me.cbCW.Name = "cbCW"
        Me.cbCW.Size = New System.Drawing.Size(59, 23)
        Me.cbCW.TabIndex = 44
        Me.cbCW.Text = "CW 90°"
        Me.cbCW.UseVisualStyleBackColor = False
        '
        'cmbFrameSize
        '
        Me.cmbFrameSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFrameSize.Items.AddRange(New Object() {"Size1", "Size2", "Size3", "Size4", "Size5", "Size6", "Size7", "Size8", "Size9", "Size10"})
        Me.cmbFrameSize.Location = New System.Drawing.Point(39, 345)
        Me.cmbFrameSize.Name = "cmbFrameSize"
        Me.cmbFrameSize.Size = New System.Drawing.Size(128, 21)
        Me.cmbFrameSize.TabIndex = 44
        '
        'grbApplyForAll
        '
        Me.grbApplyForAll.Controls.Add(Me.chbTemplatesOfPage)
        Me.grbApplyForAll.Controls.Add(Me.chbTemplatesOfAlbum)
        Me.grbApplyForAll.Controls.Add(Me.chbBackgrounds)
        Me.grbApplyForAll.Controls.Add(Me.chbTemplatesOfBothSides)
        Me.grbApplyForAll.ForeColor = System.Drawing.Color.Navy
        Me.grbApplyForAll.Location = New System.Drawing.Point(4, 373)
        Me.grbApplyForAll.Name = "grbApplyForAll"
        Me.grbApplyForAll.Size = New System.Drawing.Size(200, 67)
        Me.grbApplyForAll.TabIndex = 10
        Me.grbApplyForAll.TabStop = False
        Me.grbApplyForAll.Text = "Apply this Frame for all"
        Me.grbApplyForAll.Visible = False
        '
        'chbTemplatesOfPage
        '
        Me.chbTemplatesOfPage.ForeColor = System.Drawing.Color.Navy
        Me.chbTemplatesOfPage.Location = New System.Drawing.Point(16, 15)
        Me.chbTemplatesOfPage.Name = "chbTemplatesOfPage"
        Me.chbTemplatesOfPage.Size = New System.Drawing.Size(165, 16)
        Me.chbTemplatesOfPage.TabIndex = 1
        Me.chbTemplatesOfPage.Text = "Templates of the Side"
        Me.chbTemplatesOfPage.Visible = False
        '
        'chbTemplatesOfAlbum
        '
        Me.chbTemplatesOfAlbum.ForeColor = System.Drawing.Color.Navy
        Me.chbTemplatesOfAlbum.Location = New System.Drawing.Point(16, 47)
        Me.chbTemplatesOfAlbum.Name = "chbTemplatesOfAlbum"
        Me.chbTemplatesOfAlbum.Size = New System.Drawing.Size(165, 16)
        Me.chbTemplatesOfAlbum.TabIndex = 0
        Me.chbTemplatesOfAlbum.Text = "Templates of the Album"
        Me.chbTemplatesOfAlbum.Visible = False
        '
        'chbBackgrounds
        '
        Me.chbBackgrounds.ForeColor = System.Drawing.Color.Navy
        Me.chbBackgrounds.Location = New System.Drawing.Point(32, 31)
        Me.chbBackgrounds.Name = "chbBackgrounds"
        Me.chbBackgrounds.Size = New System.Drawing.Size(165, 16)
        Me.chbBackgrounds.TabIndex = 2
        Me.chbBackgrounds.Text = "Backgrounds of the Album"
        Me.chbBackgrounds.Visible = False
        '
        'chbTemplatesOfBothSides
        '
        Me.chbTemplatesOfBothSides.ForeColor = System.Drawing.Color.Navy
        Me.chbTemplatesOfBothSides.Location = New System.Drawing.Point(16, 31)
        Me.chbTemplatesOfBothSides.Name = "chbTemplatesOfBothSides"
        Me.chbTemplatesOfBothSides.Size = New System.Drawing.Size(165, 16)
        Me.chbTemplatesOfBothSides.TabIndex = 3
        Me.chbTemplatesOfBothSides.Text = "Templates of the both Sides"
        Me.chbTemplatesOfBothSides.Visible = False
        '
        'AddFrameControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.grbApplyForAll)
        Me.Controls.Add(Me.grbFrameList)
        Me.Name = "AddFrameControl"
        Me.Size = New System.Drawing.Size(208, 453)
        Me.grbFrameList.ResumeLayout(False)
        Me.tabFrames.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.grbSelectFrameColor.ResumeLayout(False)
        Me.grbInnerColor.ResumeLayout(False)
        Me.grbInnerColor.PerformLayout()
        CType(Me.pbSelectInnerLineColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbOuterColor.ResumeLayout(False)
        Me.grbOuterColor.PerformLayout()
        CType(Me.pbSelectOuterLineColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbFrameColor.ResumeLayout(False)
        CType(Me.pbSelectFrameColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelectFrameColor.ResumeLayout(False)
        CType(Me.InnerLineHoriznt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InnerLineVericl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OuterLineHoriznt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OuterLineVericl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFrameColVericl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFrameColHorznt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.grbRotate.ResumeLayout(False)
        Me.grbApplyForAll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbFrameList As System.Windows.Forms.GroupBox
    Friend WithEvents tabFrames As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lvwFrameList As System.Windows.Forms.ListView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grbSelectFrameColor As System.Windows.Forms.GroupBox
    Friend WithEvents grbInnerColor As System.Windows.Forms.GroupBox
    Friend WithEvents cbSelectInnerLineColor As System.Windows.Forms.Button
    Friend WithEvents pbSelectInnerLineColor As System.Windows.Forms.PictureBox
    Friend WithEvents chbIfInnerLine As System.Windows.Forms.CheckBox
    Friend WithEvents pnlInnerColor As System.Windows.Forms.Panel
    Friend WithEvents grbOuterColor As System.Windows.Forms.GroupBox
    Friend WithEvents cbSelectOuterLineColor As System.Windows.Forms.Button
    Friend WithEvents pbSelectOuterLineColor As System.Windows.Forms.PictureBox
    Friend WithEvents chbIfOuterLine As System.Windows.Forms.CheckBox
    Friend WithEvents pnlOuterColor As System.Windows.Forms.Panel
    Friend WithEvents grbFrameColor As System.Windows.Forms.GroupBox
    Friend WithEvents cbSelectFrameColor As System.Windows.Forms.Button
    Friend WithEvents pbSelectFrameColor As System.Windows.Forms.PictureBox
    Friend WithEvents pnlFrameColor As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectFrameColor As System.Windows.Forms.Panel
    Friend WithEvents InnerLineHoriznt As System.Windows.Forms.PictureBox
    Friend WithEvents InnerLineVericl As System.Windows.Forms.PictureBox
    Friend WithEvents OuterLineHoriznt As System.Windows.Forms.PictureBox
    Friend WithEvents OuterLineVericl As System.Windows.Forms.PictureBox
    Friend WithEvents pbFrameColVericl As System.Windows.Forms.PictureBox
    Friend WithEvents pbFrameColHorznt As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents cb180 As System.Windows.Forms.Button
    Friend WithEvents cbCCW As System.Windows.Forms.Button
    Friend WithEvents cbCW As System.Windows.Forms.Button
    Friend WithEvents lvwEffectList As System.Windows.Forms.ListView
    Friend WithEvents grbRotate As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFrameSize As System.Windows.Forms.ComboBox
    Friend WithEvents grbApplyForAll As System.Windows.Forms.GroupBox
    Friend WithEvents chbTemplatesOfPage As System.Windows.Forms.CheckBox
    Friend WithEvents chbTemplatesOfAlbum As System.Windows.Forms.CheckBox
    Friend WithEvents chbBackgrounds As System.Windows.Forms.CheckBox
    Friend WithEvents chbTemplatesOfBothSides As System.Windows.Forms.CheckBox
    Friend WithEvents ImageListFrame As System.Windows.Forms.ImageList
    Friend WithEvents ImageListEffect As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
