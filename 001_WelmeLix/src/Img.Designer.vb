Partial Class Img
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents pctChild As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents CM As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Img))
        Me.CM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pctChild = New System.Windows.Forms.PictureBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CM.SuspendLayout()
        CType(Me.pctChild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CM
        '
        Me.CM.AllowDrop = True
        Me.CM.ImageScalingSize = New System.Drawing.Size(50, 50)
        Me.CM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveToolStripMenuItem})
        Me.CM.Name = "CM"
        Me.CM.Size = New System.Drawing.Size(153, 48)
        '
        'pctChild
        '
        Me.pctChild.BackColor = System.Drawing.Color.Transparent
        Me.pctChild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctChild.Image = CType(resources.GetObject("pctChild.Image"), System.Drawing.Image)
        Me.pctChild.Location = New System.Drawing.Point(3, 3)
        Me.pctChild.Name = "pctChild"
        Me.pctChild.Size = New System.Drawing.Size(12, 12)
        Me.pctChild.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctChild.TabIndex = 13
        Me.pctChild.TabStop = False
        Me.pctChild.Visible = False
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove"
        '
        'Img
        '
        Me.AllowDrop = True
        Me.BackColor = System.Drawing.Color.Silver
        Me.Controls.Add(Me.pctChild)
        Me.DoubleBuffered = True
        Me.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Name = "Img"
        Me.Size = New System.Drawing.Size(124, 146)
        Me.CM.ResumeLayout(False)
        CType(Me.pctChild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RemoveToolStripMenuItem As ToolStripMenuItem
End Class
