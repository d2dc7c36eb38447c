Partial Class Cards
    Inherits System.Windows.Forms.PictureBox

    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldMiddles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldBottoms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldMidst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatMakeSameSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatMakeSameSizeWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatMakeSameSizeHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatMakeSameSizeBoth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatMakeSameSizeFill As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacingMakeEqual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacingIncrease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacingDecrease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacingRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacingMakeEqual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacingIncrease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacingDecrease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacingRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportionLockSide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportionLockCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateProportion2x3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportion3x2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportion3x4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportion4x3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateLockAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateLockNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateLockRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateLockLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateLockWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateLockTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateLockBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateLockHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateRotate As System.Windows.Forms.ToolStripMenuItem
End Class
