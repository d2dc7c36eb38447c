Partial Public Class FlipPages
	Inherits System.Windows.Forms.PictureBox
	Friend WithEvents CMTemplateClearPage As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents CMPage As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents TimerAutoSave As System.Windows.Forms.Timer
	Friend WithEvents pctLeftNPage As System.Windows.Forms.PictureBox
	Friend WithEvents pctRightNPage As System.Windows.Forms.PictureBox
	Friend WithEvents lblLeftNPage As System.Windows.Forms.Label
	Friend WithEvents ColorDlg As System.Windows.Forms.ColorDialog
End Class
