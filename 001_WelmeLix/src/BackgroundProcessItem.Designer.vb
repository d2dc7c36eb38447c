<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackgroundProcessItem
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblAlbum = New System.Windows.Forms.Label()
        Me.lblAlbumName = New System.Windows.Forms.Label()
        Me.lblAction = New System.Windows.Forms.Label()
        Me.lblActionName = New System.Windows.Forms.Label()
        Me.lblProgressText = New System.Windows.Forms.Label()
        Me.btnCancelCommand = New System.Windows.Forms.Button()
        Me.lblCompletedStatus = New System.Windows.Forms.Label()
        Me.pnlSeparator = New System.Windows.Forms.Panel()
        Me.prgProgress = New WelmeLix.ProgressExControl()
        Me.SuspendLayout()
        '
        'lblAlbum
        '
        Me.lblAlbum.AutoSize = True
        Me.lblAlbum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlbum.Location = New System.Drawing.Point(0, 0)
        Me.lblAlbum.Name = "lblAlbum"
        Me.lblAlbum.Size = New System.Drawing.Size(45, 13)
        Me.lblAlbum.TabIndex = 0
        Me.lblAlbum.Text = "Album:"
        '
        'lblAlbumName
        '
        Me.lblAlbumName.AutoSize = True
        Me.lblAlbumName.Location = New System.Drawing.Point(51, 0)
        Me.lblAlbumName.Name = "lblAlbumName"
        Me.lblAlbumName.Padding = New System.Windows.Forms.Padding(5, 0, 30, 0)
        Me.lblAlbumName.Size = New System.Drawing.Size(99, 13)
        Me.lblAlbumName.TabIndex = 1
        Me.lblAlbumName.Text = "AlbumName"
        '
        'lblAction
        '
        Me.lblAction.AutoSize = True
        Me.lblAction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAction.Location = New System.Drawing.Point(0, 21)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(47, 13)
        Me.lblAction.TabIndex = 2
        Me.lblAction.Text = "Action:"
        '
        'lblActionName
        '
        Me.lblActionName.AutoSize = True
        Me.lblActionName.Location = New System.Drawing.Point(51, 21)
        Me.lblActionName.Name = "lblActionName"
        Me.lblActionName.Padding = New System.Windows.Forms.Padding(5, 0, 30, 0)
        Me.lblActionName.Size = New System.Drawing.Size(100, 13)
        Me.lblActionName.TabIndex = 3
        Me.lblActionName.Text = "ActionName"
        '
        'lblProgressText
        '
        Me.lblProgressText.AutoSize = True
        Me.lblProgressText.Location = New System.Drawing.Point(0, 45)
        Me.lblProgressText.Name = "lblProgressText"
        Me.lblProgressText.Size = New System.Drawing.Size(69, 13)
        Me.lblProgressText.TabIndex = 1
        Me.lblProgressText.Text = "ProgressText"
        '
        'btnCancelCommand
        '
        Me.btnCancelCommand.Location = New System.Drawing.Point(0, 65)
        Me.btnCancelCommand.Name = "btnCancelCommand"
        Me.btnCancelCommand.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelCommand.TabIndex = 2
        Me.btnCancelCommand.Text = "Cancel"
        Me.btnCancelCommand.UseVisualStyleBackColor = True
        '
        'lblCompletedStatus
        '
        Me.lblCompletedStatus.AutoSize = True
        Me.lblCompletedStatus.Location = New System.Drawing.Point(30, 71)
        Me.lblCompletedStatus.Name = "lblCompletedStatus"
        Me.lblCompletedStatus.Size = New System.Drawing.Size(87, 13)
        Me.lblCompletedStatus.TabIndex = 5
        Me.lblCompletedStatus.Text = "CompletedStatus"
        '
        'pnlSeparator
        '
        Me.pnlSeparator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSeparator.BackColor = System.Drawing.Color.Silver
        Me.pnlSeparator.Location = New System.Drawing.Point(0, 95)
        Me.pnlSeparator.Name = "pnlSeparator"
        Me.pnlSeparator.Size = New System.Drawing.Size(620, 3)
        Me.pnlSeparator.TabIndex = 7
        '
        'prgProgress
        '
        Me.prgProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgProgress.BackColor = System.Drawing.Color.Silver
        Me.prgProgress.DrawingColor = System.Drawing.Color.LimeGreen
        Me.prgProgress.Location = New System.Drawing.Point(91, 65)
        Me.prgProgress.Maximum = 100
        Me.prgProgress.Minimum = 0
        Me.prgProgress.Name = "prgProgress"
        Me.prgProgress.PercentageMode = WelmeLix.ProgressExControl.PercentageDrawingMode.Center
        Me.prgProgress.Size = New System.Drawing.Size(517, 23)
        Me.prgProgress.Step = 1
        Me.prgProgress.TabIndex = 8
        Me.prgProgress.Value = 0
        '
        'BackgroundProcessItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.prgProgress)
        Me.Controls.Add(Me.pnlSeparator)
        Me.Controls.Add(Me.lblAlbum)
        Me.Controls.Add(Me.lblAlbumName)
        Me.Controls.Add(Me.lblCompletedStatus)
        Me.Controls.Add(Me.lblAction)
        Me.Controls.Add(Me.lblActionName)
        Me.Controls.Add(Me.btnCancelCommand)
        Me.Controls.Add(Me.lblProgressText)
        Me.Name = "BackgroundProcessItem"
        Me.Size = New System.Drawing.Size(630, 109)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAlbum As System.Windows.Forms.Label
    Friend WithEvents lblAlbumName As System.Windows.Forms.Label
    Friend WithEvents lblAction As System.Windows.Forms.Label
    Friend WithEvents lblActionName As System.Windows.Forms.Label
    Friend WithEvents lblProgressText As System.Windows.Forms.Label
    Friend WithEvents btnCancelCommand As System.Windows.Forms.Button
    Friend WithEvents lblCompletedStatus As System.Windows.Forms.Label
    Friend WithEvents pnlSeparator As System.Windows.Forms.Panel
    Friend WithEvents prgProgress As WelmeLix.ProgressExControl

End Class
