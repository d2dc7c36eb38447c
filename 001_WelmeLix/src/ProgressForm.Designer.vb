Partial Class ProgressForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents panlProgbar As System.Windows.Forms.Panel
    Friend WithEvents gbPrgressBar As System.Windows.Forms.GroupBox
    Friend WithEvents PrgrssBar As System.Windows.Forms.ProgressBar
    Friend WithEvents gbProgressText As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrgressNum As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents cbStop As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgressForm))
        Me.panlProgbar = New System.Windows.Forms.Panel()
        Me.cbStop = New System.Windows.Forms.Button()
        Me.gbPrgressBar = New System.Windows.Forms.GroupBox()
        Me.PrgrssBar = New System.Windows.Forms.ProgressBar()
        Me.gbProgressText = New System.Windows.Forms.GroupBox()
        Me.lblPrgressNum = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.panlProgbar.SuspendLayout()
        Me.gbPrgressBar.SuspendLayout()
        Me.gbProgressText.SuspendLayout()
        Me.SuspendLayout()
        '
        'panlProgbar
        '
        Me.panlProgbar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panlProgbar.BackColor = System.Drawing.Color.LightSlateGray
        Me.panlProgbar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panlProgbar.Controls.Add(Me.cbStop)
        Me.panlProgbar.Controls.Add(Me.gbPrgressBar)
        Me.panlProgbar.Controls.Add(Me.gbProgressText)
        Me.panlProgbar.Location = New System.Drawing.Point(0, 0)
        Me.panlProgbar.Name = "panlProgbar"
        Me.panlProgbar.Size = New System.Drawing.Size(632, 89)
        Me.panlProgbar.TabIndex = 22
        Me.panlProgbar.Visible = False
        '
        'cbStop
        '
        Me.cbStop.BackColor = System.Drawing.Color.Silver
        Me.cbStop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbStop.Location = New System.Drawing.Point(643, 9)
        Me.cbStop.Name = "cbStop"
        Me.cbStop.Size = New System.Drawing.Size(90, 27)
        Me.cbStop.TabIndex = 23
        Me.cbStop.Text = "Stop"
        Me.cbStop.UseVisualStyleBackColor = False
        Me.cbStop.Visible = False
        '
        'gbPrgressBar
        '
        Me.gbPrgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPrgressBar.Controls.Add(Me.PrgrssBar)
        Me.gbPrgressBar.Location = New System.Drawing.Point(4, 37)
        Me.gbPrgressBar.Name = "gbPrgressBar"
        Me.gbPrgressBar.Size = New System.Drawing.Size(622, 55)
        Me.gbPrgressBar.TabIndex = 22
        Me.gbPrgressBar.TabStop = False
        '
        'PrgrssBar
        '
        Me.PrgrssBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrgrssBar.Location = New System.Drawing.Point(8, 13)
        Me.PrgrssBar.Name = "PrgrssBar"
        Me.PrgrssBar.Size = New System.Drawing.Size(606, 37)
        Me.PrgrssBar.Step = 1
        Me.PrgrssBar.TabIndex = 18
        '
        'gbProgressText
        '
        Me.gbProgressText.Controls.Add(Me.lblPrgressNum)
        Me.gbProgressText.Controls.Add(Me.lblProgress)
        Me.gbProgressText.Location = New System.Drawing.Point(191, -1)
        Me.gbProgressText.Name = "gbProgressText"
        Me.gbProgressText.Size = New System.Drawing.Size(375, 38)
        Me.gbProgressText.TabIndex = 21
        Me.gbProgressText.TabStop = False
        '
        'lblPrgressNum
        '
        Me.lblPrgressNum.BackColor = System.Drawing.Color.Transparent
        Me.lblPrgressNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblPrgressNum.ForeColor = System.Drawing.Color.Navy
        Me.lblPrgressNum.Location = New System.Drawing.Point(278, 12)
        Me.lblPrgressNum.Name = "lblPrgressNum"
        Me.lblPrgressNum.Size = New System.Drawing.Size(87, 17)
        Me.lblPrgressNum.TabIndex = 20
        Me.lblPrgressNum.Text = "0 %"
        Me.lblPrgressNum.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblProgress
        '
        Me.lblProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblProgress.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.lblProgress.Location = New System.Drawing.Point(2, 12)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(250, 18)
        Me.lblProgress.TabIndex = 19
        Me.lblProgress.Text = "In Process. Please, wait..."
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(632, 85)
        Me.ControlBox = False
        Me.Controls.Add(Me.panlProgbar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ProgressForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Process in Progress"
        Me.TopMost = True
        Me.panlProgbar.ResumeLayout(False)
        Me.gbPrgressBar.ResumeLayout(False)
        Me.gbProgressText.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
