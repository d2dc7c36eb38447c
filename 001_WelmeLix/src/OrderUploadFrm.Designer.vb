<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderUploadFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderUploadFrm))
        Me.pcbWaiting = New System.Windows.Forms.PictureBox()
        Me.lblWaiting = New System.Windows.Forms.Label()
        Me.pnlWaiting = New System.Windows.Forms.Panel()
        Me.prgUploadProgress = New System.Windows.Forms.ProgressBar()
        CType(Me.pcbWaiting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWaiting.SuspendLayout()
        Me.SuspendLayout()
        '
        'pcbWaiting
        '
        Me.pcbWaiting.BackColor = System.Drawing.Color.Transparent
        Me.pcbWaiting.Image = CType(resources.GetObject("pcbWaiting.Image"), System.Drawing.Image)
        Me.pcbWaiting.InitialImage = Nothing
        Me.pcbWaiting.Location = New System.Drawing.Point(484, 55)
        Me.pcbWaiting.Name = "pcbWaiting"
        Me.pcbWaiting.Size = New System.Drawing.Size(35, 35)
        Me.pcbWaiting.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pcbWaiting.TabIndex = 12
        Me.pcbWaiting.TabStop = False
        '
        'lblWaiting
        '
        Me.lblWaiting.AutoSize = True
        Me.lblWaiting.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblWaiting.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblWaiting.Location = New System.Drawing.Point(361, 65)
        Me.lblWaiting.Name = "lblWaiting"
        Me.lblWaiting.Size = New System.Drawing.Size(119, 22)
        Me.lblWaiting.TabIndex = 11
        Me.lblWaiting.Text = "Uploading..."
        '
        'pnlWaiting
        '
        Me.pnlWaiting.Controls.Add(Me.prgUploadProgress)
        Me.pnlWaiting.Controls.Add(Me.pcbWaiting)
        Me.pnlWaiting.Controls.Add(Me.lblWaiting)
        Me.pnlWaiting.Location = New System.Drawing.Point(19, 2)
        Me.pnlWaiting.Name = "pnlWaiting"
        Me.pnlWaiting.Size = New System.Drawing.Size(558, 147)
        Me.pnlWaiting.TabIndex = 13
        '
        'prgUploadProgress
        '
        Me.prgUploadProgress.Location = New System.Drawing.Point(34, 64)
        Me.prgUploadProgress.Name = "prgUploadProgress"
        Me.prgUploadProgress.Size = New System.Drawing.Size(306, 23)
        Me.prgUploadProgress.TabIndex = 13
        '
        'OrderUploadFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(596, 149)
        Me.Controls.Add(Me.pnlWaiting)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OrderUploadFrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.pcbWaiting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWaiting.ResumeLayout(False)
        Me.pnlWaiting.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pcbWaiting As System.Windows.Forms.PictureBox
    Friend WithEvents lblWaiting As System.Windows.Forms.Label
    Friend WithEvents pnlWaiting As System.Windows.Forms.Panel
    Friend WithEvents prgUploadProgress As System.Windows.Forms.ProgressBar
End Class
