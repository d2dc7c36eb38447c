<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageLstUserBack
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CM As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMRemove As System.Windows.Forms.ToolStripMenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.CM.SuspendLayout()
        Me.SuspendLayout()
        '
        'CM
        '
        Me.CM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMRemove})
        Me.CM.Name = "ContextMenuStrip1"
        Me.CM.Size = New System.Drawing.Size(153, 48)
        '
        'CMRemove
        '
        Me.CMRemove.Name = "CMRemove"
        Me.CMRemove.Size = New System.Drawing.Size(152, 22)
        Me.CMRemove.Text = "Remove"
        '
        'ImageLstUserBack
        '
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Name = "ImageLstUserBack"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(288, 184)
        Me.CM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
