<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppVersionUpdaterDialog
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
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.lblAskText = New System.Windows.Forms.Label()
        Me.lblInfoText = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.progressBarUpdating = New System.Windows.Forms.ProgressBar()
        Me.pnlProgress = New System.Windows.Forms.Panel()
        Me.lblRecent = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.pnlYesNo = New System.Windows.Forms.Panel()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.pnlOK = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlInfo.SuspendLayout()
        Me.pnlProgress.SuspendLayout()
        Me.pnlYesNo.SuspendLayout()
        Me.pnlOK.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlInfo.Controls.Add(Me.lblAskText)
        Me.pnlInfo.Controls.Add(Me.lblInfoText)
        Me.pnlInfo.Location = New System.Drawing.Point(-4, 1)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(230, 46)
        Me.pnlInfo.TabIndex = 16
        '
        'lblAskText
        '
        Me.lblAskText.AutoSize = True
        Me.lblAskText.ForeColor = System.Drawing.Color.Black
        Me.lblAskText.Location = New System.Drawing.Point(77, 27)
        Me.lblAskText.Name = "lblAskText"
        Me.lblAskText.Size = New System.Drawing.Size(46, 13)
        Me.lblAskText.TabIndex = 1
        Me.lblAskText.Text = "AskText"
        '
        'lblInfoText
        '
        Me.lblInfoText.AutoSize = True
        Me.lblInfoText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblInfoText.ForeColor = System.Drawing.Color.Black
        Me.lblInfoText.Location = New System.Drawing.Point(77, 5)
        Me.lblInfoText.Name = "lblInfoText"
        Me.lblInfoText.Size = New System.Drawing.Size(46, 13)
        Me.lblInfoText.TabIndex = 0
        Me.lblInfoText.Text = "InfoText"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(35, 30)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(88, 13)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Update progress:"
        '
        'progressBarUpdating
        '
        Me.progressBarUpdating.Location = New System.Drawing.Point(10, 5)
        Me.progressBarUpdating.Name = "progressBarUpdating"
        Me.progressBarUpdating.Size = New System.Drawing.Size(171, 23)
        Me.progressBarUpdating.TabIndex = 0
        '
        'pnlProgress
        '
        Me.pnlProgress.BackColor = System.Drawing.Color.Transparent
        Me.pnlProgress.Controls.Add(Me.lblRecent)
        Me.pnlProgress.Controls.Add(Me.label1)
        Me.pnlProgress.Controls.Add(Me.progressBarUpdating)
        Me.pnlProgress.Controls.Add(Me.label2)
        Me.pnlProgress.Location = New System.Drawing.Point(149, 1)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(190, 46)
        Me.pnlProgress.TabIndex = 17
        '
        'lblRecent
        '
        Me.lblRecent.AutoSize = True
        Me.lblRecent.Location = New System.Drawing.Point(119, 30)
        Me.lblRecent.Name = "lblRecent"
        Me.lblRecent.Size = New System.Drawing.Size(25, 13)
        Me.lblRecent.TabIndex = 2
        Me.lblRecent.Text = "100"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(140, 30)
        Me.label2.Margin = New System.Windows.Forms.Padding(0)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(15, 13)
        Me.label2.TabIndex = 3
        Me.label2.Text = "%"
        '
        'pnlYesNo
        '
        Me.pnlYesNo.BackColor = System.Drawing.Color.Transparent
        Me.pnlYesNo.Controls.Add(Me.btnNo)
        Me.pnlYesNo.Controls.Add(Me.btnYes)
        Me.pnlYesNo.Location = New System.Drawing.Point(84, 57)
        Me.pnlYesNo.Name = "pnlYesNo"
        Me.pnlYesNo.Size = New System.Drawing.Size(254, 33)
        Me.pnlYesNo.TabIndex = 19
        '
        'btnNo
        '
        Me.btnNo.Location = New System.Drawing.Point(136, 5)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(75, 23)
        Me.btnNo.TabIndex = 1
        Me.btnNo.Text = "No"
        Me.btnNo.UseVisualStyleBackColor = True
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(44, 5)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(75, 23)
        Me.btnYes.TabIndex = 0
        Me.btnYes.Text = "Yes"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'pnlOK
        '
        Me.pnlOK.BackColor = System.Drawing.Color.Transparent
        Me.pnlOK.Controls.Add(Me.btnOK)
        Me.pnlOK.Location = New System.Drawing.Point(-1, 57)
        Me.pnlOK.Name = "pnlOK"
        Me.pnlOK.Size = New System.Drawing.Size(85, 33)
        Me.pnlOK.TabIndex = 18
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(5, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'AppVersionUpdaterDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(342, 91)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlYesNo)
        Me.Controls.Add(Me.pnlOK)
        Me.Controls.Add(Me.pnlProgress)
        Me.Controls.Add(Me.pnlInfo)
        Me.Name = "AppVersionUpdaterDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        Me.TopMost = True
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfo.PerformLayout()
        Me.pnlProgress.ResumeLayout(False)
        Me.pnlProgress.PerformLayout()
        Me.pnlYesNo.ResumeLayout(False)
        Me.pnlOK.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents pnlInfo As System.Windows.Forms.Panel
    Private WithEvents lblAskText As System.Windows.Forms.Label
    Private WithEvents lblInfoText As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents progressBarUpdating As System.Windows.Forms.ProgressBar
    Private WithEvents pnlProgress As System.Windows.Forms.Panel
    Private WithEvents lblRecent As System.Windows.Forms.Label
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents pnlYesNo As System.Windows.Forms.Panel
    Private WithEvents pnlOK As System.Windows.Forms.Panel
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
