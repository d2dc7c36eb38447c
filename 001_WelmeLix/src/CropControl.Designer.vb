<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CropControl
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CropControl))
        Me.grbSetProp = New System.Windows.Forms.GroupBox()
        Me.cpiNoProp = New WelmeLix.ComandPressImage()
        Me.cpiDefaultProp = New WelmeLix.ComandPressImage()
        Me.grbProp = New System.Windows.Forms.GroupBox()
        Me.txtProp2 = New System.Windows.Forms.TextBox()
        Me.txtProp1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grbDoCrop = New System.Windows.Forms.GroupBox()
        Me.cpiUnDo = New WelmeLix.ComandPressImage()
        Me.cpiDoCrop = New WelmeLix.ComandPressImage()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbSetProp.SuspendLayout()
        Me.grbProp.SuspendLayout()
        Me.grbDoCrop.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbSetProp
        '
        Me.grbSetProp.Controls.Add(Me.cpiNoProp)
        Me.grbSetProp.Controls.Add(Me.cpiDefaultProp)
        Me.grbSetProp.Controls.Add(Me.grbProp)
        Me.grbSetProp.ForeColor = System.Drawing.Color.Navy
        Me.grbSetProp.Location = New System.Drawing.Point(2, 0)
        Me.grbSetProp.Name = "grbSetProp"
        Me.grbSetProp.Size = New System.Drawing.Size(121, 176)
        Me.grbSetProp.TabIndex = 2
        Me.grbSetProp.TabStop = False
        Me.grbSetProp.Text = "Set Proportion"
        '
        'cpiNoProp
        '
        Me.cpiNoProp.BackColor = System.Drawing.Color.SlateGray
        Me.cpiNoProp.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiNoProp.Caption = "Without Proportion"
        Me.cpiNoProp.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiNoProp.CaptionFont = Nothing
        Me.cpiNoProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiNoProp.Image = CType(resources.GetObject("cpiNoProp.Image"), System.Drawing.Image)
        Me.cpiNoProp.Location = New System.Drawing.Point(3, 64)
        Me.cpiNoProp.Name = "cpiNoProp"
        Me.cpiNoProp.Size = New System.Drawing.Size(115, 48)
        Me.cpiNoProp.TabIndex = 6
        Me.cpiNoProp.ToolTipCaption = ""
        '
        'cpiDefaultProp
        '
        Me.cpiDefaultProp.BackColor = System.Drawing.Color.SlateGray
        Me.cpiDefaultProp.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiDefaultProp.Caption = "Default Proportion"
        Me.cpiDefaultProp.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiDefaultProp.CaptionFont = Nothing
        Me.cpiDefaultProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiDefaultProp.Image = CType(resources.GetObject("cpiDefaultProp.Image"), System.Drawing.Image)
        Me.cpiDefaultProp.Location = New System.Drawing.Point(3, 16)
        Me.cpiDefaultProp.Name = "cpiDefaultProp"
        Me.cpiDefaultProp.Size = New System.Drawing.Size(115, 48)
        Me.cpiDefaultProp.TabIndex = 5
        Me.cpiDefaultProp.ToolTipCaption = ""
        '
        'grbProp
        '
        Me.grbProp.Controls.Add(Me.txtProp2)
        Me.grbProp.Controls.Add(Me.txtProp1)
        Me.grbProp.Controls.Add(Me.Label1)
        Me.grbProp.Location = New System.Drawing.Point(5, 120)
        Me.grbProp.Name = "grbProp"
        Me.grbProp.Size = New System.Drawing.Size(110, 46)
        Me.grbProp.TabIndex = 4
        Me.grbProp.TabStop = False
        Me.grbProp.Text = "Proportion"
        '
        'txtProp2
        '
        Me.txtProp2.BackColor = System.Drawing.Color.LightGray
        Me.txtProp2.Location = New System.Drawing.Point(62, 17)
        Me.txtProp2.Name = "txtProp2"
        Me.txtProp2.Size = New System.Drawing.Size(35, 20)
        Me.txtProp2.TabIndex = 1
        Me.txtProp2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtProp1
        '
        Me.txtProp1.BackColor = System.Drawing.Color.LightGray
        Me.txtProp1.Location = New System.Drawing.Point(14, 17)
        Me.txtProp1.Name = "txtProp1"
        Me.txtProp1.Size = New System.Drawing.Size(35, 20)
        Me.txtProp1.TabIndex = 0
        Me.txtProp1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(49, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "x"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grbDoCrop
        '
        Me.grbDoCrop.Controls.Add(Me.cpiUnDo)
        Me.grbDoCrop.Controls.Add(Me.cpiDoCrop)
        Me.grbDoCrop.ForeColor = System.Drawing.Color.Navy
        Me.grbDoCrop.Location = New System.Drawing.Point(2, 215)
        Me.grbDoCrop.Name = "grbDoCrop"
        Me.grbDoCrop.Size = New System.Drawing.Size(121, 120)
        Me.grbDoCrop.TabIndex = 3
        Me.grbDoCrop.TabStop = False
        Me.grbDoCrop.Text = "Do / Undo Crop"
        '
        'cpiUnDo
        '
        Me.cpiUnDo.BackColor = System.Drawing.Color.SlateGray
        Me.cpiUnDo.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiUnDo.Caption = "Undo"
        Me.cpiUnDo.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiUnDo.CaptionFont = Nothing
        Me.cpiUnDo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiUnDo.Image = CType(resources.GetObject("cpiUnDo.Image"), System.Drawing.Image)
        Me.cpiUnDo.Location = New System.Drawing.Point(3, 64)
        Me.cpiUnDo.Name = "cpiUnDo"
        Me.cpiUnDo.Size = New System.Drawing.Size(115, 48)
        Me.cpiUnDo.TabIndex = 6
        Me.cpiUnDo.ToolTipCaption = ""
        '
        'cpiDoCrop
        '
        Me.cpiDoCrop.BackColor = System.Drawing.Color.SlateGray
        Me.cpiDoCrop.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiDoCrop.Caption = "Crop"
        Me.cpiDoCrop.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiDoCrop.CaptionFont = Nothing
        Me.cpiDoCrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiDoCrop.Image = CType(resources.GetObject("cpiDoCrop.Image"), System.Drawing.Image)
        Me.cpiDoCrop.Location = New System.Drawing.Point(3, 16)
        Me.cpiDoCrop.Name = "cpiDoCrop"
        Me.cpiDoCrop.Size = New System.Drawing.Size(115, 48)
        Me.cpiDoCrop.TabIndex = 5
        Me.cpiDoCrop.ToolTipCaption = ""
        '
        'CropControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.grbDoCrop)
        Me.Controls.Add(Me.grbSetProp)
        Me.Name = "CropControl"
        Me.Size = New System.Drawing.Size(125, 341)
        Me.grbSetProp.ResumeLayout(False)
        Me.grbProp.ResumeLayout(False)
        Me.grbProp.PerformLayout()
        Me.grbDoCrop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbSetProp As System.Windows.Forms.GroupBox
    Friend WithEvents cpiNoProp As WelmeLix.ComandPressImage
    Friend WithEvents cpiDefaultProp As WelmeLix.ComandPressImage
    Friend WithEvents grbProp As System.Windows.Forms.GroupBox
    Friend WithEvents txtProp2 As System.Windows.Forms.TextBox
    Friend WithEvents txtProp1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grbDoCrop As System.Windows.Forms.GroupBox
    Friend WithEvents cpiUnDo As WelmeLix.ComandPressImage
    Friend WithEvents cpiDoCrop As WelmeLix.ComandPressImage
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
