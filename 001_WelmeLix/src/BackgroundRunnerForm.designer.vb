<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackgroundRunnerForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BackgroundRunnerForm))
        Me.pnlBackgroundProcessCollection = New System.Windows.Forms.FlowLayoutPanel()
        Me.linkClearCompleted = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'pnlBackgroundProcessCollection
        '
        Me.pnlBackgroundProcessCollection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBackgroundProcessCollection.AutoScroll = True
        Me.pnlBackgroundProcessCollection.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBackgroundProcessCollection.Location = New System.Drawing.Point(4, 48)
        Me.pnlBackgroundProcessCollection.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnlBackgroundProcessCollection.Name = "pnlBackgroundProcessCollection"
        Me.pnlBackgroundProcessCollection.Size = New System.Drawing.Size(1040, 393)
        Me.pnlBackgroundProcessCollection.TabIndex = 0
        Me.pnlBackgroundProcessCollection.WrapContents = False
        '
        'linkClearCompleted
        '
        Me.linkClearCompleted.AutoSize = True
        Me.linkClearCompleted.LinkColor = System.Drawing.Color.SteelBlue
        Me.linkClearCompleted.Location = New System.Drawing.Point(16, 11)
        Me.linkClearCompleted.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.linkClearCompleted.Name = "linkClearCompleted"
        Me.linkClearCompleted.Size = New System.Drawing.Size(106, 16)
        Me.linkClearCompleted.TabIndex = 1
        Me.linkClearCompleted.TabStop = True
        Me.linkClearCompleted.Text = "Clear completed"
        Me.linkClearCompleted.Visible = False
        Me.linkClearCompleted.VisitedLinkColor = System.Drawing.Color.SteelBlue
        '
        'BackgroundRunnerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1045, 444)
        Me.Controls.Add(Me.linkClearCompleted)
        Me.Controls.Add(Me.pnlBackgroundProcessCollection)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BackgroundRunnerForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Background Processes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlBackgroundProcessCollection As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents linkClearCompleted As System.Windows.Forms.LinkLabel
End Class
