''' <summary>
''' Base of the image editor windows: a tool strip along the top whose label shows the caption
''' that the derived form builds from mCaption.
''' </summary>
Public Class Image_Form
    Inherits System.Windows.Forms.Form

    Protected mCaption As String = "Image Edit Functions"

    Protected tsFormCaption As ToolStrip
    Protected lblToolStripFormCaption As ToolStripLabel

    Public Sub New()
        tsFormCaption = New ToolStrip()
        lblToolStripFormCaption = New ToolStripLabel()
        tsFormCaption.SuspendLayout()
        Me.SuspendLayout()

        lblToolStripFormCaption.Name = "lblToolStripFormCaption"
        lblToolStripFormCaption.Text = TRE(mCaption)
        lblToolStripFormCaption.Font = New Font("Arial", 9.0!, FontStyle.Bold)

        tsFormCaption.Name = "tsFormCaption"
        tsFormCaption.Dock = DockStyle.Top
        tsFormCaption.GripStyle = ToolStripGripStyle.Hidden
        tsFormCaption.Items.Add(lblToolStripFormCaption)

        Me.Controls.Add(tsFormCaption)
        tsFormCaption.ResumeLayout(False)
        tsFormCaption.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
