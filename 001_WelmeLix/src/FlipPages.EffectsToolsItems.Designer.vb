Public Partial Class FlipPages
    Inherits PictureBox

    Friend WithEvents CMTemplateCrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateShadow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateEffects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateEffectsNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateEffects1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateEffects2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateEffects3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateColorBlack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorBlue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorAqua As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorRed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorYellow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorWhite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateShapes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateShapesRectangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateShapesOval As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateShapesRoundedRectangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateShapesHeart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenContainingFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenAddText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenCrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenSplit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenRotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenMask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenEffects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenPhotoshop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateToolsOpenContainingFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateToolsSaveInMyTemplates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateToolsSaveInMyBackgrounds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateToolsSaveInMyLayouts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateToolsProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
End Class
