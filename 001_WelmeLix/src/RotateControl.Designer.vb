<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RotateControl
    Inherits System.Windows.Forms.UserControl

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RotateControl))
        Me.grbRotate = New System.Windows.Forms.GroupBox()
        Me.cpiFlipY = New WelmeLix.ComandPressImage()
        Me.cpiFlipX = New WelmeLix.ComandPressImage()
        Me.cpiTurnOver = New WelmeLix.ComandPressImage()
        Me.cpiTurnRight = New WelmeLix.ComandPressImage()
        Me.cpiTurnLeft = New WelmeLix.ComandPressImage()
        Me.grbAngle = New System.Windows.Forms.GroupBox()
        Me.vsbAngle = New System.Windows.Forms.VScrollBar()
        Me.txtAngle = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbRotate.SuspendLayout()
        Me.grbAngle.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbRotate
        '
        Me.grbRotate.Controls.Add(Me.cpiFlipY)
        Me.grbRotate.Controls.Add(Me.cpiFlipX)
        Me.grbRotate.Controls.Add(Me.cpiTurnOver)
        Me.grbRotate.Controls.Add(Me.cpiTurnRight)
        Me.grbRotate.Controls.Add(Me.cpiTurnLeft)
        Me.grbRotate.Controls.Add(Me.grbAngle)
        Me.grbRotate.ForeColor = System.Drawing.Color.Navy
        Me.grbRotate.Location = New System.Drawing.Point(0, 0)
        Me.grbRotate.Name = "grbRotate"
        Me.grbRotate.Size = New System.Drawing.Size(120, 329)
        Me.grbRotate.TabIndex = 2
        Me.grbRotate.TabStop = False
        Me.grbRotate.Text = "Rotate"
        '
        'cpiFlipY
        '
        Me.cpiFlipY.BackColor = System.Drawing.Color.SlateGray
        Me.cpiFlipY.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiFlipY.Caption = "Flip Y"
        Me.cpiFlipY.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiFlipY.CaptionFont = Nothing
        Me.cpiFlipY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiFlipY.Image = CType(resources.GetObject("cpiFlipY.Image"), System.Drawing.Image)
        Me.cpiFlipY.Location = New System.Drawing.Point(10, 183)
        Me.cpiFlipY.Name = "cpiFlipY"
        Me.cpiFlipY.Size = New System.Drawing.Size(101, 36)
        Me.cpiFlipY.TabIndex = 13
        '
        'cpiFlipX
        '
        Me.cpiFlipX.BackColor = System.Drawing.Color.SlateGray
        Me.cpiFlipX.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiFlipX.Caption = "Flip X"
        Me.cpiFlipX.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiFlipX.CaptionFont = Nothing
        Me.cpiFlipX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiFlipX.Image = CType(resources.GetObject("cpiFlipX.Image"), System.Drawing.Image)
        Me.cpiFlipX.Location = New System.Drawing.Point(10, 147)
        Me.cpiFlipX.Name = "cpiFlipX"
        Me.cpiFlipX.Size = New System.Drawing.Size(101, 36)
        Me.cpiFlipX.TabIndex = 12
        '
        'cpiTurnOver
        '
        Me.cpiTurnOver.BackColor = System.Drawing.Color.SlateGray
        Me.cpiTurnOver.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiTurnOver.Caption = "180°"
        Me.cpiTurnOver.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiTurnOver.CaptionFont = Nothing
        Me.cpiTurnOver.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiTurnOver.Image = CType(resources.GetObject("cpiTurnOver.Image"), System.Drawing.Image)
        Me.cpiTurnOver.Location = New System.Drawing.Point(10, 111)
        Me.cpiTurnOver.Name = "cpiTurnOver"
        Me.cpiTurnOver.Size = New System.Drawing.Size(101, 36)
        Me.cpiTurnOver.TabIndex = 11
        '
        'cpiTurnRight
        '
        Me.cpiTurnRight.BackColor = System.Drawing.Color.SlateGray
        Me.cpiTurnRight.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiTurnRight.Caption = "CW 90°"
        Me.cpiTurnRight.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiTurnRight.CaptionFont = Nothing
        Me.cpiTurnRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiTurnRight.Image = CType(resources.GetObject("cpiTurnRight.Image"), System.Drawing.Image)
        Me.cpiTurnRight.Location = New System.Drawing.Point(10, 75)
        Me.cpiTurnRight.Name = "cpiTurnRight"
        Me.cpiTurnRight.Size = New System.Drawing.Size(101, 36)
        Me.cpiTurnRight.TabIndex = 10
        '
        'cpiTurnLeft
        '
        Me.cpiTurnLeft.BackColor = System.Drawing.Color.SlateGray
        Me.cpiTurnLeft.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiTurnLeft.Caption = "CCW 90°"
        Me.cpiTurnLeft.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiTurnLeft.CaptionFont = Nothing
        Me.cpiTurnLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiTurnLeft.Image = CType(resources.GetObject("cpiTurnLeft.Image"), System.Drawing.Image)
        Me.cpiTurnLeft.Location = New System.Drawing.Point(10, 39)
        Me.cpiTurnLeft.Name = "cpiTurnLeft"
        Me.cpiTurnLeft.Size = New System.Drawing.Size(101, 36)
        Me.cpiTurnLeft.TabIndex = 9
        '
        'grbAngle
        '
        Me.grbAngle.Controls.Add(Me.vsbAngle)
        Me.grbAngle.Controls.Add(Me.txtAngle)
        Me.grbAngle.Location = New System.Drawing.Point(11, 255)
        Me.grbAngle.Name = "grbAngle"
        Me.grbAngle.Size = New System.Drawing.Size(99, 55)
        Me.grbAngle.TabIndex = 8
        Me.grbAngle.TabStop = False
        Me.grbAngle.Text = "Angle"
        '
        'vsbAngle
        '
        Me.vsbAngle.LargeChange = 1
        Me.vsbAngle.Location = New System.Drawing.Point(64, 21)
        Me.vsbAngle.Maximum = 360
        Me.vsbAngle.Minimum = -1
        Me.vsbAngle.Name = "vsbAngle"
        Me.vsbAngle.Size = New System.Drawing.Size(18, 22)
        Me.vsbAngle.TabIndex = 55
        '
        'txtAngle
        '
        Me.txtAngle.BackColor = System.Drawing.Color.LightGray
        Me.txtAngle.Location = New System.Drawing.Point(24, 21)
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(35, 20)
        Me.txtAngle.TabIndex = 0
        Me.txtAngle.Text = "0"
        Me.txtAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RotateControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.grbRotate)
        Me.Name = "RotateControl"
        Me.Size = New System.Drawing.Size(123, 340)
        Me.grbRotate.ResumeLayout(False)
        Me.grbAngle.ResumeLayout(False)
        Me.grbAngle.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbRotate As GroupBox
    Friend WithEvents cpiFlipY As ComandPressImage
    Friend WithEvents cpiFlipX As ComandPressImage
    Friend WithEvents cpiTurnOver As ComandPressImage
    Friend WithEvents cpiTurnRight As ComandPressImage
    Friend WithEvents cpiTurnLeft As ComandPressImage
    Friend WithEvents grbAngle As GroupBox
    Friend WithEvents vsbAngle As VScrollBar
    Friend WithEvents txtAngle As TextBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
