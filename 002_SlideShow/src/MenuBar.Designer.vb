<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MenuBar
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MenuBar))
        Me.trbGoToSlide = New System.Windows.Forms.TrackBar
        Me.cmbSlideDelay = New System.Windows.Forms.ComboBox
        Me.chkRepeatShow = New System.Windows.Forms.CheckBox
        Me.chkSound = New System.Windows.Forms.CheckBox
        Me.btnBackgroundColor = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pctPrevious = New System.Windows.Forms.PictureBox
        Me.pctNext = New System.Windows.Forms.PictureBox
        Me.pctPlay = New System.Windows.Forms.PictureBox
        Me.pctPause = New System.Windows.Forms.PictureBox
        Me.pctFirst = New System.Windows.Forms.PictureBox
        Me.pctLast = New System.Windows.Forms.PictureBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        CType(Me.trbGoToSlide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctPrevious, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctNext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctPause, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctFirst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctLast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trbGoToSlide
        '
        Me.trbGoToSlide.AutoSize = False
        Me.trbGoToSlide.BackColor = System.Drawing.Color.Gray
        Me.trbGoToSlide.LargeChange = 4
        Me.trbGoToSlide.Location = New System.Drawing.Point(3, 36)
        Me.trbGoToSlide.Name = "trbGoToSlide"
        Me.trbGoToSlide.Size = New System.Drawing.Size(287, 20)
        Me.trbGoToSlide.SmallChange = 2
        Me.trbGoToSlide.TabIndex = 24
        Me.trbGoToSlide.TickFrequency = 2
        '
        'cmbSlideDelay
        '
        Me.cmbSlideDelay.BackColor = System.Drawing.Color.LightGray
        Me.cmbSlideDelay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSlideDelay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbSlideDelay.IntegralHeight = False
        Me.cmbSlideDelay.Location = New System.Drawing.Point(293, 33)
        Me.cmbSlideDelay.Name = "cmbSlideDelay"
        Me.cmbSlideDelay.Size = New System.Drawing.Size(45, 22)
        Me.cmbSlideDelay.TabIndex = 25
        '
        'chkRepeatShow
        '
        Me.chkRepeatShow.BackgroundImage = CType(resources.GetObject("chkRepeatShow.BackgroundImage"), System.Drawing.Image)
        Me.chkRepeatShow.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkRepeatShow.Location = New System.Drawing.Point(192, 2)
        Me.chkRepeatShow.Name = "chkRepeatShow"
        Me.chkRepeatShow.Size = New System.Drawing.Size(98, 16)
        Me.chkRepeatShow.TabIndex = 26
        Me.chkRepeatShow.Text = "Repeat Show"
        Me.chkRepeatShow.UseVisualStyleBackColor = False
        '
        'chkSound
        '
        Me.chkSound.BackColor = System.Drawing.Color.Transparent
        Me.chkSound.BackgroundImage = CType(resources.GetObject("chkSound.BackgroundImage"), System.Drawing.Image)
        Me.chkSound.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chkSound.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkSound.Location = New System.Drawing.Point(192, 18)
        Me.chkSound.Name = "chkSound"
        Me.chkSound.Size = New System.Drawing.Size(98, 16)
        Me.chkSound.TabIndex = 27
        Me.chkSound.Text = "Sound"
        Me.chkSound.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkSound.UseCompatibleTextRendering = True
        Me.chkSound.UseVisualStyleBackColor = False
        '
        'btnBackgroundColor
        '
        Me.btnBackgroundColor.BackColor = System.Drawing.Color.Silver
        Me.btnBackgroundColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackgroundColor.Location = New System.Drawing.Point(294, 0)
        Me.btnBackgroundColor.Name = "btnBackgroundColor"
        Me.btnBackgroundColor.Size = New System.Drawing.Size(44, 32)
        Me.btnBackgroundColor.TabIndex = 28
        Me.btnBackgroundColor.UseVisualStyleBackColor = False
        '
        'pctPrevious
        '
        Me.pctPrevious.BackColor = System.Drawing.Color.Transparent
        Me.pctPrevious.Image = CType(resources.GetObject("pctPrevious.Image"), System.Drawing.Image)
        Me.pctPrevious.Location = New System.Drawing.Point(78, 1)
        Me.pctPrevious.Name = "pctPrevious"
        Me.pctPrevious.Size = New System.Drawing.Size(32, 32)
        Me.pctPrevious.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctPrevious.TabIndex = 29
        Me.pctPrevious.TabStop = False
        '
        'pctNext
        '
        Me.pctNext.BackColor = System.Drawing.Color.Transparent
        Me.pctNext.Image = CType(resources.GetObject("pctNext.Image"), System.Drawing.Image)
        Me.pctNext.Location = New System.Drawing.Point(116, 1)
        Me.pctNext.Name = "pctNext"
        Me.pctNext.Size = New System.Drawing.Size(32, 32)
        Me.pctNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctNext.TabIndex = 30
        Me.pctNext.TabStop = False
        '
        'pctPlay
        '
        Me.pctPlay.BackColor = System.Drawing.Color.Transparent
        Me.pctPlay.Image = CType(resources.GetObject("pctPlay.Image"), System.Drawing.Image)
        Me.pctPlay.Location = New System.Drawing.Point(2, 1)
        Me.pctPlay.Name = "pctPlay"
        Me.pctPlay.Size = New System.Drawing.Size(32, 32)
        Me.pctPlay.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctPlay.TabIndex = 35
        Me.pctPlay.TabStop = False
        '
        'pctPause
        '
        Me.pctPause.BackColor = System.Drawing.Color.Transparent
        Me.pctPause.Image = CType(resources.GetObject("pctPause.Image"), System.Drawing.Image)
        Me.pctPause.Location = New System.Drawing.Point(2, 1)
        Me.pctPause.Name = "pctPause"
        Me.pctPause.Size = New System.Drawing.Size(32, 32)
        Me.pctPause.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctPause.TabIndex = 31
        Me.pctPause.TabStop = False
        '
        'pctFirst
        '
        Me.pctFirst.BackColor = System.Drawing.Color.Transparent
        Me.pctFirst.Image = CType(resources.GetObject("pctFirst.Image"), System.Drawing.Image)
        Me.pctFirst.Location = New System.Drawing.Point(40, 1)
        Me.pctFirst.Name = "pctFirst"
        Me.pctFirst.Size = New System.Drawing.Size(32, 32)
        Me.pctFirst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctFirst.TabIndex = 33
        Me.pctFirst.TabStop = False
        '
        'pctLast
        '
        Me.pctLast.BackColor = System.Drawing.Color.Transparent
        Me.pctLast.Image = CType(resources.GetObject("pctLast.Image"), System.Drawing.Image)
        Me.pctLast.Location = New System.Drawing.Point(154, 1)
        Me.pctLast.Name = "pctLast"
        Me.pctLast.Size = New System.Drawing.Size(32, 32)
        Me.pctLast.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctLast.TabIndex = 34
        Me.pctLast.TabStop = False
        '
        'ColorDialog1
        '
        Me.ColorDialog1.FullOpen = True
        Me.ColorDialog1.ShowHelp = True
        '
        'MenuBar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(339, 56)
        Me.Controls.Add(Me.pctPrevious)
        Me.Controls.Add(Me.pctNext)
        Me.Controls.Add(Me.pctPlay)
        Me.Controls.Add(Me.pctPause)
        Me.Controls.Add(Me.pctFirst)
        Me.Controls.Add(Me.pctLast)
        Me.Controls.Add(Me.btnBackgroundColor)
        Me.Controls.Add(Me.chkSound)
        Me.Controls.Add(Me.chkRepeatShow)
        Me.Controls.Add(Me.cmbSlideDelay)
        Me.Controls.Add(Me.trbGoToSlide)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MenuBar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.trbGoToSlide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctPrevious, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctNext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctPlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctPause, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctFirst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctLast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents trbGoToSlide As System.Windows.Forms.TrackBar
    Friend WithEvents cmbSlideDelay As System.Windows.Forms.ComboBox
    Friend WithEvents chkRepeatShow As System.Windows.Forms.CheckBox
    Friend WithEvents chkSound As System.Windows.Forms.CheckBox
    Friend WithEvents btnBackgroundColor As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pctPrevious As System.Windows.Forms.PictureBox
    Friend WithEvents pctNext As System.Windows.Forms.PictureBox
    Friend WithEvents pctPlay As System.Windows.Forms.PictureBox
    Friend WithEvents pctPause As System.Windows.Forms.PictureBox
    Friend WithEvents pctFirst As System.Windows.Forms.PictureBox
    Friend WithEvents pctLast As System.Windows.Forms.PictureBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
