Partial Public Class FlipPages
    Inherits PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FlipPages))
        Me.TimerAutoSave = New Timer(Me.components)
        Me.pctLeftNPage = New PictureBox()
        Me.CMPage = New ContextMenuStrip(Me.components)
        Me.pctRightNPage = New PictureBox()
        Me.lblLeftNPage = New Label()
        Me.ColorDlg = New ColorDialog()
        Me.CMTemplate = New ContextMenuStrip(Me.components)
        Me.CMTemplateUndo = New ToolStripMenuItem()
        Me.CMTemplateRedo = New ToolStripMenuItem()
        Me.CMTemplatePrevImage = New ToolStripMenuItem()
        Me.CMTemplateNextImage = New ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New ToolStripSeparator()
        Me.CMTemplateSelectAll = New ToolStripMenuItem()
        Me.CMTemplateUnselectAll = New ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New ToolStripSeparator()
        Me.CMTemplateAdd = New ToolStripMenuItem()
        Me.CMTemplateAddTemplate = New ToolStripMenuItem()
        Me.CMTemplateAddText = New ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New ToolStripSeparator()
        Me.CMTemplateAddSets = New ToolStripMenuItem()
        Me.CMTemplateDelete = New ToolStripMenuItem()
        Me.CMTemplateSepDeletePage = New ToolStripSeparator()
        Me.CMTemplatePage = New ToolStripMenuItem()
        Me.CMTemplatePageCut = New ToolStripMenuItem()
        Me.CMTemplatePageCopy = New ToolStripMenuItem()
        Me.CMTemplatePagePaste = New ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New ToolStripSeparator()
        Me.CMTemplatePageShowGrid = New ToolStripMenuItem()
        Me.CMTemplatePageShowRule = New ToolStripMenuItem()
        Me.CMTemplateTemplate = New ToolStripMenuItem()
        Me.CMTemplateTemplateCut = New ToolStripMenuItem()
        Me.CMTemplateTemplateCopy = New ToolStripMenuItem()
        Me.CMTemplateTemplatePaste = New ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New ToolStripSeparator()
        Me.CMTemplateTemplateOrder = New ToolStripMenuItem()
        Me.CMTemplateTemplateOrderBringToFront = New ToolStripMenuItem()
        Me.CMTemplateTemplateOrderSendToBack = New ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New ToolStripSeparator()
        Me.CMTemplateTemplateOrderBringForward = New ToolStripMenuItem()
        Me.CMTemplateTemplateOrderSendBackward = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormat = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlign = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignRights = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignLefts = New ToolStripMenuItem()
        Me.ToolStripMenuItem44 = New ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignTops = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignBottoms = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPage = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageRights = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageCenters = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageLefts = New ToolStripMenuItem()
        Me.ToolStripMenuItem45 = New ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignInPageTops = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageMiddles = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageBottoms = New ToolStripMenuItem()
        Me.ToolStripMenuItem46 = New ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignInPageMidst = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfold = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldRights = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldCenters = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldLefts = New ToolStripMenuItem()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignInCenterfoldTops = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms = New ToolStripMenuItem()
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignInCenterfoldMidst = New ToolStripMenuItem()
        Me.ToolStripMenuItem42 = New ToolStripSeparator()
        Me.CMTemplateTemplateFormatMakeSameSize = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatMakeSameSizeWidth = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatMakeSameSizeHeight = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatMakeSameSizeBoth = New ToolStripMenuItem()
        Me.ToolStripMenuItem54 = New ToolStripSeparator()
        Me.CMTemplateTemplateFormatMakeSameSizeFill = New ToolStripMenuItem()
        Me.ToolStripMenuItem43 = New ToolStripSeparator()
        Me.CMTemplateTemplateFormatHorizontalSpacing = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatHorizontalSpacingIncrease = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatHorizontalSpacingDecrease = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatHorizontalSpacingRemove = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacing = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacingIncrease = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacingDecrease = New ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacingRemove = New ToolStripMenuItem()
        Me.CMTemplateTemplateProportion = New ToolStripMenuItem()
        Me.CMTemplateTemplateProportionLockSide = New ToolStripMenuItem()
        Me.CMTemplateTemplateProportionLockCenter = New ToolStripMenuItem()
        Me.ToolStripMenuItem40 = New ToolStripSeparator()
        Me.CMTemplateTemplateProportion2x3 = New ToolStripMenuItem()
        Me.CMTemplateTemplateProportion3x2 = New ToolStripMenuItem()
        Me.CMTemplateTemplateProportion3x4 = New ToolStripMenuItem()
        Me.CMTemplateTemplateProportion4x3 = New ToolStripMenuItem()
        Me.ToolStripMenuItem41 = New ToolStripSeparator()
        Me.CMTemplateTemplateProportionCustom = New ToolStripTextBox()
        Me.CMTemplateTemplateLock = New ToolStripMenuItem()
        Me.CMTemplateTemplateLockAll = New ToolStripMenuItem()
        Me.CMTemplateTemplateLockNone = New ToolStripMenuItem()
        Me.ToolStripMenuItem39 = New ToolStripSeparator()
        Me.CMTemplateTemplateLockRight = New ToolStripMenuItem()
        Me.CMTemplateTemplateLockLeft = New ToolStripMenuItem()
        Me.CMTemplateTemplateLockWidth = New ToolStripMenuItem()
        Me.CMTemplateTemplateLockTop = New ToolStripMenuItem()
        Me.CMTemplateTemplateLockBottom = New ToolStripMenuItem()
        Me.CMTemplateTemplateLockHeight = New ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New ToolStripSeparator()
        Me.CMTemplateTemplateRotate = New ToolStripMenuItem()
        Me.CMTemplateTemplateRotateCW90 = New ToolStripMenuItem()
        Me.CMTemplateTemplateRotateCCW90 = New ToolStripMenuItem()
        Me.CMTemplateTemplateRotate180 = New ToolStripMenuItem()
        Me.ToolStripMenuItem38 = New ToolStripSeparator()
        Me.CMTemplateTemplateRotateArbitrary = New ToolStripTextBox()
        Me.CMTemplateImage = New ToolStripMenuItem()
        Me.CMTemplateImageCut = New ToolStripMenuItem()
        Me.CMTemplateImageCopy = New ToolStripMenuItem()
        Me.CMTemplateImagePaste = New ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New ToolStripSeparator()
        Me.CMTemplateImageFlip = New ToolStripMenuItem()
        Me.CMTemplateImageRotateCW90 = New ToolStripMenuItem()
        Me.CMTemplateImageRotateCCW90 = New ToolStripMenuItem()
        Me.CMTemplateImageRotate180 = New ToolStripMenuItem()
        Me.CMTemplateImageFlipNone = New ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New ToolStripSeparator()
        Me.CMTemplateImageFlipHorizontally = New ToolStripMenuItem()
        Me.CMTemplateImageFlipVertically = New ToolStripMenuItem()
        Me.CMTemplateImageShadow = New ToolStripMenuItem()
        Me.CMTemplateImageShadowNone = New ToolStripMenuItem()
        Me.ToolStripMenuItem37 = New ToolStripSeparator()
        Me.CMTemplateImageShadowTopRight = New ToolStripMenuItem()
        Me.CMTemplateImageShadowTopLeft = New ToolStripMenuItem()
        Me.CMTemplateImageShadowCenter = New ToolStripMenuItem()
        Me.CMTemplateImageShadowBottomRight = New ToolStripMenuItem()
        Me.CMTemplateImageShadowBottomLeft = New ToolStripMenuItem()
        Me.CMTemplateImageView = New ToolStripMenuItem()
        Me.CMTemplateImageViewStretch = New ToolStripMenuItem()
        Me.CMTemplateImageViewFit = New ToolStripMenuItem()
        Me.CMTemplateImageViewCrop = New ToolStripMenuItem()
        Me.CMTemplateForeground = New ToolStripMenuItem()
        Me.CMTemplatePaint = New ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New ToolStripSeparator()
        Me.CMTemplateCrop = New ToolStripMenuItem()
        Me.CMTemplateEffects = New ToolStripMenuItem()
        Me.CMTemplateEffectsNone = New ToolStripMenuItem()
        Me.CMTemplateEffects1 = New ToolStripMenuItem()
        Me.CMTemplateEffects2 = New ToolStripMenuItem()
        Me.CMTemplateEffects3 = New ToolStripMenuItem()
        Me.ToolStripSeparator3 = New ToolStripSeparator()
        Me.CMTemplateShadow = New ToolStripMenuItem()
        Me.CMTemplateGlow = New ToolStripMenuItem()
        Me.CMTemplate3D = New ToolStripMenuItem()
        Me.CMTemplateSuperGloss = New ToolStripMenuItem()
        Me.CMTemplateColor = New ToolStripMenuItem()
        Me.CMTemplateColorNone = New ToolStripMenuItem()
        Me.CMTemplateColorCustom = New ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New ToolStripSeparator()
        Me.CMTemplateColorBlack = New ToolStripMenuItem()
        Me.CMTemplateColorBlue = New ToolStripMenuItem()
        Me.CMTemplateColorGreen = New ToolStripMenuItem()
        Me.CMTemplateColorAqua = New ToolStripMenuItem()
        Me.CMTemplateColorRed = New ToolStripMenuItem()
        Me.CMTemplateColorYellow = New ToolStripMenuItem()
        Me.CMTemplateColorWhite = New ToolStripMenuItem()
        Me.CMTemplateColorGray = New ToolStripMenuItem()
        Me.CMTemplateShapes = New ToolStripMenuItem()
        Me.CMTemplateShapesRectangle = New ToolStripMenuItem()
        Me.CMTemplateShapesOval = New ToolStripMenuItem()
        Me.CMTemplateShapesRoundedRectangle = New ToolStripMenuItem()
        Me.CMTemplateShapesHeart = New ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New ToolStripSeparator()
        Me.CMTemplateOpen = New ToolStripMenuItem()
        Me.CMTemplateOpenAddText = New ToolStripMenuItem()
        Me.CMTemplateOpenCrop = New ToolStripMenuItem()
        Me.CMTemplateOpenSplit = New ToolStripMenuItem()
        Me.CMTemplateOpenRotate = New ToolStripMenuItem()
        Me.CMTemplateOpenFrame = New ToolStripMenuItem()
        Me.CMTemplateOpenMask = New ToolStripMenuItem()
        Me.CMTemplateOpenColor = New ToolStripMenuItem()
        Me.CMTemplateOpenEffects = New ToolStripMenuItem()
        Me.CMTemplateOpenPhotoshop = New ToolStripMenuItem()
        Me.CMTemplateOpenPaint = New ToolStripMenuItem()
        Me.CMTemplateOpenContainingFolder = New ToolStripMenuItem()
        Me.CMTemplateTools = New ToolStripMenuItem()
        Me.CMTemplateToolsOpenContainingFolder = New ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New ToolStripSeparator()
        Me.CMTemplateToolsSaveInMyTemplates = New ToolStripMenuItem()
        Me.CMTemplateToolsSaveInMyBackgrounds = New ToolStripMenuItem()
        Me.CMTemplateToolsSaveInMyLayouts = New ToolStripMenuItem()
        Me.CMTemplateToolsSaveInMyForegrounds = New ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New ToolStripSeparator()
        Me.CMTemplateToolsProperties = New ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New ToolStripSeparator()
        Me.CMTemplateClearPage = New ToolStripMenuItem()
        Me.lblRightNPage = New Label()
        Me.btnLeftAddPage = New Button()
        Me.btnRightAddPage = New Button()
        CType(Me.pctLeftNPage, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctRightNPage, ComponentModel.ISupportInitialize).BeginInit()
        Me.CMTemplate.SuspendLayout()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerAutoSave
        '
        Me.TimerAutoSave.Interval = 60000
        '
        'pctLeftNPage
        '
        Me.pctLeftNPage.BackColor = System.Drawing.Color.Transparent
        Me.pctLeftNPage.Cursor = Cursors.Hand
        Me.pctLeftNPage.Image = CType(resources.GetObject("pctLeftNPage.Image"), Image)
        Me.pctLeftNPage.Location = New Point(539, 24)
        Me.pctLeftNPage.Name = "pctLeftNPage"
        Me.pctLeftNPage.Size = New Size(19, 10)
        Me.pctLeftNPage.SizeMode = PictureBoxSizeMode.AutoSize
        Me.pctLeftNPage.TabIndex = 31
        Me.pctLeftNPage.TabStop = False
        Me.pctLeftNPage.Visible = False
        '
        'CMPage
        '
        Me.CMPage.Name = "CMPage"
        Me.CMPage.ShowImageMargin = False
        Me.CMPage.Size = New Size(36, 4)
        '
        'pctRightNPage
        '
        Me.pctRightNPage.BackColor = System.Drawing.Color.Transparent
        Me.pctRightNPage.Cursor = Cursors.Hand
        Me.pctRightNPage.Image = CType(resources.GetObject("pctRightNPage.Image"), Image)
        Me.pctRightNPage.Location = New Point(536, 102)
        Me.pctRightNPage.Name = "pctRightNPage"
        Me.pctRightNPage.Size = New Size(19, 10)
        Me.pctRightNPage.SizeMode = PictureBoxSizeMode.AutoSize
        Me.pctRightNPage.TabIndex = 30
        Me.pctRightNPage.TabStop = False
        Me.pctRightNPage.Tag = "212, 208, 199"
        Me.pctRightNPage.Visible = False
        '
        'lblLeftNPage
        '
        Me.lblLeftNPage.AutoSize = True
        Me.lblLeftNPage.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblLeftNPage.ContextMenuStrip = Me.CMPage
        Me.lblLeftNPage.Cursor = Cursors.Hand
        Me.lblLeftNPage.FlatStyle = FlatStyle.Flat
        Me.lblLeftNPage.Font = New System.Drawing.Font("Monotype Corsiva", 14.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeftNPage.ForeColor = System.Drawing.Color.Black
        Me.lblLeftNPage.Location = New Point(147, 63)
        Me.lblLeftNPage.Name = "lblLeftNPage"
        Me.lblLeftNPage.Size = New Size(33, 25)
        Me.lblLeftNPage.TabIndex = 26
        Me.lblLeftNPage.Text = "123"
        Me.lblLeftNPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblLeftNPage.Visible = False
        '
        'ColorDlg
        '
        Me.ColorDlg.Color = System.Drawing.Color.Transparent
        '
        'CMTemplate
        '
        Me.CMTemplate.Items.AddRange(New ToolStripItem() {Me.CMTemplateUndo, Me.CMTemplateRedo, Me.CMTemplatePrevImage, Me.CMTemplateNextImage, Me.ToolStripMenuItem1, Me.CMTemplateSelectAll, Me.CMTemplateUnselectAll, Me.ToolStripMenuItem2, Me.CMTemplateAdd, Me.CMTemplateDelete, Me.CMTemplateSepDeletePage, Me.CMTemplatePage, Me.CMTemplateTemplate, Me.CMTemplateImage, Me.CMTemplateForeground, Me.CMTemplatePaint, Me.ToolStripMenuItem9, Me.CMTemplateCrop, Me.CMTemplateEffects, Me.CMTemplateColor, Me.CMTemplateShapes, Me.ToolStripMenuItem10, Me.CMTemplateOpen, Me.CMTemplateOpenContainingFolder, Me.CMTemplateTools, Me.ToolStripMenuItem11, Me.CMTemplateClearPage})
        Me.CMTemplate.Name = "CMTemplate"
        Me.CMTemplate.Size = New Size(202, 502)
        '
        'CMTemplateUndo
        '
        Me.CMTemplateUndo.Name = "CMTemplateUndo"
        Me.CMTemplateUndo.Size = New Size(201, 22)
        Me.CMTemplateUndo.Text = "Undo"
        '
        'CMTemplateRedo
        '
        Me.CMTemplateRedo.Name = "CMTemplateRedo"
        Me.CMTemplateRedo.Size = New Size(201, 22)
        Me.CMTemplateRedo.Text = "Redo"
        '
        'CMTemplatePrevImage
        '
        Me.CMTemplatePrevImage.Name = "CMTemplatePrevImage"
        Me.CMTemplatePrevImage.Size = New Size(201, 22)
        Me.CMTemplatePrevImage.Text = "Previous Image"
        '
        'CMTemplateNextImage
        '
        Me.CMTemplateNextImage.Name = "CMTemplateNextImage"
        Me.CMTemplateNextImage.Size = New Size(201, 22)
        Me.CMTemplateNextImage.Text = "Next Image"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New Size(198, 6)
        '
        'CMTemplateSelectAll
        '
        Me.CMTemplateSelectAll.Name = "CMTemplateSelectAll"
        Me.CMTemplateSelectAll.Size = New Size(201, 22)
        Me.CMTemplateSelectAll.Text = "Select All"
        '
        'CMTemplateUnselectAll
        '
        Me.CMTemplateUnselectAll.Name = "CMTemplateUnselectAll"
        Me.CMTemplateUnselectAll.Size = New Size(201, 22)
        Me.CMTemplateUnselectAll.Text = "Unselect All"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New Size(198, 6)
        '
        'CMTemplateAdd
        '
        Me.CMTemplateAdd.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateAddTemplate, Me.CMTemplateAddText, Me.ToolStripMenuItem3, Me.CMTemplateAddSets})
        Me.CMTemplateAdd.Name = "CMTemplateAdd"
        Me.CMTemplateAdd.Size = New Size(201, 22)
        Me.CMTemplateAdd.Text = "Add"
        '
        'CMTemplateAddTemplate
        '
        Me.CMTemplateAddTemplate.Name = "CMTemplateAddTemplate"
        Me.CMTemplateAddTemplate.Size = New Size(123, 22)
        Me.CMTemplateAddTemplate.Text = "Template"
        '
        'CMTemplateAddText
        '
        Me.CMTemplateAddText.Name = "CMTemplateAddText"
        Me.CMTemplateAddText.Size = New Size(123, 22)
        Me.CMTemplateAddText.Text = "Text"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New Size(120, 6)
        '
        'CMTemplateAddSets
        '
        Me.CMTemplateAddSets.Name = "CMTemplateAddSets"
        Me.CMTemplateAddSets.Size = New Size(123, 22)
        Me.CMTemplateAddSets.Text = "Sets..."
        '
        'CMTemplateDelete
        '
        Me.CMTemplateDelete.Name = "CMTemplateDelete"
        Me.CMTemplateDelete.Size = New Size(201, 22)
        Me.CMTemplateDelete.Text = "Delete"
        '
        'CMTemplateSepDeletePage
        '
        Me.CMTemplateSepDeletePage.Name = "CMTemplateSepDeletePage"
        Me.CMTemplateSepDeletePage.Size = New Size(198, 6)
        '
        'CMTemplatePage
        '
        Me.CMTemplatePage.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplatePageCut, Me.CMTemplatePageCopy, Me.CMTemplatePagePaste, Me.ToolStripMenuItem4, Me.CMTemplatePageShowGrid, Me.CMTemplatePageShowRule})
        Me.CMTemplatePage.Name = "CMTemplatePage"
        Me.CMTemplatePage.Size = New Size(201, 22)
        Me.CMTemplatePage.Text = "Page"
        '
        'CMTemplatePageCut
        '
        Me.CMTemplatePageCut.Name = "CMTemplatePageCut"
        Me.CMTemplatePageCut.Size = New Size(129, 22)
        Me.CMTemplatePageCut.Text = "Cut"
        '
        'CMTemplatePageCopy
        '
        Me.CMTemplatePageCopy.Name = "CMTemplatePageCopy"
        Me.CMTemplatePageCopy.Size = New Size(129, 22)
        Me.CMTemplatePageCopy.Text = "Copy"
        '
        'CMTemplatePagePaste
        '
        Me.CMTemplatePagePaste.Name = "CMTemplatePagePaste"
        Me.CMTemplatePagePaste.Size = New Size(129, 22)
        Me.CMTemplatePagePaste.Text = "Paste"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New Size(126, 6)
        Me.ToolStripMenuItem4.Visible = False
        '
        'CMTemplatePageShowGrid
        '
        Me.CMTemplatePageShowGrid.Name = "CMTemplatePageShowGrid"
        Me.CMTemplatePageShowGrid.Size = New Size(129, 22)
        Me.CMTemplatePageShowGrid.Text = "Show Grid"
        Me.CMTemplatePageShowGrid.Visible = False
        '
        'CMTemplatePageShowRule
        '
        Me.CMTemplatePageShowRule.Name = "CMTemplatePageShowRule"
        Me.CMTemplatePageShowRule.Size = New Size(129, 22)
        Me.CMTemplatePageShowRule.Text = "Show Rule"
        Me.CMTemplatePageShowRule.Visible = False
        '
        'CMTemplateTemplate
        '
        Me.CMTemplateTemplate.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateCut, Me.CMTemplateTemplateCopy, Me.CMTemplateTemplatePaste, Me.ToolStripMenuItem5, Me.CMTemplateTemplateOrder, Me.CMTemplateTemplateFormat, Me.CMTemplateTemplateProportion, Me.CMTemplateTemplateLock, Me.ToolStripMenuItem7, Me.CMTemplateTemplateRotate})
        Me.CMTemplateTemplate.Name = "CMTemplateTemplate"
        Me.CMTemplateTemplate.Size = New Size(201, 22)
        Me.CMTemplateTemplate.Text = "Template"
        '
        'CMTemplateTemplateCut
        '
        Me.CMTemplateTemplateCut.Name = "CMTemplateTemplateCut"
        Me.CMTemplateTemplateCut.Size = New Size(131, 22)
        Me.CMTemplateTemplateCut.Text = "Cut"
        '
        'CMTemplateTemplateCopy
        '
        Me.CMTemplateTemplateCopy.Name = "CMTemplateTemplateCopy"
        Me.CMTemplateTemplateCopy.Size = New Size(131, 22)
        Me.CMTemplateTemplateCopy.Text = "Copy"
        '
        'CMTemplateTemplatePaste
        '
        Me.CMTemplateTemplatePaste.Name = "CMTemplateTemplatePaste"
        Me.CMTemplateTemplatePaste.Size = New Size(131, 22)
        Me.CMTemplateTemplatePaste.Text = "Paste"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New Size(128, 6)
        '
        'CMTemplateTemplateOrder
        '
        Me.CMTemplateTemplateOrder.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateOrderBringToFront, Me.CMTemplateTemplateOrderSendToBack, Me.ToolStripMenuItem6, Me.CMTemplateTemplateOrderBringForward, Me.CMTemplateTemplateOrderSendBackward})
        Me.CMTemplateTemplateOrder.Name = "CMTemplateTemplateOrder"
        Me.CMTemplateTemplateOrder.Size = New Size(131, 22)
        Me.CMTemplateTemplateOrder.Text = "Order"
        '
        'CMTemplateTemplateOrderBringToFront
        '
        Me.CMTemplateTemplateOrderBringToFront.Name = "CMTemplateTemplateOrderBringToFront"
        Me.CMTemplateTemplateOrderBringToFront.Size = New Size(154, 22)
        Me.CMTemplateTemplateOrderBringToFront.Text = "Bring to Front"
        '
        'CMTemplateTemplateOrderSendToBack
        '
        Me.CMTemplateTemplateOrderSendToBack.Name = "CMTemplateTemplateOrderSendToBack"
        Me.CMTemplateTemplateOrderSendToBack.Size = New Size(154, 22)
        Me.CMTemplateTemplateOrderSendToBack.Text = "Send To Back"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New Size(151, 6)
        '
        'CMTemplateTemplateOrderBringForward
        '
        Me.CMTemplateTemplateOrderBringForward.Name = "CMTemplateTemplateOrderBringForward"
        Me.CMTemplateTemplateOrderBringForward.Size = New Size(154, 22)
        Me.CMTemplateTemplateOrderBringForward.Text = "Bring Forward"
        '
        'CMTemplateTemplateOrderSendBackward
        '
        Me.CMTemplateTemplateOrderSendBackward.Name = "CMTemplateTemplateOrderSendBackward"
        Me.CMTemplateTemplateOrderSendBackward.Size = New Size(154, 22)
        Me.CMTemplateTemplateOrderSendBackward.Text = "Send Backward"
        '
        'CMTemplateTemplateFormat
        '
        Me.CMTemplateTemplateFormat.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateFormatAlign, Me.CMTemplateTemplateFormatAlignInPage, Me.CMTemplateTemplateFormatAlignInCenterfold, Me.ToolStripMenuItem42, Me.CMTemplateTemplateFormatMakeSameSize, Me.ToolStripMenuItem43, Me.CMTemplateTemplateFormatHorizontalSpacing, Me.CMTemplateTemplateFormatVerticalSpacing})
        Me.CMTemplateTemplateFormat.Name = "CMTemplateTemplateFormat"
        Me.CMTemplateTemplateFormat.Size = New Size(131, 22)
        Me.CMTemplateTemplateFormat.Text = "Format"
        '
        'CMTemplateTemplateFormatAlign
        '
        Me.CMTemplateTemplateFormatAlign.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateFormatAlignRights, Me.CMTemplateTemplateFormatAlignLefts, Me.ToolStripMenuItem44, Me.CMTemplateTemplateFormatAlignTops, Me.CMTemplateTemplateFormatAlignBottoms})
        Me.CMTemplateTemplateFormatAlign.Name = "CMTemplateTemplateFormatAlign"
        Me.CMTemplateTemplateFormatAlign.Size = New Size(174, 22)
        Me.CMTemplateTemplateFormatAlign.Text = "Align"
        '
        'CMTemplateTemplateFormatAlignRights
        '
        Me.CMTemplateTemplateFormatAlignRights.Name = "CMTemplateTemplateFormatAlignRights"
        Me.CMTemplateTemplateFormatAlignRights.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignRights.Text = "Rights"
        '
        'CMTemplateTemplateFormatAlignLefts
        '
        Me.CMTemplateTemplateFormatAlignLefts.Name = "CMTemplateTemplateFormatAlignLefts"
        Me.CMTemplateTemplateFormatAlignLefts.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignLefts.Text = "Lefts"
        '
        'ToolStripMenuItem44
        '
        Me.ToolStripMenuItem44.Name = "ToolStripMenuItem44"
        Me.ToolStripMenuItem44.Size = New Size(116, 6)
        '
        'CMTemplateTemplateFormatAlignTops
        '
        Me.CMTemplateTemplateFormatAlignTops.Name = "CMTemplateTemplateFormatAlignTops"
        Me.CMTemplateTemplateFormatAlignTops.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignTops.Text = "Tops"
        '
        'CMTemplateTemplateFormatAlignBottoms
        '
        Me.CMTemplateTemplateFormatAlignBottoms.Name = "CMTemplateTemplateFormatAlignBottoms"
        Me.CMTemplateTemplateFormatAlignBottoms.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignBottoms.Text = "Bottoms"
        '
        'CMTemplateTemplateFormatAlignInPage
        '
        Me.CMTemplateTemplateFormatAlignInPage.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateFormatAlignInPageRights, Me.CMTemplateTemplateFormatAlignInPageCenters, Me.CMTemplateTemplateFormatAlignInPageLefts, Me.ToolStripMenuItem45, Me.CMTemplateTemplateFormatAlignInPageTops, Me.CMTemplateTemplateFormatAlignInPageMiddles, Me.CMTemplateTemplateFormatAlignInPageBottoms, Me.ToolStripMenuItem46, Me.CMTemplateTemplateFormatAlignInPageMidst})
        Me.CMTemplateTemplateFormatAlignInPage.Name = "CMTemplateTemplateFormatAlignInPage"
        Me.CMTemplateTemplateFormatAlignInPage.Size = New Size(174, 22)
        Me.CMTemplateTemplateFormatAlignInPage.Text = "Align in Page"
        '
        'CMTemplateTemplateFormatAlignInPageRights
        '
        Me.CMTemplateTemplateFormatAlignInPageRights.Name = "CMTemplateTemplateFormatAlignInPageRights"
        Me.CMTemplateTemplateFormatAlignInPageRights.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInPageRights.Text = "Rights"
        '
        'CMTemplateTemplateFormatAlignInPageCenters
        '
        Me.CMTemplateTemplateFormatAlignInPageCenters.Name = "CMTemplateTemplateFormatAlignInPageCenters"
        Me.CMTemplateTemplateFormatAlignInPageCenters.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInPageCenters.Text = "Centers"
        '
        'CMTemplateTemplateFormatAlignInPageLefts
        '
        Me.CMTemplateTemplateFormatAlignInPageLefts.Name = "CMTemplateTemplateFormatAlignInPageLefts"
        Me.CMTemplateTemplateFormatAlignInPageLefts.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInPageLefts.Text = "Lefts"
        '
        'ToolStripMenuItem45
        '
        Me.ToolStripMenuItem45.Name = "ToolStripMenuItem45"
        Me.ToolStripMenuItem45.Size = New Size(116, 6)
        '
        'CMTemplateTemplateFormatAlignInPageTops
        '
        Me.CMTemplateTemplateFormatAlignInPageTops.Name = "CMTemplateTemplateFormatAlignInPageTops"
        Me.CMTemplateTemplateFormatAlignInPageTops.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInPageTops.Text = "Tops"
        '
        'CMTemplateTemplateFormatAlignInPageMiddles
        '
        Me.CMTemplateTemplateFormatAlignInPageMiddles.Name = "CMTemplateTemplateFormatAlignInPageMiddles"
        Me.CMTemplateTemplateFormatAlignInPageMiddles.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInPageMiddles.Text = "Middles"
        '
        'CMTemplateTemplateFormatAlignInPageBottoms
        '
        Me.CMTemplateTemplateFormatAlignInPageBottoms.Name = "CMTemplateTemplateFormatAlignInPageBottoms"
        Me.CMTemplateTemplateFormatAlignInPageBottoms.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInPageBottoms.Text = "Bottoms"
        '
        'ToolStripMenuItem46
        '
        Me.ToolStripMenuItem46.Name = "ToolStripMenuItem46"
        Me.ToolStripMenuItem46.Size = New Size(116, 6)
        '
        'CMTemplateTemplateFormatAlignInPageMidst
        '
        Me.CMTemplateTemplateFormatAlignInPageMidst.Name = "CMTemplateTemplateFormatAlignInPageMidst"
        Me.CMTemplateTemplateFormatAlignInPageMidst.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInPageMidst.Text = "Midst"
        '
        'CMTemplateTemplateFormatAlignInCenterfold
        '
        Me.CMTemplateTemplateFormatAlignInCenterfold.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateFormatAlignInCenterfoldRights, Me.CMTemplateTemplateFormatAlignInCenterfoldCenters, Me.CMTemplateTemplateFormatAlignInCenterfoldLefts, Me.ToolStripSeparator1, Me.CMTemplateTemplateFormatAlignInCenterfoldTops, Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles, Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms, Me.ToolStripSeparator2, Me.CMTemplateTemplateFormatAlignInCenterfoldMidst})
        Me.CMTemplateTemplateFormatAlignInCenterfold.Name = "CMTemplateTemplateFormatAlignInCenterfold"
        Me.CMTemplateTemplateFormatAlignInCenterfold.Size = New Size(174, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfold.Text = "Align in Centerfold"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldRights
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldRights.Name = "CMTemplateTemplateFormatAlignInCenterfoldRights"
        Me.CMTemplateTemplateFormatAlignInCenterfoldRights.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldRights.Text = "Rights"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldCenters
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldCenters.Name = "CMTemplateTemplateFormatAlignInCenterfoldCenters"
        Me.CMTemplateTemplateFormatAlignInCenterfoldCenters.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldCenters.Text = "Centers"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldLefts
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldLefts.Name = "CMTemplateTemplateFormatAlignInCenterfoldLefts"
        Me.CMTemplateTemplateFormatAlignInCenterfoldLefts.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldLefts.Text = "Lefts"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New Size(116, 6)
        '
        'CMTemplateTemplateFormatAlignInCenterfoldTops
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldTops.Name = "CMTemplateTemplateFormatAlignInCenterfoldTops"
        Me.CMTemplateTemplateFormatAlignInCenterfoldTops.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldTops.Text = "Tops"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldMiddles
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles.Name = "CMTemplateTemplateFormatAlignInCenterfoldMiddles"
        Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles.Text = "Middles"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldBottoms
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms.Name = "CMTemplateTemplateFormatAlignInCenterfoldBottoms"
        Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms.Text = "Bottoms"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New Size(116, 6)
        '
        'CMTemplateTemplateFormatAlignInCenterfoldMidst
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldMidst.Name = "CMTemplateTemplateFormatAlignInCenterfoldMidst"
        Me.CMTemplateTemplateFormatAlignInCenterfoldMidst.Size = New Size(119, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldMidst.Text = "Midst"
        '
        'ToolStripMenuItem42
        '
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        Me.ToolStripMenuItem42.Size = New Size(171, 6)
        '
        'CMTemplateTemplateFormatMakeSameSize
        '
        Me.CMTemplateTemplateFormatMakeSameSize.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateFormatMakeSameSizeWidth, Me.CMTemplateTemplateFormatMakeSameSizeHeight, Me.CMTemplateTemplateFormatMakeSameSizeBoth, Me.ToolStripMenuItem54, Me.CMTemplateTemplateFormatMakeSameSizeFill})
        Me.CMTemplateTemplateFormatMakeSameSize.Name = "CMTemplateTemplateFormatMakeSameSize"
        Me.CMTemplateTemplateFormatMakeSameSize.Size = New Size(174, 22)
        Me.CMTemplateTemplateFormatMakeSameSize.Text = "Make Same Size"
        '
        'CMTemplateTemplateFormatMakeSameSizeWidth
        '
        Me.CMTemplateTemplateFormatMakeSameSizeWidth.Name = "CMTemplateTemplateFormatMakeSameSizeWidth"
        Me.CMTemplateTemplateFormatMakeSameSizeWidth.Size = New Size(110, 22)
        Me.CMTemplateTemplateFormatMakeSameSizeWidth.Text = "Width"
        '
        'CMTemplateTemplateFormatMakeSameSizeHeight
        '
        Me.CMTemplateTemplateFormatMakeSameSizeHeight.Name = "CMTemplateTemplateFormatMakeSameSizeHeight"
        Me.CMTemplateTemplateFormatMakeSameSizeHeight.Size = New Size(110, 22)
        Me.CMTemplateTemplateFormatMakeSameSizeHeight.Text = "Height"
        '
        'CMTemplateTemplateFormatMakeSameSizeBoth
        '
        Me.CMTemplateTemplateFormatMakeSameSizeBoth.Name = "CMTemplateTemplateFormatMakeSameSizeBoth"
        Me.CMTemplateTemplateFormatMakeSameSizeBoth.Size = New Size(110, 22)
        Me.CMTemplateTemplateFormatMakeSameSizeBoth.Text = "Both"
        '
        'ToolStripMenuItem54
        '
        Me.ToolStripMenuItem54.Name = "ToolStripMenuItem54"
        Me.ToolStripMenuItem54.Size = New Size(107, 6)
        '
        'CMTemplateTemplateFormatMakeSameSizeFill
        '
        Me.CMTemplateTemplateFormatMakeSameSizeFill.Name = "CMTemplateTemplateFormatMakeSameSizeFill"
        Me.CMTemplateTemplateFormatMakeSameSizeFill.Size = New Size(110, 22)
        Me.CMTemplateTemplateFormatMakeSameSizeFill.Text = "Fill"
        '
        'ToolStripMenuItem43
        '
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        Me.ToolStripMenuItem43.Size = New Size(171, 6)
        '
        'CMTemplateTemplateFormatHorizontalSpacing
        '
        Me.CMTemplateTemplateFormatHorizontalSpacing.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual, Me.CMTemplateTemplateFormatHorizontalSpacingIncrease, Me.CMTemplateTemplateFormatHorizontalSpacingDecrease, Me.CMTemplateTemplateFormatHorizontalSpacingRemove})
        Me.CMTemplateTemplateFormatHorizontalSpacing.Name = "CMTemplateTemplateFormatHorizontalSpacing"
        Me.CMTemplateTemplateFormatHorizontalSpacing.Size = New Size(174, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacing.Text = "Horizontal Spacing"
        '
        'CMTemplateTemplateFormatHorizontalSpacingMakeEqual
        '
        Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual.Name = "CMTemplateTemplateFormatHorizontalSpacingMakeEqual"
        Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual.Size = New Size(135, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual.Text = "Make Equal"
        '
        'CMTemplateTemplateFormatHorizontalSpacingIncrease
        '
        Me.CMTemplateTemplateFormatHorizontalSpacingIncrease.Name = "CMTemplateTemplateFormatHorizontalSpacingIncrease"
        Me.CMTemplateTemplateFormatHorizontalSpacingIncrease.Size = New Size(135, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacingIncrease.Text = "Increase"
        '
        'CMTemplateTemplateFormatHorizontalSpacingDecrease
        '
        Me.CMTemplateTemplateFormatHorizontalSpacingDecrease.Name = "CMTemplateTemplateFormatHorizontalSpacingDecrease"
        Me.CMTemplateTemplateFormatHorizontalSpacingDecrease.Size = New Size(135, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacingDecrease.Text = "Decrease"
        '
        'CMTemplateTemplateFormatHorizontalSpacingRemove
        '
        Me.CMTemplateTemplateFormatHorizontalSpacingRemove.Name = "CMTemplateTemplateFormatHorizontalSpacingRemove"
        Me.CMTemplateTemplateFormatHorizontalSpacingRemove.Size = New Size(135, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacingRemove.Text = "Remove"
        '
        'CMTemplateTemplateFormatVerticalSpacing
        '
        Me.CMTemplateTemplateFormatVerticalSpacing.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual, Me.CMTemplateTemplateFormatVerticalSpacingIncrease, Me.CMTemplateTemplateFormatVerticalSpacingDecrease, Me.CMTemplateTemplateFormatVerticalSpacingRemove})
        Me.CMTemplateTemplateFormatVerticalSpacing.Name = "CMTemplateTemplateFormatVerticalSpacing"
        Me.CMTemplateTemplateFormatVerticalSpacing.Size = New Size(174, 22)
        Me.CMTemplateTemplateFormatVerticalSpacing.Text = "Vertical Spacing"
        '
        'CMTemplateTemplateFormatVerticalSpacingMakeEqual
        '
        Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual.Name = "CMTemplateTemplateFormatVerticalSpacingMakeEqual"
        Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual.Size = New Size(135, 22)
        Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual.Text = "Make Equal"
        '
        'CMTemplateTemplateFormatVerticalSpacingIncrease
        '
        Me.CMTemplateTemplateFormatVerticalSpacingIncrease.Name = "CMTemplateTemplateFormatVerticalSpacingIncrease"
        Me.CMTemplateTemplateFormatVerticalSpacingIncrease.Size = New Size(135, 22)
        Me.CMTemplateTemplateFormatVerticalSpacingIncrease.Text = "Increase"
        '
        'CMTemplateTemplateFormatVerticalSpacingDecrease
        '
        Me.CMTemplateTemplateFormatVerticalSpacingDecrease.Name = "CMTemplateTemplateFormatVerticalSpacingDecrease"
        Me.CMTemplateTemplateFormatVerticalSpacingDecrease.Size = New Size(135, 22)
        Me.CMTemplateTemplateFormatVerticalSpacingDecrease.Text = "Decrease"
        '
        'CMTemplateTemplateFormatVerticalSpacingRemove
        '
        Me.CMTemplateTemplateFormatVerticalSpacingRemove.Name = "CMTemplateTemplateFormatVerticalSpacingRemove"
        Me.CMTemplateTemplateFormatVerticalSpacingRemove.Size = New Size(135, 22)
        Me.CMTemplateTemplateFormatVerticalSpacingRemove.Text = "Remove"
        '
        'CMTemplateTemplateProportion
        '
        Me.CMTemplateTemplateProportion.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateProportionLockSide, Me.CMTemplateTemplateProportionLockCenter, Me.ToolStripMenuItem40, Me.CMTemplateTemplateProportion2x3, Me.CMTemplateTemplateProportion3x2, Me.CMTemplateTemplateProportion3x4, Me.CMTemplateTemplateProportion4x3, Me.ToolStripMenuItem41, Me.CMTemplateTemplateProportionCustom})
        Me.CMTemplateTemplateProportion.Name = "CMTemplateTemplateProportion"
        Me.CMTemplateTemplateProportion.Size = New Size(131, 22)
        Me.CMTemplateTemplateProportion.Text = "Proportion"
        '
        'CMTemplateTemplateProportionLockSide
        '
        Me.CMTemplateTemplateProportionLockSide.Name = "CMTemplateTemplateProportionLockSide"
        Me.CMTemplateTemplateProportionLockSide.Size = New Size(202, 22)
        Me.CMTemplateTemplateProportionLockSide.Text = "Lock Side"
        '
        'CMTemplateTemplateProportionLockCenter
        '
        Me.CMTemplateTemplateProportionLockCenter.Name = "CMTemplateTemplateProportionLockCenter"
        Me.CMTemplateTemplateProportionLockCenter.Size = New Size(202, 22)
        Me.CMTemplateTemplateProportionLockCenter.Text = "Lock Center"
        '
        'ToolStripMenuItem40
        '
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.ToolStripMenuItem40.Size = New Size(199, 6)
        '
        'CMTemplateTemplateProportion2x3
        '
        Me.CMTemplateTemplateProportion2x3.Name = "CMTemplateTemplateProportion2x3"
        Me.CMTemplateTemplateProportion2x3.Size = New Size(202, 22)
        Me.CMTemplateTemplateProportion2x3.Text = "2x3"
        '
        'CMTemplateTemplateProportion3x2
        '
        Me.CMTemplateTemplateProportion3x2.Name = "CMTemplateTemplateProportion3x2"
        Me.CMTemplateTemplateProportion3x2.Size = New Size(202, 22)
        Me.CMTemplateTemplateProportion3x2.Text = "3x2"
        '
        'CMTemplateTemplateProportion3x4
        '
        Me.CMTemplateTemplateProportion3x4.Name = "CMTemplateTemplateProportion3x4"
        Me.CMTemplateTemplateProportion3x4.Size = New Size(202, 22)
        Me.CMTemplateTemplateProportion3x4.Text = "3x4"
        '
        'CMTemplateTemplateProportion4x3
        '
        Me.CMTemplateTemplateProportion4x3.Name = "CMTemplateTemplateProportion4x3"
        Me.CMTemplateTemplateProportion4x3.Size = New Size(202, 22)
        Me.CMTemplateTemplateProportion4x3.Text = "4x3"
        '
        'ToolStripMenuItem41
        '
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        Me.ToolStripMenuItem41.Size = New Size(199, 6)
        '
        'CMTemplateTemplateProportionCustom
        '
        Me.CMTemplateTemplateProportionCustom.AcceptsReturn = True
        Me.CMTemplateTemplateProportionCustom.AcceptsTab = True
        Me.CMTemplateTemplateProportionCustom.MaxLength = 10
        Me.CMTemplateTemplateProportionCustom.Name = "CMTemplateTemplateProportionCustom"
        Me.CMTemplateTemplateProportionCustom.ShortcutsEnabled = False
        Me.CMTemplateTemplateProportionCustom.Size = New Size(142, 23)
        Me.CMTemplateTemplateProportionCustom.Text = "Custom..."
        Me.CMTemplateTemplateProportionCustom.ToolTipText = "Please, Enter Template Proportion (PY/PX)"
        '
        'CMTemplateTemplateLock
        '
        Me.CMTemplateTemplateLock.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateLockAll, Me.CMTemplateTemplateLockNone, Me.ToolStripMenuItem39, Me.CMTemplateTemplateLockRight, Me.CMTemplateTemplateLockLeft, Me.CMTemplateTemplateLockWidth, Me.CMTemplateTemplateLockTop, Me.CMTemplateTemplateLockBottom, Me.CMTemplateTemplateLockHeight})
        Me.CMTemplateTemplateLock.Name = "CMTemplateTemplateLock"
        Me.CMTemplateTemplateLock.Size = New Size(131, 22)
        Me.CMTemplateTemplateLock.Text = "Lock"
        '
        'CMTemplateTemplateLockAll
        '
        Me.CMTemplateTemplateLockAll.Name = "CMTemplateTemplateLockAll"
        Me.CMTemplateTemplateLockAll.Size = New Size(114, 22)
        Me.CMTemplateTemplateLockAll.Text = "All"
        '
        'CMTemplateTemplateLockNone
        '
        Me.CMTemplateTemplateLockNone.Name = "CMTemplateTemplateLockNone"
        Me.CMTemplateTemplateLockNone.Size = New Size(114, 22)
        Me.CMTemplateTemplateLockNone.Text = "None"
        '
        'ToolStripMenuItem39
        '
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        Me.ToolStripMenuItem39.Size = New Size(111, 6)
        '
        'CMTemplateTemplateLockRight
        '
        Me.CMTemplateTemplateLockRight.Name = "CMTemplateTemplateLockRight"
        Me.CMTemplateTemplateLockRight.Size = New Size(114, 22)
        Me.CMTemplateTemplateLockRight.Text = "Right"
        '
        'CMTemplateTemplateLockLeft
        '
        Me.CMTemplateTemplateLockLeft.Name = "CMTemplateTemplateLockLeft"
        Me.CMTemplateTemplateLockLeft.Size = New Size(114, 22)
        Me.CMTemplateTemplateLockLeft.Text = "Left"
        '
        'CMTemplateTemplateLockWidth
        '
        Me.CMTemplateTemplateLockWidth.Name = "CMTemplateTemplateLockWidth"
        Me.CMTemplateTemplateLockWidth.Size = New Size(114, 22)
        Me.CMTemplateTemplateLockWidth.Text = "Width"
        '
        'CMTemplateTemplateLockTop
        '
        Me.CMTemplateTemplateLockTop.Name = "CMTemplateTemplateLockTop"
        Me.CMTemplateTemplateLockTop.Size = New Size(114, 22)
        Me.CMTemplateTemplateLockTop.Text = "Top"
        '
        'CMTemplateTemplateLockBottom
        '
        Me.CMTemplateTemplateLockBottom.Name = "CMTemplateTemplateLockBottom"
        Me.CMTemplateTemplateLockBottom.Size = New Size(114, 22)
        Me.CMTemplateTemplateLockBottom.Text = "Bottom"
        '
        'CMTemplateTemplateLockHeight
        '
        Me.CMTemplateTemplateLockHeight.Name = "CMTemplateTemplateLockHeight"
        Me.CMTemplateTemplateLockHeight.Size = New Size(114, 22)
        Me.CMTemplateTemplateLockHeight.Text = "Height"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New Size(128, 6)
        '
        'CMTemplateTemplateRotate
        '
        Me.CMTemplateTemplateRotate.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateTemplateRotateCW90, Me.CMTemplateTemplateRotateCCW90, Me.CMTemplateTemplateRotate180, Me.ToolStripMenuItem38, Me.CMTemplateTemplateRotateArbitrary})
        Me.CMTemplateTemplateRotate.Name = "CMTemplateTemplateRotate"
        Me.CMTemplateTemplateRotate.Size = New Size(131, 22)
        Me.CMTemplateTemplateRotate.Text = "Rotate"
        '
        'CMTemplateTemplateRotateCW90
        '
        Me.CMTemplateTemplateRotateCW90.Name = "CMTemplateTemplateRotateCW90"
        Me.CMTemplateTemplateRotateCW90.Size = New Size(202, 22)
        Me.CMTemplateTemplateRotateCW90.Text = "CW 90°"
        '
        'CMTemplateTemplateRotateCCW90
        '
        Me.CMTemplateTemplateRotateCCW90.Name = "CMTemplateTemplateRotateCCW90"
        Me.CMTemplateTemplateRotateCCW90.Size = New Size(202, 22)
        Me.CMTemplateTemplateRotateCCW90.Text = "CCW 90°"
        '
        'CMTemplateTemplateRotate180
        '
        Me.CMTemplateTemplateRotate180.Name = "CMTemplateTemplateRotate180"
        Me.CMTemplateTemplateRotate180.Size = New Size(202, 22)
        Me.CMTemplateTemplateRotate180.Text = "180°"
        '
        'ToolStripMenuItem38
        '
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        Me.ToolStripMenuItem38.Size = New Size(199, 6)
        '
        'CMTemplateTemplateRotateArbitrary
        '
        Me.CMTemplateTemplateRotateArbitrary.AcceptsReturn = True
        Me.CMTemplateTemplateRotateArbitrary.AcceptsTab = True
        Me.CMTemplateTemplateRotateArbitrary.MaxLength = 3
        Me.CMTemplateTemplateRotateArbitrary.Name = "CMTemplateTemplateRotateArbitrary"
        Me.CMTemplateTemplateRotateArbitrary.Size = New Size(142, 23)
        Me.CMTemplateTemplateRotateArbitrary.Text = "Arbitrary"
        '
        'CMTemplateImage
        '
        Me.CMTemplateImage.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateImageCut, Me.CMTemplateImageCopy, Me.CMTemplateImagePaste, Me.ToolStripMenuItem8, Me.CMTemplateImageFlip, Me.CMTemplateImageShadow, Me.CMTemplateImageView})
        Me.CMTemplateImage.Name = "CMTemplateImage"
        Me.CMTemplateImage.Size = New Size(201, 22)
        Me.CMTemplateImage.Text = "Image"
        '
        'CMTemplateImageCut
        '
        Me.CMTemplateImageCut.Name = "CMTemplateImageCut"
        Me.CMTemplateImageCut.Size = New Size(116, 22)
        Me.CMTemplateImageCut.Text = "Cut"
        '
        'CMTemplateImageCopy
        '
        Me.CMTemplateImageCopy.Name = "CMTemplateImageCopy"
        Me.CMTemplateImageCopy.Size = New Size(116, 22)
        Me.CMTemplateImageCopy.Text = "Copy"
        '
        'CMTemplateImagePaste
        '
        Me.CMTemplateImagePaste.Name = "CMTemplateImagePaste"
        Me.CMTemplateImagePaste.Size = New Size(116, 22)
        Me.CMTemplateImagePaste.Text = "Paste"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New Size(113, 6)
        '
        'CMTemplateImageFlip
        '
        Me.CMTemplateImageFlip.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateImageRotateCW90, Me.CMTemplateImageRotateCCW90, Me.CMTemplateImageRotate180, Me.CMTemplateImageFlipNone, Me.ToolStripMenuItem28, Me.CMTemplateImageFlipHorizontally, Me.CMTemplateImageFlipVertically})
        Me.CMTemplateImageFlip.Name = "CMTemplateImageFlip"
        Me.CMTemplateImageFlip.Size = New Size(116, 22)
        Me.CMTemplateImageFlip.Text = "Flip"
        '
        'CMTemplateImageRotateCW90
        '
        Me.CMTemplateImageRotateCW90.Name = "CMTemplateImageRotateCW90"
        Me.CMTemplateImageRotateCW90.Size = New Size(158, 22)
        Me.CMTemplateImageRotateCW90.Text = "CW 90°"
        Me.CMTemplateImageRotateCW90.Visible = False
        '
        'CMTemplateImageRotateCCW90
        '
        Me.CMTemplateImageRotateCCW90.Name = "CMTemplateImageRotateCCW90"
        Me.CMTemplateImageRotateCCW90.Size = New Size(158, 22)
        Me.CMTemplateImageRotateCCW90.Text = "CCW 90°"
        Me.CMTemplateImageRotateCCW90.Visible = False
        '
        'CMTemplateImageRotate180
        '
        Me.CMTemplateImageRotate180.Name = "CMTemplateImageRotate180"
        Me.CMTemplateImageRotate180.Size = New Size(158, 22)
        Me.CMTemplateImageRotate180.Text = "180°"
        Me.CMTemplateImageRotate180.Visible = False
        '
        'CMTemplateImageFlipNone
        '
        Me.CMTemplateImageFlipNone.Name = "CMTemplateImageFlipNone"
        Me.CMTemplateImageFlipNone.Size = New Size(158, 22)
        Me.CMTemplateImageFlipNone.Text = "None"
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Size = New Size(155, 6)
        '
        'CMTemplateImageFlipHorizontally
        '
        Me.CMTemplateImageFlipHorizontally.Name = "CMTemplateImageFlipHorizontally"
        Me.CMTemplateImageFlipHorizontally.Size = New Size(158, 22)
        Me.CMTemplateImageFlipHorizontally.Text = "Flip horizontally"
        '
        'CMTemplateImageFlipVertically
        '
        Me.CMTemplateImageFlipVertically.Name = "CMTemplateImageFlipVertically"
        Me.CMTemplateImageFlipVertically.Size = New Size(158, 22)
        Me.CMTemplateImageFlipVertically.Text = "Flip vertically"
        '
        'CMTemplateImageShadow
        '
        Me.CMTemplateImageShadow.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateImageShadowNone, Me.ToolStripMenuItem37, Me.CMTemplateImageShadowTopRight, Me.CMTemplateImageShadowTopLeft, Me.CMTemplateImageShadowCenter, Me.CMTemplateImageShadowBottomRight, Me.CMTemplateImageShadowBottomLeft})
        Me.CMTemplateImageShadow.Name = "CMTemplateImageShadow"
        Me.CMTemplateImageShadow.Size = New Size(116, 22)
        Me.CMTemplateImageShadow.Text = "Shadow"
        '
        'CMTemplateImageShadowNone
        '
        Me.CMTemplateImageShadowNone.Name = "CMTemplateImageShadowNone"
        Me.CMTemplateImageShadowNone.Size = New Size(153, 22)
        Me.CMTemplateImageShadowNone.Text = "None"
        '
        'ToolStripMenuItem37
        '
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.ToolStripMenuItem37.Size = New Size(150, 6)
        '
        'CMTemplateImageShadowTopRight
        '
        Me.CMTemplateImageShadowTopRight.Name = "CMTemplateImageShadowTopRight"
        Me.CMTemplateImageShadowTopRight.Size = New Size(153, 22)
        Me.CMTemplateImageShadowTopRight.Text = "Top - Right"
        '
        'CMTemplateImageShadowTopLeft
        '
        Me.CMTemplateImageShadowTopLeft.Name = "CMTemplateImageShadowTopLeft"
        Me.CMTemplateImageShadowTopLeft.Size = New Size(153, 22)
        Me.CMTemplateImageShadowTopLeft.Text = "Top - Left"
        '
        'CMTemplateImageShadowCenter
        '
        Me.CMTemplateImageShadowCenter.Name = "CMTemplateImageShadowCenter"
        Me.CMTemplateImageShadowCenter.Size = New Size(153, 22)
        Me.CMTemplateImageShadowCenter.Text = "Center"
        '
        'CMTemplateImageShadowBottomRight
        '
        Me.CMTemplateImageShadowBottomRight.Name = "CMTemplateImageShadowBottomRight"
        Me.CMTemplateImageShadowBottomRight.Size = New Size(153, 22)
        Me.CMTemplateImageShadowBottomRight.Text = "Bottom - Right"
        '
        'CMTemplateImageShadowBottomLeft
        '
        Me.CMTemplateImageShadowBottomLeft.Name = "CMTemplateImageShadowBottomLeft"
        Me.CMTemplateImageShadowBottomLeft.Size = New Size(153, 22)
        Me.CMTemplateImageShadowBottomLeft.Text = "Bottom - Left"
        '
        'CMTemplateImageView
        '
        Me.CMTemplateImageView.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateImageViewStretch, Me.CMTemplateImageViewFit, Me.CMTemplateImageViewCrop})
        Me.CMTemplateImageView.Name = "CMTemplateImageView"
        Me.CMTemplateImageView.Size = New Size(116, 22)
        Me.CMTemplateImageView.Text = "View"
        '
        'CMTemplateImageViewStretch
        '
        Me.CMTemplateImageViewStretch.Name = "CMTemplateImageViewStretch"
        Me.CMTemplateImageViewStretch.Size = New Size(111, 22)
        Me.CMTemplateImageViewStretch.Text = "Stretch"
        '
        'CMTemplateImageViewFit
        '
        Me.CMTemplateImageViewFit.Name = "CMTemplateImageViewFit"
        Me.CMTemplateImageViewFit.Size = New Size(111, 22)
        Me.CMTemplateImageViewFit.Text = "Fit"
        '
        'CMTemplateImageViewCrop
        '
        Me.CMTemplateImageViewCrop.Name = "CMTemplateImageViewCrop"
        Me.CMTemplateImageViewCrop.Size = New Size(111, 22)
        Me.CMTemplateImageViewCrop.Text = "Crop"
        '
        'CMTemplateForeground
        '
        Me.CMTemplateForeground.Name = "CMTemplateForeground"
        Me.CMTemplateForeground.Size = New Size(201, 22)
        Me.CMTemplateForeground.Text = "Foreground"
        '
        'CMTemplatePaint
        '
        Me.CMTemplatePaint.Name = "CMTemplatePaint"
        Me.CMTemplatePaint.Size = New Size(201, 22)
        Me.CMTemplatePaint.Text = "Paint"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New Size(198, 6)
        '
        'CMTemplateCrop
        '
        Me.CMTemplateCrop.Name = "CMTemplateCrop"
        Me.CMTemplateCrop.Size = New Size(201, 22)
        Me.CMTemplateCrop.Text = "Crop"
        Me.CMTemplateCrop.Visible = False
        '
        'CMTemplateEffects
        '
        Me.CMTemplateEffects.DoubleClickEnabled = True
        Me.CMTemplateEffects.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateEffectsNone, Me.CMTemplateEffects1, Me.CMTemplateEffects2, Me.CMTemplateEffects3, Me.ToolStripSeparator3, Me.CMTemplateShadow, Me.CMTemplateGlow, Me.CMTemplate3D, Me.CMTemplateSuperGloss})
        Me.CMTemplateEffects.Name = "CMTemplateEffects"
        Me.CMTemplateEffects.Size = New Size(201, 22)
        Me.CMTemplateEffects.Text = "Effects"
        '
        'CMTemplateEffectsNone
        '
        Me.CMTemplateEffectsNone.Name = "CMTemplateEffectsNone"
        Me.CMTemplateEffectsNone.Size = New Size(135, 22)
        Me.CMTemplateEffectsNone.Tag = "0"
        Me.CMTemplateEffectsNone.Text = "None"
        '
        'CMTemplateEffects1
        '
        Me.CMTemplateEffects1.Name = "CMTemplateEffects1"
        Me.CMTemplateEffects1.Size = New Size(135, 22)
        Me.CMTemplateEffects1.Tag = "1"
        Me.CMTemplateEffects1.Text = "Sepia"
        '
        'CMTemplateEffects2
        '
        Me.CMTemplateEffects2.Name = "CMTemplateEffects2"
        Me.CMTemplateEffects2.Size = New Size(135, 22)
        Me.CMTemplateEffects2.Tag = "2"
        Me.CMTemplateEffects2.Text = "Gray Scale"
        '
        'CMTemplateEffects3
        '
        Me.CMTemplateEffects3.Name = "CMTemplateEffects3"
        Me.CMTemplateEffects3.Size = New Size(135, 22)
        Me.CMTemplateEffects3.Tag = "3"
        Me.CMTemplateEffects3.Text = "Watermark"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New Size(132, 6)
        '
        'CMTemplateShadow
        '
        Me.CMTemplateShadow.Name = "CMTemplateShadow"
        Me.CMTemplateShadow.ShortcutKeyDisplayString = ""
        Me.CMTemplateShadow.Size = New Size(135, 22)
        Me.CMTemplateShadow.Text = "Shadow"
        '
        'CMTemplateGlow
        '
        Me.CMTemplateGlow.Name = "CMTemplateGlow"
        Me.CMTemplateGlow.Size = New Size(135, 22)
        Me.CMTemplateGlow.Text = "Glow"
        '
        'CMTemplate3D
        '
        Me.CMTemplate3D.Name = "CMTemplate3D"
        Me.CMTemplate3D.Size = New Size(135, 22)
        Me.CMTemplate3D.Text = "3D"
        Me.CMTemplate3D.Visible = False
        '
        'CMTemplateSuperGloss
        '
        Me.CMTemplateSuperGloss.Name = "CMTemplateSuperGloss"
        Me.CMTemplateSuperGloss.Size = New Size(135, 22)
        Me.CMTemplateSuperGloss.Text = "Super Gloss"
        Me.CMTemplateSuperGloss.Visible = False
        '
        'CMTemplateColor
        '
        Me.CMTemplateColor.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateColorNone, Me.CMTemplateColorCustom, Me.ToolStripMenuItem20, Me.CMTemplateColorBlack, Me.CMTemplateColorBlue, Me.CMTemplateColorGreen, Me.CMTemplateColorAqua, Me.CMTemplateColorRed, Me.CMTemplateColorYellow, Me.CMTemplateColorWhite, Me.CMTemplateColorGray})
        Me.CMTemplateColor.Name = "CMTemplateColor"
        Me.CMTemplateColor.Size = New Size(201, 22)
        Me.CMTemplateColor.Text = "Color"
        '
        'CMTemplateColorNone
        '
        Me.CMTemplateColorNone.Name = "CMTemplateColorNone"
        Me.CMTemplateColorNone.Size = New Size(125, 22)
        Me.CMTemplateColorNone.Tag = "0"
        Me.CMTemplateColorNone.Text = "None"
        '
        'CMTemplateColorCustom
        '
        Me.CMTemplateColorCustom.Name = "CMTemplateColorCustom"
        Me.CMTemplateColorCustom.Size = New Size(125, 22)
        Me.CMTemplateColorCustom.Tag = "-1"
        Me.CMTemplateColorCustom.Text = "Custom..."
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New Size(122, 6)
        '
        'CMTemplateColorBlack
        '
        Me.CMTemplateColorBlack.Name = "CMTemplateColorBlack"
        Me.CMTemplateColorBlack.Size = New Size(125, 22)
        Me.CMTemplateColorBlack.Tag = "1"
        Me.CMTemplateColorBlack.Text = "Black"
        '
        'CMTemplateColorBlue
        '
        Me.CMTemplateColorBlue.Name = "CMTemplateColorBlue"
        Me.CMTemplateColorBlue.Size = New Size(125, 22)
        Me.CMTemplateColorBlue.Tag = "2"
        Me.CMTemplateColorBlue.Text = "Blue"
        '
        'CMTemplateColorGreen
        '
        Me.CMTemplateColorGreen.Name = "CMTemplateColorGreen"
        Me.CMTemplateColorGreen.Size = New Size(125, 22)
        Me.CMTemplateColorGreen.Tag = "3"
        Me.CMTemplateColorGreen.Text = "Green"
        '
        'CMTemplateColorAqua
        '
        Me.CMTemplateColorAqua.Name = "CMTemplateColorAqua"
        Me.CMTemplateColorAqua.Size = New Size(125, 22)
        Me.CMTemplateColorAqua.Tag = "4"
        Me.CMTemplateColorAqua.Text = "Aqua"
        '
        'CMTemplateColorRed
        '
        Me.CMTemplateColorRed.Name = "CMTemplateColorRed"
        Me.CMTemplateColorRed.Size = New Size(125, 22)
        Me.CMTemplateColorRed.Tag = "5"
        Me.CMTemplateColorRed.Text = "Red"
        '
        'CMTemplateColorYellow
        '
        Me.CMTemplateColorYellow.Name = "CMTemplateColorYellow"
        Me.CMTemplateColorYellow.Size = New Size(125, 22)
        Me.CMTemplateColorYellow.Tag = "6"
        Me.CMTemplateColorYellow.Text = "Yellow"
        '
        'CMTemplateColorWhite
        '
        Me.CMTemplateColorWhite.Name = "CMTemplateColorWhite"
        Me.CMTemplateColorWhite.Size = New Size(125, 22)
        Me.CMTemplateColorWhite.Tag = "7"
        Me.CMTemplateColorWhite.Text = "White"
        '
        'CMTemplateColorGray
        '
        Me.CMTemplateColorGray.Name = "CMTemplateColorGray"
        Me.CMTemplateColorGray.Size = New Size(125, 22)
        Me.CMTemplateColorGray.Tag = "8"
        Me.CMTemplateColorGray.Text = "Gray"
        '
        'CMTemplateShapes
        '
        Me.CMTemplateShapes.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateShapesRectangle, Me.CMTemplateShapesOval, Me.CMTemplateShapesRoundedRectangle, Me.CMTemplateShapesHeart})
        Me.CMTemplateShapes.Name = "CMTemplateShapes"
        Me.CMTemplateShapes.Size = New Size(201, 22)
        Me.CMTemplateShapes.Text = "Shapes"
        '
        'CMTemplateShapesRectangle
        '
        Me.CMTemplateShapesRectangle.Name = "CMTemplateShapesRectangle"
        Me.CMTemplateShapesRectangle.Size = New Size(177, 22)
        Me.CMTemplateShapesRectangle.Text = "Rectangle"
        '
        'CMTemplateShapesOval
        '
        Me.CMTemplateShapesOval.Name = "CMTemplateShapesOval"
        Me.CMTemplateShapesOval.Size = New Size(177, 22)
        Me.CMTemplateShapesOval.Text = "Oval"
        '
        'CMTemplateShapesRoundedRectangle
        '
        Me.CMTemplateShapesRoundedRectangle.Name = "CMTemplateShapesRoundedRectangle"
        Me.CMTemplateShapesRoundedRectangle.Size = New Size(177, 22)
        Me.CMTemplateShapesRoundedRectangle.Text = "Rounded Rectangle"
        '
        'CMTemplateShapesHeart
        '
        Me.CMTemplateShapesHeart.Name = "CMTemplateShapesHeart"
        Me.CMTemplateShapesHeart.Size = New Size(177, 22)
        Me.CMTemplateShapesHeart.Text = "Heart"
        Me.CMTemplateShapesHeart.Visible = False
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New Size(198, 6)
        '
        'CMTemplateOpen
        '
        Me.CMTemplateOpen.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateOpenAddText, Me.CMTemplateOpenCrop, Me.CMTemplateOpenSplit, Me.CMTemplateOpenRotate, Me.CMTemplateOpenFrame, Me.CMTemplateOpenMask, Me.CMTemplateOpenColor, Me.CMTemplateOpenEffects, Me.CMTemplateOpenPhotoshop, Me.CMTemplateOpenPaint})
        Me.CMTemplateOpen.Name = "CMTemplateOpen"
        Me.CMTemplateOpen.Size = New Size(201, 22)
        Me.CMTemplateOpen.Text = "Open..."
        '
        'CMTemplateOpenAddText
        '
        Me.CMTemplateOpenAddText.Name = "CMTemplateOpenAddText"
        Me.CMTemplateOpenAddText.Size = New Size(141, 22)
        Me.CMTemplateOpenAddText.Text = "Add Text..."
        '
        'CMTemplateOpenCrop
        '
        Me.CMTemplateOpenCrop.Name = "CMTemplateOpenCrop"
        Me.CMTemplateOpenCrop.Size = New Size(141, 22)
        Me.CMTemplateOpenCrop.Text = "Crop..."
        '
        'CMTemplateOpenSplit
        '
        Me.CMTemplateOpenSplit.Name = "CMTemplateOpenSplit"
        Me.CMTemplateOpenSplit.Size = New Size(141, 22)
        Me.CMTemplateOpenSplit.Text = "Split..."
        '
        'CMTemplateOpenRotate
        '
        Me.CMTemplateOpenRotate.Name = "CMTemplateOpenRotate"
        Me.CMTemplateOpenRotate.Size = New Size(141, 22)
        Me.CMTemplateOpenRotate.Text = "Rotate..."
        '
        'CMTemplateOpenFrame
        '
        Me.CMTemplateOpenFrame.Name = "CMTemplateOpenFrame"
        Me.CMTemplateOpenFrame.Size = New Size(141, 22)
        Me.CMTemplateOpenFrame.Text = "Frame..."
        '
        'CMTemplateOpenMask
        '
        Me.CMTemplateOpenMask.Name = "CMTemplateOpenMask"
        Me.CMTemplateOpenMask.Size = New Size(141, 22)
        Me.CMTemplateOpenMask.Text = "Mask..."
        '
        'CMTemplateOpenColor
        '
        Me.CMTemplateOpenColor.Name = "CMTemplateOpenColor"
        Me.CMTemplateOpenColor.Size = New Size(141, 22)
        Me.CMTemplateOpenColor.Text = "Color..."
        '
        'CMTemplateOpenEffects
        '
        Me.CMTemplateOpenEffects.Name = "CMTemplateOpenEffects"
        Me.CMTemplateOpenEffects.Size = New Size(141, 22)
        Me.CMTemplateOpenEffects.Text = "Effects..."
        '
        'CMTemplateOpenPhotoshop
        '
        Me.CMTemplateOpenPhotoshop.Name = "CMTemplateOpenPhotoshop"
        Me.CMTemplateOpenPhotoshop.Size = New Size(141, 22)
        Me.CMTemplateOpenPhotoshop.Text = "Photoshop..."
        '
        'CMTemplateOpenPaint
        '
        Me.CMTemplateOpenPaint.Name = "CMTemplateOpenPaint"
        Me.CMTemplateOpenPaint.Size = New Size(141, 22)
        Me.CMTemplateOpenPaint.Text = "Paint..."
        '
        'CMTemplateOpenContainingFolder
        '
        Me.CMTemplateOpenContainingFolder.Name = "CMTemplateOpenContainingFolder"
        Me.CMTemplateOpenContainingFolder.Size = New Size(201, 22)
        Me.CMTemplateOpenContainingFolder.Text = "Open Containing Folder"
        '
        'CMTemplateTools
        '
        Me.CMTemplateTools.DropDownItems.AddRange(New ToolStripItem() {Me.CMTemplateToolsOpenContainingFolder, Me.ToolStripMenuItem12, Me.CMTemplateToolsSaveInMyTemplates, Me.CMTemplateToolsSaveInMyBackgrounds, Me.CMTemplateToolsSaveInMyLayouts, Me.CMTemplateToolsSaveInMyForegrounds, Me.ToolStripMenuItem13, Me.CMTemplateToolsProperties})
        Me.CMTemplateTools.Name = "CMTemplateTools"
        Me.CMTemplateTools.Size = New Size(201, 22)
        Me.CMTemplateTools.Text = "Tools"
        '
        'CMTemplateToolsOpenContainingFolder
        '
        Me.CMTemplateToolsOpenContainingFolder.Name = "CMTemplateToolsOpenContainingFolder"
        Me.CMTemplateToolsOpenContainingFolder.Size = New Size(201, 22)
        Me.CMTemplateToolsOpenContainingFolder.Text = "Open Containing Folder"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New Size(198, 6)
        '
        'CMTemplateToolsSaveInMyTemplates
        '
        Me.CMTemplateToolsSaveInMyTemplates.Name = "CMTemplateToolsSaveInMyTemplates"
        Me.CMTemplateToolsSaveInMyTemplates.Size = New Size(201, 22)
        Me.CMTemplateToolsSaveInMyTemplates.Text = "Save in MyTemplates"
        '
        'CMTemplateToolsSaveInMyBackgrounds
        '
        Me.CMTemplateToolsSaveInMyBackgrounds.Name = "CMTemplateToolsSaveInMyBackgrounds"
        Me.CMTemplateToolsSaveInMyBackgrounds.Size = New Size(201, 22)
        Me.CMTemplateToolsSaveInMyBackgrounds.Text = "Save in MyBackgrounds"
        '
        'CMTemplateToolsSaveInMyLayouts
        '
        Me.CMTemplateToolsSaveInMyLayouts.Name = "CMTemplateToolsSaveInMyLayouts"
        Me.CMTemplateToolsSaveInMyLayouts.Size = New Size(201, 22)
        Me.CMTemplateToolsSaveInMyLayouts.Text = "Save in MyLayouts"
        Me.CMTemplateToolsSaveInMyLayouts.Visible = False
        '
        'CMTemplateToolsSaveInMyForegrounds
        '
        Me.CMTemplateToolsSaveInMyForegrounds.Name = "CMTemplateToolsSaveInMyForegrounds"
        Me.CMTemplateToolsSaveInMyForegrounds.Size = New Size(201, 22)
        Me.CMTemplateToolsSaveInMyForegrounds.Text = "Save in MyForegrounds"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New Size(198, 6)
        '
        'CMTemplateToolsProperties
        '
        Me.CMTemplateToolsProperties.Name = "CMTemplateToolsProperties"
        Me.CMTemplateToolsProperties.Size = New Size(201, 22)
        Me.CMTemplateToolsProperties.Text = "Properties..."
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New Size(198, 6)
        '
        'CMTemplateClearPage
        '
        Me.CMTemplateClearPage.Name = "CMTemplateClearPage"
        Me.CMTemplateClearPage.Size = New Size(201, 22)
        Me.CMTemplateClearPage.Text = "Clear Page"
        '
        'lblRightNPage
        '
        Me.lblRightNPage.AutoSize = True
        Me.lblRightNPage.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblRightNPage.ContextMenuStrip = Me.CMPage
        Me.lblRightNPage.Cursor = Cursors.Hand
        Me.lblRightNPage.FlatStyle = FlatStyle.Flat
        Me.lblRightNPage.Font = New System.Drawing.Font("Monotype Corsiva", 14.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRightNPage.ForeColor = System.Drawing.Color.Black
        Me.lblRightNPage.Location = New Point(147, 63)
        Me.lblRightNPage.Name = "lblRightNPage"
        Me.lblRightNPage.Size = New Size(33, 25)
        Me.lblRightNPage.TabIndex = 26
        Me.lblRightNPage.Text = "123"
        Me.lblRightNPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRightNPage.Visible = False
        '
        'btnLeftAddPage
        '
        Me.btnLeftAddPage.BackColor = System.Drawing.Color.Red
        Me.btnLeftAddPage.Location = New Point(0, 0)
        Me.btnLeftAddPage.Name = "btnLeftAddPage"
        Me.btnLeftAddPage.Size = New Size(30, 23)
        Me.btnLeftAddPage.TabIndex = 0
        Me.btnLeftAddPage.Text = "+"
        Me.btnLeftAddPage.UseVisualStyleBackColor = False
        '
        'btnRightAddPage
        '
        Me.btnRightAddPage.BackColor = System.Drawing.Color.Red
        Me.btnRightAddPage.Location = New Point(0, 0)
        Me.btnRightAddPage.Name = "btnRightAddPage"
        Me.btnRightAddPage.Size = New Size(30, 23)
        Me.btnRightAddPage.TabIndex = 0
        Me.btnRightAddPage.Text = "+"
        Me.btnRightAddPage.UseVisualStyleBackColor = False
        '
        'FlipPages
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), Image)
        Me.BackgroundImageLayout = ImageLayout.Stretch
        Me.Size = New Size(467, 383)
        CType(Me.pctLeftNPage, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctRightNPage, ComponentModel.ISupportInitialize).EndInit()
        Me.CMTemplate.ResumeLayout(False)
        CType(Me, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
