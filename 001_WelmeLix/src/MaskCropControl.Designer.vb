<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaskCropControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MaskCropControl))
        Me.grbDoCrop = New System.Windows.Forms.GroupBox()
        Me.cpiDoMask = New WelmeLix.ComandPressImage()
        Me.cpiUnDo = New WelmeLix.ComandPressImage()
        Me.cpiDoCrop = New WelmeLix.ComandPressImage()
        Me.grbMaskList = New System.Windows.Forms.GroupBox()
        Me.cmbMaskType = New System.Windows.Forms.ComboBox()
        Me.lvwMaskList = New System.Windows.Forms.ListView()
        Me.ImageListMask = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbDoCrop.SuspendLayout()
        Me.grbMaskList.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbDoCrop
        '
        Me.grbDoCrop.Controls.Add(Me.cpiDoMask)
        Me.grbDoCrop.Controls.Add(Me.cpiUnDo)
        Me.grbDoCrop.Controls.Add(Me.cpiDoCrop)
        Me.grbDoCrop.ForeColor = System.Drawing.Color.Navy
        Me.grbDoCrop.Location = New System.Drawing.Point(5, 382)
        Me.grbDoCrop.Name = "grbDoCrop"
        Me.grbDoCrop.Size = New System.Drawing.Size(216, 57)
        Me.grbDoCrop.TabIndex = 11
        Me.grbDoCrop.TabStop = False
        Me.grbDoCrop.Text = "Do / Undo Mask Crop"
        '
        'cpiDoMask
        '
        Me.cpiDoMask.BackColor = System.Drawing.Color.SlateGray
        Me.cpiDoMask.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiDoMask.Caption = "Mask"
        Me.cpiDoMask.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiDoMask.CaptionFont = Nothing
        Me.cpiDoMask.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiDoMask.Image = CType(resources.GetObject("cpiDoMask.Image"), System.Drawing.Image)
        Me.cpiDoMask.Location = New System.Drawing.Point(72, 20)
        Me.cpiDoMask.Name = "cpiDoMask"
        Me.cpiDoMask.Size = New System.Drawing.Size(72, 31)
        Me.cpiDoMask.TabIndex = 7
        Me.cpiDoMask.ToolTipCaption = "Mask without Crop"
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
        Me.cpiUnDo.Location = New System.Drawing.Point(141, 20)
        Me.cpiUnDo.Name = "cpiUnDo"
        Me.cpiUnDo.Size = New System.Drawing.Size(72, 31)
        Me.cpiUnDo.TabIndex = 6
        Me.cpiUnDo.ToolTipCaption = "Undo"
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
        Me.cpiDoCrop.Location = New System.Drawing.Point(2, 20)
        Me.cpiDoCrop.Name = "cpiDoCrop"
        Me.cpiDoCrop.Size = New System.Drawing.Size(72, 31)
        Me.cpiDoCrop.TabIndex = 5
        Me.cpiDoCrop.ToolTipCaption = "Mask and Crop"
        '
        'grbMaskList
        '
        Me.grbMaskList.Controls.Add(Me.cmbMaskType)
        Me.grbMaskList.Controls.Add(Me.lvwMaskList)
        Me.grbMaskList.ForeColor = System.Drawing.Color.Navy
        Me.grbMaskList.Location = New System.Drawing.Point(6, 4)
        Me.grbMaskList.Name = "grbMaskList"
        Me.grbMaskList.Size = New System.Drawing.Size(216, 372)
        Me.grbMaskList.TabIndex = 10
        Me.grbMaskList.TabStop = False
        Me.grbMaskList.Text = "Frame Mask"
        '
        'cmbMaskType
        '
        Me.cmbMaskType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMaskType.Location = New System.Drawing.Point(48, 340)
        Me.cmbMaskType.Name = "cmbMaskType"
        Me.cmbMaskType.Size = New System.Drawing.Size(121, 21)
        Me.cmbMaskType.TabIndex = 44
        '
        'lvwMaskList
        '
        Me.lvwMaskList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lvwMaskList.HideSelection = False
        Me.lvwMaskList.LargeImageList = Me.ImageListMask
        Me.lvwMaskList.Location = New System.Drawing.Point(12, 19)
        Me.lvwMaskList.MultiSelect = False
        Me.lvwMaskList.Name = "lvwMaskList"
        Me.lvwMaskList.Size = New System.Drawing.Size(193, 309)
        Me.lvwMaskList.TabIndex = 42
        Me.lvwMaskList.UseCompatibleStateImageBehavior = False
        '
        'ImageListMask
        '
        Me.ImageListMask.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListMask.ImageSize = New System.Drawing.Size(104, 103)
        Me.ImageListMask.TransparentColor = System.Drawing.Color.Transparent
        '
        'MaskCropControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.grbDoCrop)
        Me.Controls.Add(Me.grbMaskList)
        Me.Name = "MaskCropControl"
        Me.Size = New System.Drawing.Size(231, 449)
        Me.grbDoCrop.ResumeLayout(False)
        Me.grbMaskList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbDoCrop As System.Windows.Forms.GroupBox
    Friend WithEvents cpiUnDo As WelmeLix.ComandPressImage
    Friend WithEvents cpiDoCrop As WelmeLix.ComandPressImage
    Friend WithEvents grbMaskList As System.Windows.Forms.GroupBox
    Friend WithEvents cmbMaskType As System.Windows.Forms.ComboBox
    Friend WithEvents lvwMaskList As System.Windows.Forms.ListView
    Friend WithEvents ImageListMask As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cpiDoMask As WelmeLix.ComandPressImage

End Class
