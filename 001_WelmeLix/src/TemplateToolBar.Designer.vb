Partial Class TemplateToolBar
    Inherits System.Windows.Forms.Form

    Friend WithEvents vsbRotate As System.Windows.Forms.VScrollBar

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplateToolBar))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSUndo = New System.Windows.Forms.ToolStripButton()
        Me.TSRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSRotateRight = New System.Windows.Forms.ToolStripButton()
        Me.TSRotateLeft = New System.Windows.Forms.ToolStripButton()
        Me.TSRotate180 = New System.Windows.Forms.ToolStripButton()
        Me.TSRotate = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSFlip = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSFlipNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSFlipX = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSFlipY = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSCrop = New System.Windows.Forms.ToolStripButton()
        Me.TSView = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSViewStretch = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSViewFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSViewCrop = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShadow = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSShadowNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShadowColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSShadowTopRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShadowTopLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShadowCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShadowBottomRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShadowBottomLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSEffects = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSEffectsNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSEffectsEffect1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSEffectsEffect2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSEffectsEffect3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShapes = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSShapesRectangle = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShapesOval = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSShapesRoundedRectangle = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSGlow = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSGlowNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSGlowColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSFrame = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSFrameNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSFrameColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSFrameSize = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSForeground = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.TSAlignPageTops = New System.Windows.Forms.ToolStripButton()
        Me.TSAlignPageMiddles = New System.Windows.Forms.ToolStripButton()
        Me.TSAlignPageBottoms = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSAlignPageLefts = New System.Windows.Forms.ToolStripButton()
        Me.TSAlignPageCenters = New System.Windows.Forms.ToolStripButton()
        Me.TSAlignPageRights = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSAlignPageMidst = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBringForward = New System.Windows.Forms.ToolStripButton()
        Me.TSSendBackward = New System.Windows.Forms.ToolStripButton()
        Me.TSSendToBack = New System.Windows.Forms.ToolStripButton()
        Me.TSBringToFront = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSAlignLefts = New System.Windows.Forms.ToolStripButton()
        Me.TSAlignRights = New System.Windows.Forms.ToolStripButton()
        Me.TSAlignTops = New System.Windows.Forms.ToolStripButton()
        Me.TSAlignBottoms = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSMakeSameWidth = New System.Windows.Forms.ToolStripButton()
        Me.TSMakeSameHeight = New System.Windows.Forms.ToolStripButton()
        Me.TSMakeSameBoth = New System.Windows.Forms.ToolStripButton()
        Me.ColorDlg = New System.Windows.Forms.ColorDialog()
        Me.vsbRotate = New System.Windows.Forms.VScrollBar()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSUndo, Me.TSRedo, Me.ToolStripSeparator14, Me.TSRotateRight, Me.TSRotateLeft, Me.TSRotate180, Me.TSRotate, Me.ToolStripSeparator12, Me.TSFlip, Me.ToolStripSeparator13, Me.TSCrop, Me.TSView, Me.TSShadow, Me.TSEffects, Me.TSShapes, Me.TSGlow, Me.TSFrame, Me.ToolStripSeparator22, Me.TSForeground})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(571, 27)
        Me.ToolStrip1.TabIndex = 65
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSUndo
        '
        Me.TSUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSUndo.Image = CType(resources.GetObject("TSUndo.Image"), System.Drawing.Image)
        Me.TSUndo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSUndo.Name = "TSUndo"
        Me.TSUndo.Size = New System.Drawing.Size(29, 24)
        Me.TSUndo.Text = "Undo"
        '
        'TSRedo
        '
        Me.TSRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSRedo.Image = CType(resources.GetObject("TSRedo.Image"), System.Drawing.Image)
        Me.TSRedo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSRedo.Name = "TSRedo"
        Me.TSRedo.Size = New System.Drawing.Size(29, 24)
        Me.TSRedo.Text = "Redo"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 27)
        '
        'TSRotateRight
        '
        Me.TSRotateRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSRotateRight.Image = CType(resources.GetObject("TSRotateRight.Image"), System.Drawing.Image)
        Me.TSRotateRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSRotateRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSRotateRight.Name = "TSRotateRight"
        Me.TSRotateRight.Size = New System.Drawing.Size(29, 24)
        Me.TSRotateRight.Text = "Rotate an image in 90-degree right"
        '
        'TSRotateLeft
        '
        Me.TSRotateLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSRotateLeft.Image = CType(resources.GetObject("TSRotateLeft.Image"), System.Drawing.Image)
        Me.TSRotateLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSRotateLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSRotateLeft.Name = "TSRotateLeft"
        Me.TSRotateLeft.Size = New System.Drawing.Size(29, 24)
        Me.TSRotateLeft.Text = "Rotate an image in 90-degree left"
        '
        'TSRotate180
        '
        Me.TSRotate180.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSRotate180.Image = CType(resources.GetObject("TSRotate180.Image"), System.Drawing.Image)
        Me.TSRotate180.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSRotate180.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSRotate180.Name = "TSRotate180"
        Me.TSRotate180.Size = New System.Drawing.Size(29, 24)
        Me.TSRotate180.Text = "Rotate an image in 180-degree"
        '
        'TSRotate
        '
        Me.TSRotate.AcceptsReturn = True
        Me.TSRotate.AutoToolTip = True
        Me.TSRotate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TSRotate.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TSRotate.MaxLength = 3
        Me.TSRotate.Name = "TSRotate"
        Me.TSRotate.Size = New System.Drawing.Size(54, 27)
        Me.TSRotate.Text = "0"
        Me.TSRotate.ToolTipText = "Rotate by Angle"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 27)
        '
        'TSFlip
        '
        Me.TSFlip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSFlip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSFlipNone, Me.ToolStripMenuItem3, Me.TSFlipX, Me.TSFlipY})
        Me.TSFlip.Image = CType(resources.GetObject("TSFlip.Image"), System.Drawing.Image)
        Me.TSFlip.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSFlip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSFlip.Name = "TSFlip"
        Me.TSFlip.Size = New System.Drawing.Size(34, 24)
        Me.TSFlip.Text = "Flip vertically"
        '
        'TSFlipNone
        '
        Me.TSFlipNone.Name = "TSFlipNone"
        Me.TSFlipNone.Size = New System.Drawing.Size(162, 26)
        Me.TSFlipNone.Text = "None"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(159, 6)
        '
        'TSFlipX
        '
        Me.TSFlipX.Name = "TSFlipX"
        Me.TSFlipX.Size = New System.Drawing.Size(162, 26)
        Me.TSFlipX.Text = "Horizontal"
        '
        'TSFlipY
        '
        Me.TSFlipY.Name = "TSFlipY"
        Me.TSFlipY.Size = New System.Drawing.Size(162, 26)
        Me.TSFlipY.Text = "Vertical"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 27)
        '
        'TSCrop
        '
        Me.TSCrop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSCrop.Image = CType(resources.GetObject("TSCrop.Image"), System.Drawing.Image)
        Me.TSCrop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSCrop.Name = "TSCrop"
        Me.TSCrop.Size = New System.Drawing.Size(29, 24)
        Me.TSCrop.Text = "Crop"
        '
        'TSView
        '
        Me.TSView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSViewStretch, Me.TSViewFit, Me.TSViewCrop})
        Me.TSView.Image = CType(resources.GetObject("TSView.Image"), System.Drawing.Image)
        Me.TSView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSView.Name = "TSView"
        Me.TSView.Size = New System.Drawing.Size(39, 24)
        Me.TSView.Text = "Image View"
        '
        'TSViewStretch
        '
        Me.TSViewStretch.Name = "TSViewStretch"
        Me.TSViewStretch.Size = New System.Drawing.Size(138, 26)
        Me.TSViewStretch.Text = "Stretch"
        '
        'TSViewFit
        '
        Me.TSViewFit.Name = "TSViewFit"
        Me.TSViewFit.Size = New System.Drawing.Size(138, 26)
        Me.TSViewFit.Text = "Fit"
        '
        'TSViewCrop
        '
        Me.TSViewCrop.Name = "TSViewCrop"
        Me.TSViewCrop.Size = New System.Drawing.Size(138, 26)
        Me.TSViewCrop.Text = "Crop"
        '
        'TSShadow
        '
        Me.TSShadow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSShadow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSShadowNone, Me.TSShadowColor, Me.ToolStripSeparator20, Me.TSShadowTopRight, Me.TSShadowTopLeft, Me.TSShadowCenter, Me.TSShadowBottomRight, Me.TSShadowBottomLeft})
        Me.TSShadow.Image = CType(resources.GetObject("TSShadow.Image"), System.Drawing.Image)
        Me.TSShadow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSShadow.Name = "TSShadow"
        Me.TSShadow.Size = New System.Drawing.Size(39, 24)
        Me.TSShadow.Text = "Shadow"
        '
        'TSShadowNone
        '
        Me.TSShadowNone.Name = "TSShadowNone"
        Me.TSShadowNone.Size = New System.Drawing.Size(191, 26)
        Me.TSShadowNone.Text = "None"
        '
        'TSShadowColor
        '
        Me.TSShadowColor.Name = "TSShadowColor"
        Me.TSShadowColor.Size = New System.Drawing.Size(191, 26)
        Me.TSShadowColor.Text = "Color..."
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(188, 6)
        '
        'TSShadowTopRight
        '
        Me.TSShadowTopRight.Name = "TSShadowTopRight"
        Me.TSShadowTopRight.Size = New System.Drawing.Size(191, 26)
        Me.TSShadowTopRight.Text = "Top - Right"
        '
        'TSShadowTopLeft
        '
        Me.TSShadowTopLeft.Name = "TSShadowTopLeft"
        Me.TSShadowTopLeft.Size = New System.Drawing.Size(191, 26)
        Me.TSShadowTopLeft.Text = "Top - Left"
        '
        'TSShadowCenter
        '
        Me.TSShadowCenter.Name = "TSShadowCenter"
        Me.TSShadowCenter.Size = New System.Drawing.Size(191, 26)
        Me.TSShadowCenter.Text = "Center"
        '
        'TSShadowBottomRight
        '
        Me.TSShadowBottomRight.Name = "TSShadowBottomRight"
        Me.TSShadowBottomRight.Size = New System.Drawing.Size(191, 26)
        Me.TSShadowBottomRight.Text = "Bottom - Right"
        '
        'TSShadowBottomLeft
        '
        Me.TSShadowBottomLeft.Name = "TSShadowBottomLeft"
        Me.TSShadowBottomLeft.Size = New System.Drawing.Size(191, 26)
        Me.TSShadowBottomLeft.Text = "Bottom - Left"
        '
        'TSEffects
        '
        Me.TSEffects.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSEffects.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSEffectsNone, Me.ToolStripSeparator21, Me.TSEffectsEffect1, Me.TSEffectsEffect2, Me.TSEffectsEffect3})
        Me.TSEffects.Image = CType(resources.GetObject("TSEffects.Image"), System.Drawing.Image)
        Me.TSEffects.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSEffects.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSEffects.Name = "TSEffects"
        Me.TSEffects.Size = New System.Drawing.Size(35, 24)
        Me.TSEffects.Text = "Effects"
        '
        'TSEffectsNone
        '
        Me.TSEffectsNone.Name = "TSEffectsNone"
        Me.TSEffectsNone.Size = New System.Drawing.Size(164, 26)
        Me.TSEffectsNone.Tag = "0"
        Me.TSEffectsNone.Text = "None"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(161, 6)
        '
        'TSEffectsEffect1
        '
        Me.TSEffectsEffect1.Name = "TSEffectsEffect1"
        Me.TSEffectsEffect1.Size = New System.Drawing.Size(164, 26)
        Me.TSEffectsEffect1.Tag = "1"
        Me.TSEffectsEffect1.Text = "Sepia"
        '
        'TSEffectsEffect2
        '
        Me.TSEffectsEffect2.Name = "TSEffectsEffect2"
        Me.TSEffectsEffect2.Size = New System.Drawing.Size(164, 26)
        Me.TSEffectsEffect2.Tag = "2"
        Me.TSEffectsEffect2.Text = "Gray Scale"
        '
        'TSEffectsEffect3
        '
        Me.TSEffectsEffect3.Name = "TSEffectsEffect3"
        Me.TSEffectsEffect3.Size = New System.Drawing.Size(164, 26)
        Me.TSEffectsEffect3.Tag = "3"
        Me.TSEffectsEffect3.Text = "Watermark"
        '
        'TSShapes
        '
        Me.TSShapes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSShapes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSShapesRectangle, Me.TSShapesOval, Me.TSShapesRoundedRectangle})
        Me.TSShapes.Image = CType(resources.GetObject("TSShapes.Image"), System.Drawing.Image)
        Me.TSShapes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSShapes.Name = "TSShapes"
        Me.TSShapes.Size = New System.Drawing.Size(39, 24)
        Me.TSShapes.Text = "Shapes"
        '
        'TSShapesRectangle
        '
        Me.TSShapesRectangle.Name = "TSShapesRectangle"
        Me.TSShapesRectangle.Size = New System.Drawing.Size(222, 26)
        Me.TSShapesRectangle.Text = "Rectangle"
        '
        'TSShapesOval
        '
        Me.TSShapesOval.Name = "TSShapesOval"
        Me.TSShapesOval.Size = New System.Drawing.Size(222, 26)
        Me.TSShapesOval.Text = "Oval"
        '
        'TSShapesRoundedRectangle
        '
        Me.TSShapesRoundedRectangle.Name = "TSShapesRoundedRectangle"
        Me.TSShapesRoundedRectangle.Size = New System.Drawing.Size(222, 26)
        Me.TSShapesRoundedRectangle.Text = "Rounded Rectangle"
        '
        'TSGlow
        '
        Me.TSGlow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSGlow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSGlowNone, Me.ToolStripMenuItem1, Me.TSGlowColor})
        Me.TSGlow.Image = CType(resources.GetObject("TSGlow.Image"), System.Drawing.Image)
        Me.TSGlow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSGlow.Name = "TSGlow"
        Me.TSGlow.Size = New System.Drawing.Size(39, 24)
        Me.TSGlow.Text = "Glow"
        '
        'TSGlowNone
        '
        Me.TSGlowNone.Name = "TSGlowNone"
        Me.TSGlowNone.Size = New System.Drawing.Size(137, 26)
        Me.TSGlowNone.Text = "None"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(134, 6)
        '
        'TSGlowColor
        '
        Me.TSGlowColor.Name = "TSGlowColor"
        Me.TSGlowColor.Size = New System.Drawing.Size(137, 26)
        Me.TSGlowColor.Text = "Color..."
        '
        'TSFrame
        '
        Me.TSFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSFrame.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSFrameNone, Me.TSFrameColor, Me.TSFrameSize})
        Me.TSFrame.Image = CType(resources.GetObject("TSFrame.Image"), System.Drawing.Image)
        Me.TSFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSFrame.Name = "TSFrame"
        Me.TSFrame.Size = New System.Drawing.Size(39, 24)
        Me.TSFrame.Text = "Frame"
        Me.TSFrame.ToolTipText = "Frame"
        '
        'TSFrameNone
        '
        Me.TSFrameNone.Name = "TSFrameNone"
        Me.TSFrameNone.Size = New System.Drawing.Size(164, 26)
        Me.TSFrameNone.Text = "None"
        '
        'TSFrameColor
        '
        Me.TSFrameColor.Name = "TSFrameColor"
        Me.TSFrameColor.Size = New System.Drawing.Size(164, 26)
        Me.TSFrameColor.Text = "Color..."
        '
        'TSFrameSize
        '
        Me.TSFrameSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSFrameSize.DropDownWidth = 142
        Me.TSFrameSize.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.TSFrameSize.MaxDropDownItems = 6
        Me.TSFrameSize.Name = "TSFrameSize"
        Me.TSFrameSize.Size = New System.Drawing.Size(90, 28)
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator22.Visible = False
        '
        'TSForeground
        '
        Me.TSForeground.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSForeground.Image = CType(resources.GetObject("TSForeground.Image"), System.Drawing.Image)
        Me.TSForeground.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSForeground.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSForeground.Name = "TSForeground"
        Me.TSForeground.Size = New System.Drawing.Size(29, 20)
        Me.TSForeground.Text = "Show/Hide Foreground"
        Me.TSForeground.Visible = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSAlignPageTops, Me.TSAlignPageMiddles, Me.TSAlignPageBottoms, Me.ToolStripSeparator15, Me.TSAlignPageLefts, Me.TSAlignPageCenters, Me.TSAlignPageRights, Me.ToolStripSeparator16, Me.TSAlignPageMidst, Me.ToolStripSeparator17, Me.TSBringForward, Me.TSSendBackward, Me.TSSendToBack, Me.TSBringToFront, Me.ToolStripSeparator18, Me.TSAlignLefts, Me.TSAlignRights, Me.TSAlignTops, Me.TSAlignBottoms, Me.ToolStripSeparator19, Me.TSMakeSameWidth, Me.TSMakeSameHeight, Me.TSMakeSameBoth})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 27)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(571, 27)
        Me.ToolStrip2.TabIndex = 66
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'TSAlignPageTops
        '
        Me.TSAlignPageTops.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignPageTops.Image = CType(resources.GetObject("TSAlignPageTops.Image"), System.Drawing.Image)
        Me.TSAlignPageTops.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignPageTops.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignPageTops.Name = "TSAlignPageTops"
        Me.TSAlignPageTops.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignPageTops.Text = "Align Page Tops"
        '
        'TSAlignPageMiddles
        '
        Me.TSAlignPageMiddles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignPageMiddles.Image = CType(resources.GetObject("TSAlignPageMiddles.Image"), System.Drawing.Image)
        Me.TSAlignPageMiddles.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignPageMiddles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignPageMiddles.Name = "TSAlignPageMiddles"
        Me.TSAlignPageMiddles.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignPageMiddles.Text = "Align Page Middles"
        '
        'TSAlignPageBottoms
        '
        Me.TSAlignPageBottoms.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignPageBottoms.Image = CType(resources.GetObject("TSAlignPageBottoms.Image"), System.Drawing.Image)
        Me.TSAlignPageBottoms.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignPageBottoms.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignPageBottoms.Name = "TSAlignPageBottoms"
        Me.TSAlignPageBottoms.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignPageBottoms.Text = "Align Page Bottoms"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 27)
        '
        'TSAlignPageLefts
        '
        Me.TSAlignPageLefts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignPageLefts.Image = CType(resources.GetObject("TSAlignPageLefts.Image"), System.Drawing.Image)
        Me.TSAlignPageLefts.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignPageLefts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignPageLefts.Name = "TSAlignPageLefts"
        Me.TSAlignPageLefts.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignPageLefts.Text = "Align Page Lefts"
        '
        'TSAlignPageCenters
        '
        Me.TSAlignPageCenters.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignPageCenters.Image = CType(resources.GetObject("TSAlignPageCenters.Image"), System.Drawing.Image)
        Me.TSAlignPageCenters.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignPageCenters.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignPageCenters.Name = "TSAlignPageCenters"
        Me.TSAlignPageCenters.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignPageCenters.Text = "Align Page Centers"
        '
        'TSAlignPageRights
        '
        Me.TSAlignPageRights.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignPageRights.Image = CType(resources.GetObject("TSAlignPageRights.Image"), System.Drawing.Image)
        Me.TSAlignPageRights.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignPageRights.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignPageRights.Name = "TSAlignPageRights"
        Me.TSAlignPageRights.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignPageRights.Text = "Align Page Rights"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 27)
        '
        'TSAlignPageMidst
        '
        Me.TSAlignPageMidst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignPageMidst.Image = CType(resources.GetObject("TSAlignPageMidst.Image"), System.Drawing.Image)
        Me.TSAlignPageMidst.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignPageMidst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignPageMidst.Name = "TSAlignPageMidst"
        Me.TSAlignPageMidst.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignPageMidst.Text = "Align Page Midst"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 27)
        '
        'TSBringForward
        '
        Me.TSBringForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBringForward.Image = CType(resources.GetObject("TSBringForward.Image"), System.Drawing.Image)
        Me.TSBringForward.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBringForward.Name = "TSBringForward"
        Me.TSBringForward.Size = New System.Drawing.Size(29, 24)
        Me.TSBringForward.Text = "Bring Forward"
        '
        'TSSendBackward
        '
        Me.TSSendBackward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSSendBackward.Image = CType(resources.GetObject("TSSendBackward.Image"), System.Drawing.Image)
        Me.TSSendBackward.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSSendBackward.Name = "TSSendBackward"
        Me.TSSendBackward.Size = New System.Drawing.Size(29, 24)
        Me.TSSendBackward.Text = "Send Backward"
        '
        'TSSendToBack
        '
        Me.TSSendToBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSSendToBack.Image = CType(resources.GetObject("TSSendToBack.Image"), System.Drawing.Image)
        Me.TSSendToBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSSendToBack.Name = "TSSendToBack"
        Me.TSSendToBack.Size = New System.Drawing.Size(29, 24)
        Me.TSSendToBack.Text = "Send To Back"
        '
        'TSBringToFront
        '
        Me.TSBringToFront.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBringToFront.Image = CType(resources.GetObject("TSBringToFront.Image"), System.Drawing.Image)
        Me.TSBringToFront.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBringToFront.Name = "TSBringToFront"
        Me.TSBringToFront.Size = New System.Drawing.Size(29, 24)
        Me.TSBringToFront.Text = "Bring To Front"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 27)
        '
        'TSAlignLefts
        '
        Me.TSAlignLefts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignLefts.Image = CType(resources.GetObject("TSAlignLefts.Image"), System.Drawing.Image)
        Me.TSAlignLefts.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignLefts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignLefts.Name = "TSAlignLefts"
        Me.TSAlignLefts.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignLefts.Text = "Align Lefts"
        '
        'TSAlignRights
        '
        Me.TSAlignRights.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignRights.Image = CType(resources.GetObject("TSAlignRights.Image"), System.Drawing.Image)
        Me.TSAlignRights.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignRights.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignRights.Name = "TSAlignRights"
        Me.TSAlignRights.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignRights.Text = "Align Rights"
        '
        'TSAlignTops
        '
        Me.TSAlignTops.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignTops.Image = CType(resources.GetObject("TSAlignTops.Image"), System.Drawing.Image)
        Me.TSAlignTops.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignTops.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignTops.Name = "TSAlignTops"
        Me.TSAlignTops.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignTops.Text = "Align Tops"
        '
        'TSAlignBottoms
        '
        Me.TSAlignBottoms.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSAlignBottoms.Image = CType(resources.GetObject("TSAlignBottoms.Image"), System.Drawing.Image)
        Me.TSAlignBottoms.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSAlignBottoms.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSAlignBottoms.Name = "TSAlignBottoms"
        Me.TSAlignBottoms.Size = New System.Drawing.Size(29, 24)
        Me.TSAlignBottoms.Text = "Align Bottoms"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 27)
        '
        'TSMakeSameWidth
        '
        Me.TSMakeSameWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSMakeSameWidth.Image = CType(resources.GetObject("TSMakeSameWidth.Image"), System.Drawing.Image)
        Me.TSMakeSameWidth.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSMakeSameWidth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSMakeSameWidth.Name = "TSMakeSameWidth"
        Me.TSMakeSameWidth.Size = New System.Drawing.Size(29, 24)
        Me.TSMakeSameWidth.Text = "Make Same Width"
        '
        'TSMakeSameHeight
        '
        Me.TSMakeSameHeight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSMakeSameHeight.Image = CType(resources.GetObject("TSMakeSameHeight.Image"), System.Drawing.Image)
        Me.TSMakeSameHeight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSMakeSameHeight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSMakeSameHeight.Name = "TSMakeSameHeight"
        Me.TSMakeSameHeight.Size = New System.Drawing.Size(29, 24)
        Me.TSMakeSameHeight.Text = "Make Same Height"
        '
        'TSMakeSameBoth
        '
        Me.TSMakeSameBoth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSMakeSameBoth.Image = CType(resources.GetObject("TSMakeSameBoth.Image"), System.Drawing.Image)
        Me.TSMakeSameBoth.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSMakeSameBoth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSMakeSameBoth.Name = "TSMakeSameBoth"
        Me.TSMakeSameBoth.Size = New System.Drawing.Size(29, 24)
        Me.TSMakeSameBoth.Text = "Make Same Both"
        '
        'ColorDlg
        '
        Me.ColorDlg.Color = System.Drawing.Color.Transparent
        '
        'vsbRotate
        '
        Me.vsbRotate.LargeChange = 1
        Me.vsbRotate.Location = New System.Drawing.Point(183, 5)
        Me.vsbRotate.Maximum = 360
        Me.vsbRotate.Name = "vsbRotate"
        Me.vsbRotate.Size = New System.Drawing.Size(19, 22)
        Me.vsbRotate.TabIndex = 68
        '
        'TemplateToolBar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.ClientSize = New System.Drawing.Size(571, 75)
        Me.Controls.Add(Me.vsbRotate)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TemplateToolBar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Template Toolbar"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TSRotate As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TSGlow As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSShadowColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSGlowNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSGlowColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents TSCrop As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSFrame As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSFrameNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSFrameColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSFrameSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TSFlip As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSFlipNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSFlipX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSFlipY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSRotateRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSRotateLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSRotate180 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSView As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSViewStretch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSViewFit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSViewCrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSShadow As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSShadowNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSShadowTopRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSShadowTopLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSShadowCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSShadowBottomRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSShadowBottomLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSEffects As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSEffectsNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSEffectsEffect1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSEffectsEffect2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSEffectsEffect3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSShapes As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSShapesRectangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSShapesOval As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSShapesRoundedRectangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSForeground As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSAlignPageTops As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSAlignPageMiddles As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSAlignPageBottoms As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSAlignPageLefts As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSAlignPageCenters As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSAlignPageRights As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSAlignPageMidst As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBringForward As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSSendBackward As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSSendToBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBringToFront As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSAlignLefts As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSAlignRights As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSAlignTops As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSAlignBottoms As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMakeSameWidth As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSMakeSameHeight As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSMakeSameBoth As System.Windows.Forms.ToolStripButton
End Class
