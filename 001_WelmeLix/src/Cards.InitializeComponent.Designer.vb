Partial Class Cards
    Inherits System.Windows.Forms.PictureBox

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Cards))
        Me.TimerAutoSave = New System.Windows.Forms.Timer(Me.components)
        Me.pctLeftNPage = New System.Windows.Forms.PictureBox()
        Me.ColorDlg = New System.Windows.Forms.ColorDialog()
        Me.CMTemplate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMTemplateUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplatePrevImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateNextImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateUnselectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateAddTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateAddText = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateAddSets = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateSepDeletePage = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplatePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplatePageCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplatePageCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplatePagePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplatePageShowGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplatePageShowRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplatePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateOrderBringToFront = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateOrderSendToBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateOrderBringForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateOrderSendBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlign = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignRights = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignLefts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem44 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignTops = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignBottoms = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageRights = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageCenters = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageLefts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem45 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignInPageTops = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageMiddles = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInPageBottoms = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem46 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignInPageMidst = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfold = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldRights = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldCenters = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldLefts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignInCenterfoldTops = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateFormatAlignInCenterfoldMidst = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem42 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateFormatMakeSameSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatMakeSameSizeWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatMakeSameSizeHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatMakeSameSizeBoth = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem54 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateFormatMakeSameSizeFill = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem43 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateFormatHorizontalSpacing = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatHorizontalSpacingIncrease = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatHorizontalSpacingDecrease = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatHorizontalSpacingRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacing = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacingIncrease = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacingDecrease = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateFormatVerticalSpacingRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateProportion = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateProportionLockSide = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateProportionLockCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateProportion2x3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateProportion3x2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateProportion3x4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateProportion4x3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem41 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateProportionCustom = New System.Windows.Forms.ToolStripTextBox()
        Me.CMTemplateTemplateLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateLockAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateLockNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem39 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateLockRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateLockLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateLockWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateLockTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateLockBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateLockHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateRotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateRotateCW90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateRotateCCW90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTemplateRotate180 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem38 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateTemplateRotateArbitrary = New System.Windows.Forms.ToolStripTextBox()
        Me.CMTemplateImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImagePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateImageFlip = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageRotateCW90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageRotateCCW90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageRotate180 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageFlipNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateImageFlipHorizontally = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageFlipVertically = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageShadow = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageShadowNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateImageShadowTopRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageShadowTopLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageShadowCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageShadowBottomRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageShadowBottomLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageView = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageViewStretch = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageViewFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateImageViewCrop = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateForeground = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplatePaint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateCrop = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateEffects = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateEffectsNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateEffects1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateEffects2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateEffects3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateShadow = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateGlow = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplate3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateSuperGloss = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateColorBlack = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorAqua = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorWhite = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateColorGray = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateShapes = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateShapesRectangle = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateShapesOval = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateShapesRoundedRectangle = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateShapesHeart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenAddText = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenCrop = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenSplit = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenRotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenMask = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenEffects = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenPhotoshop = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenPaint = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateOpenContainingFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateToolsOpenContainingFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateToolsSaveInMyTemplates = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateToolsSaveInMyBackgrounds = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateToolsSaveInMyLayouts = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTemplateToolsSaveInMyForegrounds = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateToolsProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMTemplateClearPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblLeftNPage = New System.Windows.Forms.Label()
        CType(Me.pctLeftNPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMTemplate.SuspendLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerAutoSave
        '
        Me.TimerAutoSave.Interval = 60000
        '
        'pctLeftNPage
        '
        Me.pctLeftNPage.BackColor = System.Drawing.Color.Transparent
        Me.pctLeftNPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctLeftNPage.Image = CType(resources.GetObject("pctLeftNPage.Image"), System.Drawing.Image)
        Me.pctLeftNPage.Location = New System.Drawing.Point(536, 102)
        Me.pctLeftNPage.Name = "pctLeftNPage"
        Me.pctLeftNPage.Size = New System.Drawing.Size(19, 10)
        Me.pctLeftNPage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctLeftNPage.TabIndex = 30
        Me.pctLeftNPage.TabStop = False
        Me.pctLeftNPage.Tag = "212, 208, 199"
        '
        'ColorDlg
        '
        Me.ColorDlg.Color = System.Drawing.Color.Transparent
        '
        'CMTemplate
        '
        Me.CMTemplate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateUndo, Me.CMTemplateRedo, Me.CMTemplatePrevImage, Me.CMTemplateNextImage, Me.ToolStripMenuItem1, Me.CMTemplateSelectAll, Me.CMTemplateUnselectAll, Me.ToolStripMenuItem2, Me.CMTemplateAdd, Me.CMTemplateDelete, Me.CMTemplateSepDeletePage, Me.CMTemplatePage, Me.CMTemplateTemplate, Me.CMTemplateImage, Me.CMTemplateForeground, Me.CMTemplatePaint, Me.ToolStripMenuItem9, Me.CMTemplateCrop, Me.CMTemplateEffects, Me.CMTemplateColor, Me.CMTemplateShapes, Me.ToolStripMenuItem10, Me.CMTemplateOpen, Me.CMTemplateOpenContainingFolder, Me.CMTemplateTools, Me.ToolStripMenuItem11, Me.CMTemplateClearPage})
        Me.CMTemplate.Name = "CMTemplate"
        Me.CMTemplate.Size = New System.Drawing.Size(188, 502)
        '
        'CMTemplateUndo
        '
        Me.CMTemplateUndo.Name = "CMTemplateUndo"
        Me.CMTemplateUndo.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateUndo.Text = "Undo"
        '
        'CMTemplateRedo
        '
        Me.CMTemplateRedo.Name = "CMTemplateRedo"
        Me.CMTemplateRedo.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateRedo.Text = "Redo"
        '
        'CMTemplatePrevImage
        '
        Me.CMTemplatePrevImage.Name = "CMTemplatePrevImage"
        Me.CMTemplatePrevImage.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplatePrevImage.Text = "Previous Image"
        '
        'CMTemplateNextImage
        '
        Me.CMTemplateNextImage.Name = "CMTemplateNextImage"
        Me.CMTemplateNextImage.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateNextImage.Text = "Next Image"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(184, 6)
        '
        'CMTemplateSelectAll
        '
        Me.CMTemplateSelectAll.Name = "CMTemplateSelectAll"
        Me.CMTemplateSelectAll.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateSelectAll.Text = "Select All"
        '
        'CMTemplateUnselectAll
        '
        Me.CMTemplateUnselectAll.Name = "CMTemplateUnselectAll"
        Me.CMTemplateUnselectAll.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateUnselectAll.Text = "Unselect All"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(184, 6)
        '
        'CMTemplateAdd
        '
        Me.CMTemplateAdd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateAddTemplate, Me.CMTemplateAddText, Me.ToolStripMenuItem3, Me.CMTemplateAddSets})
        Me.CMTemplateAdd.Name = "CMTemplateAdd"
        Me.CMTemplateAdd.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateAdd.Text = "Add"
        '
        'CMTemplateAddTemplate
        '
        Me.CMTemplateAddTemplate.Name = "CMTemplateAddTemplate"
        Me.CMTemplateAddTemplate.Size = New System.Drawing.Size(118, 22)
        Me.CMTemplateAddTemplate.Text = "Template"
        '
        'CMTemplateAddText
        '
        Me.CMTemplateAddText.Name = "CMTemplateAddText"
        Me.CMTemplateAddText.Size = New System.Drawing.Size(118, 22)
        Me.CMTemplateAddText.Text = "Text"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(115, 6)
        '
        'CMTemplateAddSets
        '
        Me.CMTemplateAddSets.Name = "CMTemplateAddSets"
        Me.CMTemplateAddSets.Size = New System.Drawing.Size(118, 22)
        Me.CMTemplateAddSets.Text = "Sets..."
        '
        'CMTemplateDelete
        '
        Me.CMTemplateDelete.Name = "CMTemplateDelete"
        Me.CMTemplateDelete.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateDelete.Text = "Delete"
        '
        'CMTemplateSepDeletePage
        '
        Me.CMTemplateSepDeletePage.Name = "CMTemplateSepDeletePage"
        Me.CMTemplateSepDeletePage.Size = New System.Drawing.Size(184, 6)
        '
        'CMTemplatePage
        '
        Me.CMTemplatePage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplatePageCut, Me.CMTemplatePageCopy, Me.CMTemplatePagePaste, Me.ToolStripMenuItem4, Me.CMTemplatePageShowGrid, Me.CMTemplatePageShowRule})
        Me.CMTemplatePage.Name = "CMTemplatePage"
        Me.CMTemplatePage.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplatePage.Text = "Page"
        '
        'CMTemplatePageCut
        '
        Me.CMTemplatePageCut.Name = "CMTemplatePageCut"
        Me.CMTemplatePageCut.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplatePageCut.Text = "Cut"
        '
        'CMTemplatePageCopy
        '
        Me.CMTemplatePageCopy.Name = "CMTemplatePageCopy"
        Me.CMTemplatePageCopy.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplatePageCopy.Text = "Copy"
        '
        'CMTemplatePagePaste
        '
        Me.CMTemplatePagePaste.Name = "CMTemplatePagePaste"
        Me.CMTemplatePagePaste.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplatePagePaste.Text = "Paste"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(121, 6)
        Me.ToolStripMenuItem4.Visible = False
        '
        'CMTemplatePageShowGrid
        '
        Me.CMTemplatePageShowGrid.Name = "CMTemplatePageShowGrid"
        Me.CMTemplatePageShowGrid.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplatePageShowGrid.Text = "Show Grid"
        Me.CMTemplatePageShowGrid.Visible = False
        '
        'CMTemplatePageShowRule
        '
        Me.CMTemplatePageShowRule.Name = "CMTemplatePageShowRule"
        Me.CMTemplatePageShowRule.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplatePageShowRule.Text = "Show Rule"
        Me.CMTemplatePageShowRule.Visible = False
        '
        'CMTemplateTemplate
        '
        Me.CMTemplateTemplate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateCut, Me.CMTemplateTemplateCopy, Me.CMTemplateTemplatePaste, Me.ToolStripMenuItem5, Me.CMTemplateTemplateOrder, Me.CMTemplateTemplateFormat, Me.CMTemplateTemplateProportion, Me.CMTemplateTemplateLock, Me.ToolStripMenuItem7, Me.CMTemplateTemplateRotate})
        Me.CMTemplateTemplate.Name = "CMTemplateTemplate"
        Me.CMTemplateTemplate.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateTemplate.Text = "Template"
        '
        'CMTemplateTemplateCut
        '
        Me.CMTemplateTemplateCut.Name = "CMTemplateTemplateCut"
        Me.CMTemplateTemplateCut.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplateTemplateCut.Text = "Cut"
        '
        'CMTemplateTemplateCopy
        '
        Me.CMTemplateTemplateCopy.Name = "CMTemplateTemplateCopy"
        Me.CMTemplateTemplateCopy.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplateTemplateCopy.Text = "Copy"
        '
        'CMTemplateTemplatePaste
        '
        Me.CMTemplateTemplatePaste.Name = "CMTemplateTemplatePaste"
        Me.CMTemplateTemplatePaste.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplateTemplatePaste.Text = "Paste"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(121, 6)
        '
        'CMTemplateTemplateOrder
        '
        Me.CMTemplateTemplateOrder.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateOrderBringToFront, Me.CMTemplateTemplateOrderSendToBack, Me.ToolStripMenuItem6, Me.CMTemplateTemplateOrderBringForward, Me.CMTemplateTemplateOrderSendBackward})
        Me.CMTemplateTemplateOrder.Name = "CMTemplateTemplateOrder"
        Me.CMTemplateTemplateOrder.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplateTemplateOrder.Text = "Order"
        '
        'CMTemplateTemplateOrderBringToFront
        '
        Me.CMTemplateTemplateOrderBringToFront.Name = "CMTemplateTemplateOrderBringToFront"
        Me.CMTemplateTemplateOrderBringToFront.Size = New System.Drawing.Size(147, 22)
        Me.CMTemplateTemplateOrderBringToFront.Text = "Bring to Front"
        '
        'CMTemplateTemplateOrderSendToBack
        '
        Me.CMTemplateTemplateOrderSendToBack.Name = "CMTemplateTemplateOrderSendToBack"
        Me.CMTemplateTemplateOrderSendToBack.Size = New System.Drawing.Size(147, 22)
        Me.CMTemplateTemplateOrderSendToBack.Text = "Send To Back"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(144, 6)
        '
        'CMTemplateTemplateOrderBringForward
        '
        Me.CMTemplateTemplateOrderBringForward.Name = "CMTemplateTemplateOrderBringForward"
        Me.CMTemplateTemplateOrderBringForward.Size = New System.Drawing.Size(147, 22)
        Me.CMTemplateTemplateOrderBringForward.Text = "Bring Forward"
        '
        'CMTemplateTemplateOrderSendBackward
        '
        Me.CMTemplateTemplateOrderSendBackward.Name = "CMTemplateTemplateOrderSendBackward"
        Me.CMTemplateTemplateOrderSendBackward.Size = New System.Drawing.Size(147, 22)
        Me.CMTemplateTemplateOrderSendBackward.Text = "Send Backward"
        '
        'CMTemplateTemplateFormat
        '
        Me.CMTemplateTemplateFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateFormatAlign, Me.CMTemplateTemplateFormatAlignInPage, Me.CMTemplateTemplateFormatAlignInCenterfold, Me.ToolStripMenuItem42, Me.CMTemplateTemplateFormatMakeSameSize, Me.ToolStripMenuItem43, Me.CMTemplateTemplateFormatHorizontalSpacing, Me.CMTemplateTemplateFormatVerticalSpacing})
        Me.CMTemplateTemplateFormat.Name = "CMTemplateTemplateFormat"
        Me.CMTemplateTemplateFormat.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplateTemplateFormat.Text = "Format"
        '
        'CMTemplateTemplateFormatAlign
        '
        Me.CMTemplateTemplateFormatAlign.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateFormatAlignRights, Me.CMTemplateTemplateFormatAlignLefts, Me.ToolStripMenuItem44, Me.CMTemplateTemplateFormatAlignTops, Me.CMTemplateTemplateFormatAlignBottoms})
        Me.CMTemplateTemplateFormatAlign.Name = "CMTemplateTemplateFormatAlign"
        Me.CMTemplateTemplateFormatAlign.Size = New System.Drawing.Size(162, 22)
        Me.CMTemplateTemplateFormatAlign.Text = "Align"
        '
        'CMTemplateTemplateFormatAlignRights
        '
        Me.CMTemplateTemplateFormatAlignRights.Name = "CMTemplateTemplateFormatAlignRights"
        Me.CMTemplateTemplateFormatAlignRights.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignRights.Text = "Rights"
        '
        'CMTemplateTemplateFormatAlignLefts
        '
        Me.CMTemplateTemplateFormatAlignLefts.Name = "CMTemplateTemplateFormatAlignLefts"
        Me.CMTemplateTemplateFormatAlignLefts.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignLefts.Text = "Lefts"
        '
        'ToolStripMenuItem44
        '
        Me.ToolStripMenuItem44.Name = "ToolStripMenuItem44"
        Me.ToolStripMenuItem44.Size = New System.Drawing.Size(110, 6)
        '
        'CMTemplateTemplateFormatAlignTops
        '
        Me.CMTemplateTemplateFormatAlignTops.Name = "CMTemplateTemplateFormatAlignTops"
        Me.CMTemplateTemplateFormatAlignTops.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignTops.Text = "Tops"
        '
        'CMTemplateTemplateFormatAlignBottoms
        '
        Me.CMTemplateTemplateFormatAlignBottoms.Name = "CMTemplateTemplateFormatAlignBottoms"
        Me.CMTemplateTemplateFormatAlignBottoms.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignBottoms.Text = "Bottoms"
        '
        'CMTemplateTemplateFormatAlignInPage
        '
        Me.CMTemplateTemplateFormatAlignInPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateFormatAlignInPageRights, Me.CMTemplateTemplateFormatAlignInPageCenters, Me.CMTemplateTemplateFormatAlignInPageLefts, Me.ToolStripMenuItem45, Me.CMTemplateTemplateFormatAlignInPageTops, Me.CMTemplateTemplateFormatAlignInPageMiddles, Me.CMTemplateTemplateFormatAlignInPageBottoms, Me.ToolStripMenuItem46, Me.CMTemplateTemplateFormatAlignInPageMidst})
        Me.CMTemplateTemplateFormatAlignInPage.Name = "CMTemplateTemplateFormatAlignInPage"
        Me.CMTemplateTemplateFormatAlignInPage.Size = New System.Drawing.Size(162, 22)
        Me.CMTemplateTemplateFormatAlignInPage.Text = "Align in Page"
        '
        'CMTemplateTemplateFormatAlignInPageRights
        '
        Me.CMTemplateTemplateFormatAlignInPageRights.Name = "CMTemplateTemplateFormatAlignInPageRights"
        Me.CMTemplateTemplateFormatAlignInPageRights.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInPageRights.Text = "Rights"
        '
        'CMTemplateTemplateFormatAlignInPageCenters
        '
        Me.CMTemplateTemplateFormatAlignInPageCenters.Name = "CMTemplateTemplateFormatAlignInPageCenters"
        Me.CMTemplateTemplateFormatAlignInPageCenters.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInPageCenters.Text = "Centers"
        '
        'CMTemplateTemplateFormatAlignInPageLefts
        '
        Me.CMTemplateTemplateFormatAlignInPageLefts.Name = "CMTemplateTemplateFormatAlignInPageLefts"
        Me.CMTemplateTemplateFormatAlignInPageLefts.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInPageLefts.Text = "Lefts"
        '
        'ToolStripMenuItem45
        '
        Me.ToolStripMenuItem45.Name = "ToolStripMenuItem45"
        Me.ToolStripMenuItem45.Size = New System.Drawing.Size(110, 6)
        '
        'CMTemplateTemplateFormatAlignInPageTops
        '
        Me.CMTemplateTemplateFormatAlignInPageTops.Name = "CMTemplateTemplateFormatAlignInPageTops"
        Me.CMTemplateTemplateFormatAlignInPageTops.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInPageTops.Text = "Tops"
        '
        'CMTemplateTemplateFormatAlignInPageMiddles
        '
        Me.CMTemplateTemplateFormatAlignInPageMiddles.Name = "CMTemplateTemplateFormatAlignInPageMiddles"
        Me.CMTemplateTemplateFormatAlignInPageMiddles.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInPageMiddles.Text = "Middles"
        '
        'CMTemplateTemplateFormatAlignInPageBottoms
        '
        Me.CMTemplateTemplateFormatAlignInPageBottoms.Name = "CMTemplateTemplateFormatAlignInPageBottoms"
        Me.CMTemplateTemplateFormatAlignInPageBottoms.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInPageBottoms.Text = "Bottoms"
        '
        'ToolStripMenuItem46
        '
        Me.ToolStripMenuItem46.Name = "ToolStripMenuItem46"
        Me.ToolStripMenuItem46.Size = New System.Drawing.Size(110, 6)
        '
        'CMTemplateTemplateFormatAlignInPageMidst
        '
        Me.CMTemplateTemplateFormatAlignInPageMidst.Name = "CMTemplateTemplateFormatAlignInPageMidst"
        Me.CMTemplateTemplateFormatAlignInPageMidst.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInPageMidst.Text = "Midst"
        '
        'CMTemplateTemplateFormatAlignInCenterfold
        '
        Me.CMTemplateTemplateFormatAlignInCenterfold.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateFormatAlignInCenterfoldRights, Me.CMTemplateTemplateFormatAlignInCenterfoldCenters, Me.CMTemplateTemplateFormatAlignInCenterfoldLefts, Me.ToolStripSeparator1, Me.CMTemplateTemplateFormatAlignInCenterfoldTops, Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles, Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms, Me.ToolStripSeparator2, Me.CMTemplateTemplateFormatAlignInCenterfoldMidst})
        Me.CMTemplateTemplateFormatAlignInCenterfold.Name = "CMTemplateTemplateFormatAlignInCenterfold"
        Me.CMTemplateTemplateFormatAlignInCenterfold.Size = New System.Drawing.Size(162, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfold.Text = "Align in Centerfold"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldRights
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldRights.Name = "CMTemplateTemplateFormatAlignInCenterfoldRights"
        Me.CMTemplateTemplateFormatAlignInCenterfoldRights.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldRights.Text = "Rights"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldCenters
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldCenters.Name = "CMTemplateTemplateFormatAlignInCenterfoldCenters"
        Me.CMTemplateTemplateFormatAlignInCenterfoldCenters.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldCenters.Text = "Centers"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldLefts
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldLefts.Name = "CMTemplateTemplateFormatAlignInCenterfoldLefts"
        Me.CMTemplateTemplateFormatAlignInCenterfoldLefts.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldLefts.Text = "Lefts"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(110, 6)
        '
        'CMTemplateTemplateFormatAlignInCenterfoldTops
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldTops.Name = "CMTemplateTemplateFormatAlignInCenterfoldTops"
        Me.CMTemplateTemplateFormatAlignInCenterfoldTops.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldTops.Text = "Tops"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldMiddles
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles.Name = "CMTemplateTemplateFormatAlignInCenterfoldMiddles"
        Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldMiddles.Text = "Middles"
        '
        'CMTemplateTemplateFormatAlignInCenterfoldBottoms
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms.Name = "CMTemplateTemplateFormatAlignInCenterfoldBottoms"
        Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldBottoms.Text = "Bottoms"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(110, 6)
        '
        'CMTemplateTemplateFormatAlignInCenterfoldMidst
        '
        Me.CMTemplateTemplateFormatAlignInCenterfoldMidst.Name = "CMTemplateTemplateFormatAlignInCenterfoldMidst"
        Me.CMTemplateTemplateFormatAlignInCenterfoldMidst.Size = New System.Drawing.Size(113, 22)
        Me.CMTemplateTemplateFormatAlignInCenterfoldMidst.Text = "Midst"
        '
        'ToolStripMenuItem42
        '
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        Me.ToolStripMenuItem42.Size = New System.Drawing.Size(159, 6)
        '
        'CMTemplateTemplateFormatMakeSameSize
        '
        Me.CMTemplateTemplateFormatMakeSameSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateFormatMakeSameSizeWidth, Me.CMTemplateTemplateFormatMakeSameSizeHeight, Me.CMTemplateTemplateFormatMakeSameSizeBoth, Me.ToolStripMenuItem54, Me.CMTemplateTemplateFormatMakeSameSizeFill})
        Me.CMTemplateTemplateFormatMakeSameSize.Name = "CMTemplateTemplateFormatMakeSameSize"
        Me.CMTemplateTemplateFormatMakeSameSize.Size = New System.Drawing.Size(162, 22)
        Me.CMTemplateTemplateFormatMakeSameSize.Text = "Make Same Size"
        '
        'CMTemplateTemplateFormatMakeSameSizeWidth
        '
        Me.CMTemplateTemplateFormatMakeSameSizeWidth.Name = "CMTemplateTemplateFormatMakeSameSizeWidth"
        Me.CMTemplateTemplateFormatMakeSameSizeWidth.Size = New System.Drawing.Size(105, 22)
        Me.CMTemplateTemplateFormatMakeSameSizeWidth.Text = "Width"
        '
        'CMTemplateTemplateFormatMakeSameSizeHeight
        '
        Me.CMTemplateTemplateFormatMakeSameSizeHeight.Name = "CMTemplateTemplateFormatMakeSameSizeHeight"
        Me.CMTemplateTemplateFormatMakeSameSizeHeight.Size = New System.Drawing.Size(105, 22)
        Me.CMTemplateTemplateFormatMakeSameSizeHeight.Text = "Height"
        '
        'CMTemplateTemplateFormatMakeSameSizeBoth
        '
        Me.CMTemplateTemplateFormatMakeSameSizeBoth.Name = "CMTemplateTemplateFormatMakeSameSizeBoth"
        Me.CMTemplateTemplateFormatMakeSameSizeBoth.Size = New System.Drawing.Size(105, 22)
        Me.CMTemplateTemplateFormatMakeSameSizeBoth.Text = "Both"
        '
        'ToolStripMenuItem54
        '
        Me.ToolStripMenuItem54.Name = "ToolStripMenuItem54"
        Me.ToolStripMenuItem54.Size = New System.Drawing.Size(102, 6)
        '
        'CMTemplateTemplateFormatMakeSameSizeFill
        '
        Me.CMTemplateTemplateFormatMakeSameSizeFill.Name = "CMTemplateTemplateFormatMakeSameSizeFill"
        Me.CMTemplateTemplateFormatMakeSameSizeFill.Size = New System.Drawing.Size(105, 22)
        Me.CMTemplateTemplateFormatMakeSameSizeFill.Text = "Fill"
        '
        'ToolStripMenuItem43
        '
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        Me.ToolStripMenuItem43.Size = New System.Drawing.Size(159, 6)
        '
        'CMTemplateTemplateFormatHorizontalSpacing
        '
        Me.CMTemplateTemplateFormatHorizontalSpacing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual, Me.CMTemplateTemplateFormatHorizontalSpacingIncrease, Me.CMTemplateTemplateFormatHorizontalSpacingDecrease, Me.CMTemplateTemplateFormatHorizontalSpacingRemove})
        Me.CMTemplateTemplateFormatHorizontalSpacing.Name = "CMTemplateTemplateFormatHorizontalSpacing"
        Me.CMTemplateTemplateFormatHorizontalSpacing.Size = New System.Drawing.Size(162, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacing.Text = "Horizontal Spacing"
        '
        'CMTemplateTemplateFormatHorizontalSpacingMakeEqual
        '
        Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual.Name = "CMTemplateTemplateFormatHorizontalSpacingMakeEqual"
        Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual.Size = New System.Drawing.Size(128, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacingMakeEqual.Text = "Make Equal"
        '
        'CMTemplateTemplateFormatHorizontalSpacingIncrease
        '
        Me.CMTemplateTemplateFormatHorizontalSpacingIncrease.Name = "CMTemplateTemplateFormatHorizontalSpacingIncrease"
        Me.CMTemplateTemplateFormatHorizontalSpacingIncrease.Size = New System.Drawing.Size(128, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacingIncrease.Text = "Increase"
        '
        'CMTemplateTemplateFormatHorizontalSpacingDecrease
        '
        Me.CMTemplateTemplateFormatHorizontalSpacingDecrease.Name = "CMTemplateTemplateFormatHorizontalSpacingDecrease"
        Me.CMTemplateTemplateFormatHorizontalSpacingDecrease.Size = New System.Drawing.Size(128, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacingDecrease.Text = "Decrease"
        '
        'CMTemplateTemplateFormatHorizontalSpacingRemove
        '
        Me.CMTemplateTemplateFormatHorizontalSpacingRemove.Name = "CMTemplateTemplateFormatHorizontalSpacingRemove"
        Me.CMTemplateTemplateFormatHorizontalSpacingRemove.Size = New System.Drawing.Size(128, 22)
        Me.CMTemplateTemplateFormatHorizontalSpacingRemove.Text = "Remove"
        '
        'CMTemplateTemplateFormatVerticalSpacing
        '
        Me.CMTemplateTemplateFormatVerticalSpacing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual, Me.CMTemplateTemplateFormatVerticalSpacingIncrease, Me.CMTemplateTemplateFormatVerticalSpacingDecrease, Me.CMTemplateTemplateFormatVerticalSpacingRemove})
        Me.CMTemplateTemplateFormatVerticalSpacing.Name = "CMTemplateTemplateFormatVerticalSpacing"
        Me.CMTemplateTemplateFormatVerticalSpacing.Size = New System.Drawing.Size(162, 22)
        Me.CMTemplateTemplateFormatVerticalSpacing.Text = "Vertical Spacing"
        '
        'CMTemplateTemplateFormatVerticalSpacingMakeEqual
        '
        Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual.Name = "CMTemplateTemplateFormatVerticalSpacingMakeEqual"
        Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual.Size = New System.Drawing.Size(128, 22)
        Me.CMTemplateTemplateFormatVerticalSpacingMakeEqual.Text = "Make Equal"
        '
        'CMTemplateTemplateFormatVerticalSpacingIncrease
        '
        Me.CMTemplateTemplateFormatVerticalSpacingIncrease.Name = "CMTemplateTemplateFormatVerticalSpacingIncrease"
        Me.CMTemplateTemplateFormatVerticalSpacingIncrease.Size = New System.Drawing.Size(128, 22)
        Me.CMTemplateTemplateFormatVerticalSpacingIncrease.Text = "Increase"
        '
        'CMTemplateTemplateFormatVerticalSpacingDecrease
        '
        Me.CMTemplateTemplateFormatVerticalSpacingDecrease.Name = "CMTemplateTemplateFormatVerticalSpacingDecrease"
        Me.CMTemplateTemplateFormatVerticalSpacingDecrease.Size = New System.Drawing.Size(128, 22)
        Me.CMTemplateTemplateFormatVerticalSpacingDecrease.Text = "Decrease"
        '
        'CMTemplateTemplateFormatVerticalSpacingRemove
        '
        Me.CMTemplateTemplateFormatVerticalSpacingRemove.Name = "CMTemplateTemplateFormatVerticalSpacingRemove"
        Me.CMTemplateTemplateFormatVerticalSpacingRemove.Size = New System.Drawing.Size(128, 22)
        Me.CMTemplateTemplateFormatVerticalSpacingRemove.Text = "Remove"
        '
        'CMTemplateTemplateProportion
        '
        Me.CMTemplateTemplateProportion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateProportionLockSide, Me.CMTemplateTemplateProportionLockCenter, Me.ToolStripMenuItem40, Me.CMTemplateTemplateProportion2x3, Me.CMTemplateTemplateProportion3x2, Me.CMTemplateTemplateProportion3x4, Me.CMTemplateTemplateProportion4x3, Me.ToolStripMenuItem41, Me.CMTemplateTemplateProportionCustom})
        Me.CMTemplateTemplateProportion.Name = "CMTemplateTemplateProportion"
        Me.CMTemplateTemplateProportion.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplateTemplateProportion.Text = "Proportion"
        '
        'CMTemplateTemplateProportionLockSide
        '
        Me.CMTemplateTemplateProportionLockSide.Name = "CMTemplateTemplateProportionLockSide"
        Me.CMTemplateTemplateProportionLockSide.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateProportionLockSide.Text = "Lock Side"
        '
        'CMTemplateTemplateProportionLockCenter
        '
        Me.CMTemplateTemplateProportionLockCenter.Name = "CMTemplateTemplateProportionLockCenter"
        Me.CMTemplateTemplateProportionLockCenter.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateProportionLockCenter.Text = "Lock Center"
        '
        'ToolStripMenuItem40
        '
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.ToolStripMenuItem40.Size = New System.Drawing.Size(199, 6)
        '
        'CMTemplateTemplateProportion2x3
        '
        Me.CMTemplateTemplateProportion2x3.Name = "CMTemplateTemplateProportion2x3"
        Me.CMTemplateTemplateProportion2x3.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateProportion2x3.Text = "2x3"
        '
        'CMTemplateTemplateProportion3x2
        '
        Me.CMTemplateTemplateProportion3x2.Name = "CMTemplateTemplateProportion3x2"
        Me.CMTemplateTemplateProportion3x2.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateProportion3x2.Text = "3x2"
        '
        'CMTemplateTemplateProportion3x4
        '
        Me.CMTemplateTemplateProportion3x4.Name = "CMTemplateTemplateProportion3x4"
        Me.CMTemplateTemplateProportion3x4.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateProportion3x4.Text = "3x4"
        '
        'CMTemplateTemplateProportion4x3
        '
        Me.CMTemplateTemplateProportion4x3.Name = "CMTemplateTemplateProportion4x3"
        Me.CMTemplateTemplateProportion4x3.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateProportion4x3.Text = "4x3"
        '
        'ToolStripMenuItem41
        '
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        Me.ToolStripMenuItem41.Size = New System.Drawing.Size(199, 6)
        '
        'CMTemplateTemplateProportionCustom
        '
        Me.CMTemplateTemplateProportionCustom.AcceptsReturn = True
        Me.CMTemplateTemplateProportionCustom.AcceptsTab = True
        Me.CMTemplateTemplateProportionCustom.MaxLength = 10
        Me.CMTemplateTemplateProportionCustom.Name = "CMTemplateTemplateProportionCustom"
        Me.CMTemplateTemplateProportionCustom.ShortcutsEnabled = False
        Me.CMTemplateTemplateProportionCustom.Size = New System.Drawing.Size(142, 21)
        Me.CMTemplateTemplateProportionCustom.Text = "Custom..."
        Me.CMTemplateTemplateProportionCustom.ToolTipText = "Please, Enter Template Proportion (PY/PX)"
        '
        'CMTemplateTemplateLock
        '
        Me.CMTemplateTemplateLock.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateLockAll, Me.CMTemplateTemplateLockNone, Me.ToolStripMenuItem39, Me.CMTemplateTemplateLockRight, Me.CMTemplateTemplateLockLeft, Me.CMTemplateTemplateLockWidth, Me.CMTemplateTemplateLockTop, Me.CMTemplateTemplateLockBottom, Me.CMTemplateTemplateLockHeight})
        Me.CMTemplateTemplateLock.Name = "CMTemplateTemplateLock"
        Me.CMTemplateTemplateLock.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplateTemplateLock.Text = "Lock"
        '
        'CMTemplateTemplateLockAll
        '
        Me.CMTemplateTemplateLockAll.Name = "CMTemplateTemplateLockAll"
        Me.CMTemplateTemplateLockAll.Size = New System.Drawing.Size(108, 22)
        Me.CMTemplateTemplateLockAll.Text = "All"
        '
        'CMTemplateTemplateLockNone
        '
        Me.CMTemplateTemplateLockNone.Name = "CMTemplateTemplateLockNone"
        Me.CMTemplateTemplateLockNone.Size = New System.Drawing.Size(108, 22)
        Me.CMTemplateTemplateLockNone.Text = "None"
        '
        'ToolStripMenuItem39
        '
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        Me.ToolStripMenuItem39.Size = New System.Drawing.Size(105, 6)
        '
        'CMTemplateTemplateLockRight
        '
        Me.CMTemplateTemplateLockRight.Name = "CMTemplateTemplateLockRight"
        Me.CMTemplateTemplateLockRight.Size = New System.Drawing.Size(108, 22)
        Me.CMTemplateTemplateLockRight.Text = "Right"
        '
        'CMTemplateTemplateLockLeft
        '
        Me.CMTemplateTemplateLockLeft.Name = "CMTemplateTemplateLockLeft"
        Me.CMTemplateTemplateLockLeft.Size = New System.Drawing.Size(108, 22)
        Me.CMTemplateTemplateLockLeft.Text = "Left"
        '
        'CMTemplateTemplateLockWidth
        '
        Me.CMTemplateTemplateLockWidth.Name = "CMTemplateTemplateLockWidth"
        Me.CMTemplateTemplateLockWidth.Size = New System.Drawing.Size(108, 22)
        Me.CMTemplateTemplateLockWidth.Text = "Width"
        '
        'CMTemplateTemplateLockTop
        '
        Me.CMTemplateTemplateLockTop.Name = "CMTemplateTemplateLockTop"
        Me.CMTemplateTemplateLockTop.Size = New System.Drawing.Size(108, 22)
        Me.CMTemplateTemplateLockTop.Text = "Top"
        '
        'CMTemplateTemplateLockBottom
        '
        Me.CMTemplateTemplateLockBottom.Name = "CMTemplateTemplateLockBottom"
        Me.CMTemplateTemplateLockBottom.Size = New System.Drawing.Size(108, 22)
        Me.CMTemplateTemplateLockBottom.Text = "Bottom"
        '
        'CMTemplateTemplateLockHeight
        '
        Me.CMTemplateTemplateLockHeight.Name = "CMTemplateTemplateLockHeight"
        Me.CMTemplateTemplateLockHeight.Size = New System.Drawing.Size(108, 22)
        Me.CMTemplateTemplateLockHeight.Text = "Height"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(121, 6)
        '
        'CMTemplateTemplateRotate
        '
        Me.CMTemplateTemplateRotate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateTemplateRotateCW90, Me.CMTemplateTemplateRotateCCW90, Me.CMTemplateTemplateRotate180, Me.ToolStripMenuItem38, Me.CMTemplateTemplateRotateArbitrary})
        Me.CMTemplateTemplateRotate.Name = "CMTemplateTemplateRotate"
        Me.CMTemplateTemplateRotate.Size = New System.Drawing.Size(124, 22)
        Me.CMTemplateTemplateRotate.Text = "Rotate"
        '
        'CMTemplateTemplateRotateCW90
        '
        Me.CMTemplateTemplateRotateCW90.Name = "CMTemplateTemplateRotateCW90"
        Me.CMTemplateTemplateRotateCW90.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateRotateCW90.Text = "CW 90°"
        '
        'CMTemplateTemplateRotateCCW90
        '
        Me.CMTemplateTemplateRotateCCW90.Name = "CMTemplateTemplateRotateCCW90"
        Me.CMTemplateTemplateRotateCCW90.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateRotateCCW90.Text = "CCW 90°"
        '
        'CMTemplateTemplateRotate180
        '
        Me.CMTemplateTemplateRotate180.Name = "CMTemplateTemplateRotate180"
        Me.CMTemplateTemplateRotate180.Size = New System.Drawing.Size(202, 22)
        Me.CMTemplateTemplateRotate180.Text = "180°"
        '
        'ToolStripMenuItem38
        '
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        Me.ToolStripMenuItem38.Size = New System.Drawing.Size(199, 6)
        '
        'CMTemplateTemplateRotateArbitrary
        '
        Me.CMTemplateTemplateRotateArbitrary.AcceptsReturn = True
        Me.CMTemplateTemplateRotateArbitrary.AcceptsTab = True
        Me.CMTemplateTemplateRotateArbitrary.MaxLength = 3
        Me.CMTemplateTemplateRotateArbitrary.Name = "CMTemplateTemplateRotateArbitrary"
        Me.CMTemplateTemplateRotateArbitrary.Size = New System.Drawing.Size(142, 21)
        Me.CMTemplateTemplateRotateArbitrary.Text = "Arbitrary"
        '
        'CMTemplateImage
        '
        Me.CMTemplateImage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateImageCut, Me.CMTemplateImageCopy, Me.CMTemplateImagePaste, Me.ToolStripMenuItem8, Me.CMTemplateImageFlip, Me.CMTemplateImageShadow, Me.CMTemplateImageView})
        Me.CMTemplateImage.Name = "CMTemplateImage"
        Me.CMTemplateImage.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateImage.Text = "Image"
        '
        'CMTemplateImageCut
        '
        Me.CMTemplateImageCut.Name = "CMTemplateImageCut"
        Me.CMTemplateImageCut.Size = New System.Drawing.Size(112, 22)
        Me.CMTemplateImageCut.Text = "Cut"
        '
        'CMTemplateImageCopy
        '
        Me.CMTemplateImageCopy.Name = "CMTemplateImageCopy"
        Me.CMTemplateImageCopy.Size = New System.Drawing.Size(112, 22)
        Me.CMTemplateImageCopy.Text = "Copy"
        '
        'CMTemplateImagePaste
        '
        Me.CMTemplateImagePaste.Name = "CMTemplateImagePaste"
        Me.CMTemplateImagePaste.Size = New System.Drawing.Size(112, 22)
        Me.CMTemplateImagePaste.Text = "Paste"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(109, 6)
        '
        'CMTemplateImageFlip
        '
        Me.CMTemplateImageFlip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateImageRotateCW90, Me.CMTemplateImageRotateCCW90, Me.CMTemplateImageRotate180, Me.CMTemplateImageFlipNone, Me.ToolStripMenuItem28, Me.CMTemplateImageFlipHorizontally, Me.CMTemplateImageFlipVertically})
        Me.CMTemplateImageFlip.Name = "CMTemplateImageFlip"
        Me.CMTemplateImageFlip.Size = New System.Drawing.Size(112, 22)
        Me.CMTemplateImageFlip.Text = "Flip"
        '
        'CMTemplateImageRotateCW90
        '
        Me.CMTemplateImageRotateCW90.Name = "CMTemplateImageRotateCW90"
        Me.CMTemplateImageRotateCW90.Size = New System.Drawing.Size(148, 22)
        Me.CMTemplateImageRotateCW90.Text = "CW 90°"
        Me.CMTemplateImageRotateCW90.Visible = False
        '
        'CMTemplateImageRotateCCW90
        '
        Me.CMTemplateImageRotateCCW90.Name = "CMTemplateImageRotateCCW90"
        Me.CMTemplateImageRotateCCW90.Size = New System.Drawing.Size(148, 22)
        Me.CMTemplateImageRotateCCW90.Text = "CCW 90°"
        Me.CMTemplateImageRotateCCW90.Visible = False
        '
        'CMTemplateImageRotate180
        '
        Me.CMTemplateImageRotate180.Name = "CMTemplateImageRotate180"
        Me.CMTemplateImageRotate180.Size = New System.Drawing.Size(148, 22)
        Me.CMTemplateImageRotate180.Text = "180°"
        Me.CMTemplateImageRotate180.Visible = False
        '
        'CMTemplateImageFlipNone
        '
        Me.CMTemplateImageFlipNone.Name = "CMTemplateImageFlipNone"
        Me.CMTemplateImageFlipNone.Size = New System.Drawing.Size(148, 22)
        Me.CMTemplateImageFlipNone.Text = "None"
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Size = New System.Drawing.Size(145, 6)
        '
        'CMTemplateImageFlipHorizontally
        '
        Me.CMTemplateImageFlipHorizontally.Name = "CMTemplateImageFlipHorizontally"
        Me.CMTemplateImageFlipHorizontally.Size = New System.Drawing.Size(148, 22)
        Me.CMTemplateImageFlipHorizontally.Text = "Flip horizontally"
        '
        'CMTemplateImageFlipVertically
        '
        Me.CMTemplateImageFlipVertically.Name = "CMTemplateImageFlipVertically"
        Me.CMTemplateImageFlipVertically.Size = New System.Drawing.Size(148, 22)
        Me.CMTemplateImageFlipVertically.Text = "Flip vertically"
        '
        'CMTemplateImageShadow
        '
        Me.CMTemplateImageShadow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateImageShadowNone, Me.ToolStripMenuItem37, Me.CMTemplateImageShadowTopRight, Me.CMTemplateImageShadowTopLeft, Me.CMTemplateImageShadowCenter, Me.CMTemplateImageShadowBottomRight, Me.CMTemplateImageShadowBottomLeft})
        Me.CMTemplateImageShadow.Name = "CMTemplateImageShadow"
        Me.CMTemplateImageShadow.Size = New System.Drawing.Size(112, 22)
        Me.CMTemplateImageShadow.Text = "Shadow"
        '
        'CMTemplateImageShadowNone
        '
        Me.CMTemplateImageShadowNone.Name = "CMTemplateImageShadowNone"
        Me.CMTemplateImageShadowNone.Size = New System.Drawing.Size(143, 22)
        Me.CMTemplateImageShadowNone.Text = "None"
        '
        'ToolStripMenuItem37
        '
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.ToolStripMenuItem37.Size = New System.Drawing.Size(140, 6)
        '
        'CMTemplateImageShadowTopRight
        '
        Me.CMTemplateImageShadowTopRight.Name = "CMTemplateImageShadowTopRight"
        Me.CMTemplateImageShadowTopRight.Size = New System.Drawing.Size(143, 22)
        Me.CMTemplateImageShadowTopRight.Text = "Top - Right"
        '
        'CMTemplateImageShadowTopLeft
        '
        Me.CMTemplateImageShadowTopLeft.Name = "CMTemplateImageShadowTopLeft"
        Me.CMTemplateImageShadowTopLeft.Size = New System.Drawing.Size(143, 22)
        Me.CMTemplateImageShadowTopLeft.Text = "Top - Left"
        '
        'CMTemplateImageShadowCenter
        '
        Me.CMTemplateImageShadowCenter.Name = "CMTemplateImageShadowCenter"
        Me.CMTemplateImageShadowCenter.Size = New System.Drawing.Size(143, 22)
        Me.CMTemplateImageShadowCenter.Text = "Center"
        '
        'CMTemplateImageShadowBottomRight
        '
        Me.CMTemplateImageShadowBottomRight.Name = "CMTemplateImageShadowBottomRight"
        Me.CMTemplateImageShadowBottomRight.Size = New System.Drawing.Size(143, 22)
        Me.CMTemplateImageShadowBottomRight.Text = "Bottom - Right"
        '
        'CMTemplateImageShadowBottomLeft
        '
        Me.CMTemplateImageShadowBottomLeft.Name = "CMTemplateImageShadowBottomLeft"
        Me.CMTemplateImageShadowBottomLeft.Size = New System.Drawing.Size(143, 22)
        Me.CMTemplateImageShadowBottomLeft.Text = "Bottom - Left"
        '
        'CMTemplateImageView
        '
        Me.CMTemplateImageView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateImageViewStretch, Me.CMTemplateImageViewFit, Me.CMTemplateImageViewCrop})
        Me.CMTemplateImageView.Name = "CMTemplateImageView"
        Me.CMTemplateImageView.Size = New System.Drawing.Size(112, 22)
        Me.CMTemplateImageView.Text = "View"
        '
        'CMTemplateImageViewStretch
        '
        Me.CMTemplateImageViewStretch.Name = "CMTemplateImageViewStretch"
        Me.CMTemplateImageViewStretch.Size = New System.Drawing.Size(109, 22)
        Me.CMTemplateImageViewStretch.Text = "Stretch"
        '
        'CMTemplateImageViewFit
        '
        Me.CMTemplateImageViewFit.Name = "CMTemplateImageViewFit"
        Me.CMTemplateImageViewFit.Size = New System.Drawing.Size(109, 22)
        Me.CMTemplateImageViewFit.Text = "Fit"
        '
        'CMTemplateImageViewCrop
        '
        Me.CMTemplateImageViewCrop.Name = "CMTemplateImageViewCrop"
        Me.CMTemplateImageViewCrop.Size = New System.Drawing.Size(109, 22)
        Me.CMTemplateImageViewCrop.Text = "Crop"
        '
        'CMTemplateForeground
        '
        Me.CMTemplateForeground.Name = "CMTemplateForeground"
        Me.CMTemplateForeground.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateForeground.Text = "Foreground"
        '
        'CMTemplatePaint
        '
        Me.CMTemplatePaint.Name = "CMTemplatePaint"
        Me.CMTemplatePaint.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplatePaint.Text = "Paint"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(184, 6)
        '
        'CMTemplateCrop
        '
        Me.CMTemplateCrop.Name = "CMTemplateCrop"
        Me.CMTemplateCrop.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateCrop.Text = "Crop"
        Me.CMTemplateCrop.Visible = False
        '
        'CMTemplateEffects
        '
        Me.CMTemplateEffects.DoubleClickEnabled = True
        Me.CMTemplateEffects.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateEffectsNone, Me.CMTemplateEffects1, Me.CMTemplateEffects2, Me.CMTemplateEffects3, Me.ToolStripSeparator3, Me.CMTemplateShadow, Me.CMTemplateGlow, Me.CMTemplate3D, Me.CMTemplateSuperGloss})
        Me.CMTemplateEffects.Name = "CMTemplateEffects"
        Me.CMTemplateEffects.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateEffects.Text = "Effects"
        '
        'CMTemplateEffectsNone
        '
        Me.CMTemplateEffectsNone.Name = "CMTemplateEffectsNone"
        Me.CMTemplateEffectsNone.Size = New System.Drawing.Size(130, 22)
        Me.CMTemplateEffectsNone.Tag = "0"
        Me.CMTemplateEffectsNone.Text = "None"
        '
        'CMTemplateEffects1
        '
        Me.CMTemplateEffects1.Name = "CMTemplateEffects1"
        Me.CMTemplateEffects1.Size = New System.Drawing.Size(130, 22)
        Me.CMTemplateEffects1.Tag = "1"
        Me.CMTemplateEffects1.Text = "Sepia"
        '
        'CMTemplateEffects2
        '
        Me.CMTemplateEffects2.Name = "CMTemplateEffects2"
        Me.CMTemplateEffects2.Size = New System.Drawing.Size(130, 22)
        Me.CMTemplateEffects2.Tag = "2"
        Me.CMTemplateEffects2.Text = "Gray Scale"
        '
        'CMTemplateEffects3
        '
        Me.CMTemplateEffects3.Name = "CMTemplateEffects3"
        Me.CMTemplateEffects3.Size = New System.Drawing.Size(130, 22)
        Me.CMTemplateEffects3.Tag = "3"
        Me.CMTemplateEffects3.Text = "Watermark"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(127, 6)
        '
        'CMTemplateShadow
        '
        Me.CMTemplateShadow.Name = "CMTemplateShadow"
        Me.CMTemplateShadow.ShortcutKeyDisplayString = ""
        Me.CMTemplateShadow.Size = New System.Drawing.Size(130, 22)
        Me.CMTemplateShadow.Text = "Shadow"
        '
        'CMTemplateGlow
        '
        Me.CMTemplateGlow.Name = "CMTemplateGlow"
        Me.CMTemplateGlow.Size = New System.Drawing.Size(130, 22)
        Me.CMTemplateGlow.Text = "Glow"
        '
        'CMTemplate3D
        '
        Me.CMTemplate3D.Name = "CMTemplate3D"
        Me.CMTemplate3D.Size = New System.Drawing.Size(130, 22)
        Me.CMTemplate3D.Text = "3D"
        '
        'CMTemplateSuperGloss
        '
        Me.CMTemplateSuperGloss.Name = "CMTemplateSuperGloss"
        Me.CMTemplateSuperGloss.Size = New System.Drawing.Size(130, 22)
        Me.CMTemplateSuperGloss.Text = "Super Gloss"
        '
        'CMTemplateColor
        '
        Me.CMTemplateColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateColorNone, Me.CMTemplateColorCustom, Me.ToolStripMenuItem20, Me.CMTemplateColorBlack, Me.CMTemplateColorBlue, Me.CMTemplateColorGreen, Me.CMTemplateColorAqua, Me.CMTemplateColorRed, Me.CMTemplateColorYellow, Me.CMTemplateColorWhite, Me.CMTemplateColorGray})
        Me.CMTemplateColor.Name = "CMTemplateColor"
        Me.CMTemplateColor.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateColor.Text = "Color"
        '
        'CMTemplateColorNone
        '
        Me.CMTemplateColorNone.Name = "CMTemplateColorNone"
        Me.CMTemplateColorNone.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorNone.Tag = "0"
        Me.CMTemplateColorNone.Text = "None"
        '
        'CMTemplateColorCustom
        '
        Me.CMTemplateColorCustom.Name = "CMTemplateColorCustom"
        Me.CMTemplateColorCustom.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorCustom.Tag = "-1"
        Me.CMTemplateColorCustom.Text = "Custom..."
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(119, 6)
        '
        'CMTemplateColorBlack
        '
        Me.CMTemplateColorBlack.Name = "CMTemplateColorBlack"
        Me.CMTemplateColorBlack.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorBlack.Tag = "1"
        Me.CMTemplateColorBlack.Text = "Black"
        '
        'CMTemplateColorBlue
        '
        Me.CMTemplateColorBlue.Name = "CMTemplateColorBlue"
        Me.CMTemplateColorBlue.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorBlue.Tag = "2"
        Me.CMTemplateColorBlue.Text = "Blue"
        '
        'CMTemplateColorGreen
        '
        Me.CMTemplateColorGreen.Name = "CMTemplateColorGreen"
        Me.CMTemplateColorGreen.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorGreen.Tag = "3"
        Me.CMTemplateColorGreen.Text = "Green"
        '
        'CMTemplateColorAqua
        '
        Me.CMTemplateColorAqua.Name = "CMTemplateColorAqua"
        Me.CMTemplateColorAqua.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorAqua.Tag = "4"
        Me.CMTemplateColorAqua.Text = "Aqua"
        '
        'CMTemplateColorRed
        '
        Me.CMTemplateColorRed.Name = "CMTemplateColorRed"
        Me.CMTemplateColorRed.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorRed.Tag = "5"
        Me.CMTemplateColorRed.Text = "Red"
        '
        'CMTemplateColorYellow
        '
        Me.CMTemplateColorYellow.Name = "CMTemplateColorYellow"
        Me.CMTemplateColorYellow.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorYellow.Tag = "6"
        Me.CMTemplateColorYellow.Text = "Yellow"
        '
        'CMTemplateColorWhite
        '
        Me.CMTemplateColorWhite.Name = "CMTemplateColorWhite"
        Me.CMTemplateColorWhite.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorWhite.Tag = "7"
        Me.CMTemplateColorWhite.Text = "White"
        '
        'CMTemplateColorGray
        '
        Me.CMTemplateColorGray.Name = "CMTemplateColorGray"
        Me.CMTemplateColorGray.Size = New System.Drawing.Size(122, 22)
        Me.CMTemplateColorGray.Tag = "8"
        Me.CMTemplateColorGray.Text = "Gray"
        '
        'CMTemplateShapes
        '
        Me.CMTemplateShapes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateShapesRectangle, Me.CMTemplateShapesOval, Me.CMTemplateShapesRoundedRectangle, Me.CMTemplateShapesHeart})
        Me.CMTemplateShapes.Name = "CMTemplateShapes"
        Me.CMTemplateShapes.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateShapes.Text = "Shapes"
        '
        'CMTemplateShapesRectangle
        '
        Me.CMTemplateShapesRectangle.Name = "CMTemplateShapesRectangle"
        Me.CMTemplateShapesRectangle.Size = New System.Drawing.Size(168, 22)
        Me.CMTemplateShapesRectangle.Text = "Rectangle"
        '
        'CMTemplateShapesOval
        '
        Me.CMTemplateShapesOval.Name = "CMTemplateShapesOval"
        Me.CMTemplateShapesOval.Size = New System.Drawing.Size(168, 22)
        Me.CMTemplateShapesOval.Text = "Oval"
        '
        'CMTemplateShapesRoundedRectangle
        '
        Me.CMTemplateShapesRoundedRectangle.Name = "CMTemplateShapesRoundedRectangle"
        Me.CMTemplateShapesRoundedRectangle.Size = New System.Drawing.Size(168, 22)
        Me.CMTemplateShapesRoundedRectangle.Text = "Rounded Rectangle"
        '
        'CMTemplateShapesHeart
        '
        Me.CMTemplateShapesHeart.Name = "CMTemplateShapesHeart"
        Me.CMTemplateShapesHeart.Size = New System.Drawing.Size(168, 22)
        Me.CMTemplateShapesHeart.Text = "Heart"
        Me.CMTemplateShapesHeart.Visible = False
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(184, 6)
        '
        'CMTemplateOpen
        '
        Me.CMTemplateOpen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateOpenAddText, Me.CMTemplateOpenCrop, Me.CMTemplateOpenSplit, Me.CMTemplateOpenRotate, Me.CMTemplateOpenFrame, Me.CMTemplateOpenMask, Me.CMTemplateOpenColor, Me.CMTemplateOpenEffects, Me.CMTemplateOpenPhotoshop, Me.CMTemplateOpenPaint})
        Me.CMTemplateOpen.Name = "CMTemplateOpen"
        Me.CMTemplateOpen.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateOpen.Text = "Open..."
        '
        'CMTemplateOpenAddText
        '
        Me.CMTemplateOpenAddText.Name = "CMTemplateOpenAddText"
        Me.CMTemplateOpenAddText.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenAddText.Text = "Add Text..."
        '
        'CMTemplateOpenCrop
        '
        Me.CMTemplateOpenCrop.Name = "CMTemplateOpenCrop"
        Me.CMTemplateOpenCrop.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenCrop.Text = "Crop..."
        '
        'CMTemplateOpenSplit
        '
        Me.CMTemplateOpenSplit.Name = "CMTemplateOpenSplit"
        Me.CMTemplateOpenSplit.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenSplit.Text = "Split..."
        '
        'CMTemplateOpenRotate
        '
        Me.CMTemplateOpenRotate.Name = "CMTemplateOpenRotate"
        Me.CMTemplateOpenRotate.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenRotate.Text = "Rotate..."
        '
        'CMTemplateOpenFrame
        '
        Me.CMTemplateOpenFrame.Name = "CMTemplateOpenFrame"
        Me.CMTemplateOpenFrame.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenFrame.Text = "Frame..."
        '
        'CMTemplateOpenMask
        '
        Me.CMTemplateOpenMask.Name = "CMTemplateOpenMask"
        Me.CMTemplateOpenMask.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenMask.Text = "Mask..."
        '
        'CMTemplateOpenColor
        '
        Me.CMTemplateOpenColor.Name = "CMTemplateOpenColor"
        Me.CMTemplateOpenColor.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenColor.Text = "Color..."
        '
        'CMTemplateOpenEffects
        '
        Me.CMTemplateOpenEffects.Name = "CMTemplateOpenEffects"
        Me.CMTemplateOpenEffects.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenEffects.Text = "Effects..."
        '
        'CMTemplateOpenPhotoshop
        '
        Me.CMTemplateOpenPhotoshop.Name = "CMTemplateOpenPhotoshop"
        Me.CMTemplateOpenPhotoshop.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenPhotoshop.Text = "Photoshop..."
        '
        'CMTemplateOpenPaint
        '
        Me.CMTemplateOpenPaint.Name = "CMTemplateOpenPaint"
        Me.CMTemplateOpenPaint.Size = New System.Drawing.Size(137, 22)
        Me.CMTemplateOpenPaint.Text = "Paint..."
        '
        'CMTemplateOpenContainingFolder
        '
        Me.CMTemplateOpenContainingFolder.Name = "CMTemplateOpenContainingFolder"
        Me.CMTemplateOpenContainingFolder.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateOpenContainingFolder.Text = "Open Containing Folder"
        '
        'CMTemplateTools
        '
        Me.CMTemplateTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTemplateToolsOpenContainingFolder, Me.ToolStripMenuItem12, Me.CMTemplateToolsSaveInMyTemplates, Me.CMTemplateToolsSaveInMyBackgrounds, Me.CMTemplateToolsSaveInMyLayouts, Me.CMTemplateToolsSaveInMyForegrounds, Me.ToolStripMenuItem13, Me.CMTemplateToolsProperties})
        Me.CMTemplateTools.Name = "CMTemplateTools"
        Me.CMTemplateTools.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateTools.Text = "Tools"
        '
        'CMTemplateToolsOpenContainingFolder
        '
        Me.CMTemplateToolsOpenContainingFolder.Name = "CMTemplateToolsOpenContainingFolder"
        Me.CMTemplateToolsOpenContainingFolder.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateToolsOpenContainingFolder.Text = "Open Containing Folder"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(184, 6)
        '
        'CMTemplateToolsSaveInMyTemplates
        '
        Me.CMTemplateToolsSaveInMyTemplates.Name = "CMTemplateToolsSaveInMyTemplates"
        Me.CMTemplateToolsSaveInMyTemplates.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateToolsSaveInMyTemplates.Text = "Save in MyTemplates"
        '
        'CMTemplateToolsSaveInMyBackgrounds
        '
        Me.CMTemplateToolsSaveInMyBackgrounds.Name = "CMTemplateToolsSaveInMyBackgrounds"
        Me.CMTemplateToolsSaveInMyBackgrounds.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateToolsSaveInMyBackgrounds.Text = "Save in MyBackgrounds"
        '
        'CMTemplateToolsSaveInMyLayouts
        '
        Me.CMTemplateToolsSaveInMyLayouts.Name = "CMTemplateToolsSaveInMyLayouts"
        Me.CMTemplateToolsSaveInMyLayouts.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateToolsSaveInMyLayouts.Text = "Save in MyLayouts"
        Me.CMTemplateToolsSaveInMyLayouts.Visible = False
        '
        'CMTemplateToolsSaveInMyForegrounds
        '
        Me.CMTemplateToolsSaveInMyForegrounds.Name = "CMTemplateToolsSaveInMyForegrounds"
        Me.CMTemplateToolsSaveInMyForegrounds.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateToolsSaveInMyForegrounds.Text = "Save in MyForegrounds"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(184, 6)
        '
        'CMTemplateToolsProperties
        '
        Me.CMTemplateToolsProperties.Name = "CMTemplateToolsProperties"
        Me.CMTemplateToolsProperties.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateToolsProperties.Text = "Properties..."
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(184, 6)
        '
        'CMTemplateClearPage
        '
        Me.CMTemplateClearPage.Name = "CMTemplateClearPage"
        Me.CMTemplateClearPage.Size = New System.Drawing.Size(187, 22)
        Me.CMTemplateClearPage.Text = "Clear Page"
        '
        'lblLeftNPage
        '
        Me.lblLeftNPage.AutoSize = True
        Me.lblLeftNPage.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblLeftNPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLeftNPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblLeftNPage.Font = New System.Drawing.Font("Monotype Corsiva", 14.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeftNPage.ForeColor = System.Drawing.Color.Black
        Me.lblLeftNPage.Location = New System.Drawing.Point(147, 63)
        Me.lblLeftNPage.Name = "lblLeftNPage"
        Me.lblLeftNPage.Size = New System.Drawing.Size(33, 25)
        Me.lblLeftNPage.TabIndex = 26
        Me.lblLeftNPage.Text = "123"
        Me.lblLeftNPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cards
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Size = New System.Drawing.Size(467, 383)
        CType(Me.pctLeftNPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMTemplate.ResumeLayout(False)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
