Partial Class ImageLst
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CMPage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'CMPage
        '
        Me.CMPage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveToolStripMenuItem})
        Me.CMPage.Name = "CMPage"
        Me.CMPage.ShowImageMargin = False
        Me.CMPage.ShowItemToolTips = False
        Me.CMPage.Size = New System.Drawing.Size(128, 48)
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove"
        '
        'ImageLst
        '
        Me.AllowDrop = True
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.DimGray
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Name = "ImageLst"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(288, 224)
        Me.CMPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPage As System.Windows.Forms.ContextMenuStrip
End Class
