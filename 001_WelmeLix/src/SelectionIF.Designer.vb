<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectionIF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectionIF))
        Me.grbShapeList = New System.Windows.Forms.GroupBox()
        Me.lvwShapeList = New System.Windows.Forms.ListView()
        Me.ImageListShape = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlObjectSelect = New System.Windows.Forms.Panel()
        Me.btnRemoveSelection = New System.Windows.Forms.Button()
        Me.lblSensColor = New System.Windows.Forms.Label()
        Me.trbColorRange = New System.Windows.Forms.TrackBar()
        Me.grbSelMode = New System.Windows.Forms.GroupBox()
        Me.rbSelectObject = New System.Windows.Forms.RadioButton()
        Me.rbUnselectObject = New System.Windows.Forms.RadioButton()
        Me.grbMaskList = New System.Windows.Forms.GroupBox()
        Me.cmbMaskType = New System.Windows.Forms.ComboBox()
        Me.lvwMaskList = New System.Windows.Forms.ListView()
        Me.ImageListMask = New System.Windows.Forms.ImageList(Me.components)
        Me.grbSelectArea = New System.Windows.Forms.GroupBox()
        Me.grbSelectToolStrip = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbLasso = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteSelection = New System.Windows.Forms.ToolStripButton()
        Me.tsbObject = New System.Windows.Forms.ToolStripButton()
        Me.tsbColorSelect = New System.Windows.Forms.ToolStripButton()
        Me.tsAreaSelect1 = New System.Windows.Forms.ToolStrip()
        Me.tsbHolePicture = New System.Windows.Forms.ToolStripButton()
        Me.tsbFrame = New System.Windows.Forms.ToolStripButton()
        Me.tsbMask = New System.Windows.Forms.ToolStripButton()
        Me.tsbShapeFrame = New System.Windows.Forms.ToolStripButton()
        Me.grbFeather = New System.Windows.Forms.GroupBox()
        Me.trbFeather = New System.Windows.Forms.TrackBar()
        Me.grbInverse = New System.Windows.Forms.GroupBox()
        Me.chbInverse = New System.Windows.Forms.CheckBox()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.grbShapeList.SuspendLayout()
        Me.pnlObjectSelect.SuspendLayout()
        CType(Me.trbColorRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbSelMode.SuspendLayout()
        Me.grbMaskList.SuspendLayout()
        Me.grbSelectArea.SuspendLayout()
        Me.grbSelectToolStrip.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.tsAreaSelect1.SuspendLayout()
        Me.grbFeather.SuspendLayout()
        CType(Me.trbFeather, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbInverse.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbShapeList
        '
        Me.grbShapeList.Controls.Add(Me.lvwShapeList)
        Me.grbShapeList.Location = New System.Drawing.Point(30, 173)
        Me.grbShapeList.Name = "grbShapeList"
        Me.grbShapeList.Size = New System.Drawing.Size(200, 184)
        Me.grbShapeList.TabIndex = 10
        Me.grbShapeList.TabStop = False
        Me.grbShapeList.Text = "Shape List"
        Me.grbShapeList.Visible = False
        '
        'lvwShapeList
        '
        Me.lvwShapeList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lvwShapeList.HideSelection = False
        Me.lvwShapeList.LargeImageList = Me.ImageListShape
        Me.lvwShapeList.Location = New System.Drawing.Point(19, 24)
        Me.lvwShapeList.MultiSelect = False
        Me.lvwShapeList.Name = "lvwShapeList"
        Me.lvwShapeList.Size = New System.Drawing.Size(163, 152)
        Me.lvwShapeList.TabIndex = 42
        Me.lvwShapeList.UseCompatibleStateImageBehavior = False
        '
        'ImageListShape
        '
        Me.ImageListShape.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListShape.ImageSize = New System.Drawing.Size(100, 100)
        Me.ImageListShape.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlObjectSelect
        '
        Me.pnlObjectSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlObjectSelect.Controls.Add(Me.btnRemoveSelection)
        Me.pnlObjectSelect.Controls.Add(Me.lblSensColor)
        Me.pnlObjectSelect.Controls.Add(Me.trbColorRange)
        Me.pnlObjectSelect.Controls.Add(Me.grbSelMode)
        Me.pnlObjectSelect.Location = New System.Drawing.Point(22, 167)
        Me.pnlObjectSelect.Name = "pnlObjectSelect"
        Me.pnlObjectSelect.Size = New System.Drawing.Size(216, 192)
        Me.pnlObjectSelect.TabIndex = 11
        Me.pnlObjectSelect.Visible = False
        '
        'btnRemoveSelection
        '
        Me.btnRemoveSelection.BackColor = System.Drawing.Color.Silver
        Me.btnRemoveSelection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemoveSelection.Location = New System.Drawing.Point(53, 148)
        Me.btnRemoveSelection.Name = "btnRemoveSelection"
        Me.btnRemoveSelection.Size = New System.Drawing.Size(109, 24)
        Me.btnRemoveSelection.TabIndex = 38
        Me.btnRemoveSelection.Text = "Remove Selection"
        Me.btnRemoveSelection.UseVisualStyleBackColor = False
        '
        'lblSensColor
        '
        Me.lblSensColor.AutoSize = True
        Me.lblSensColor.Location = New System.Drawing.Point(31, 87)
        Me.lblSensColor.Name = "lblSensColor"
        Me.lblSensColor.Size = New System.Drawing.Size(97, 13)
        Me.lblSensColor.TabIndex = 37
        Me.lblSensColor.Text = "Sensitivity of colors"
        '
        'trbColorRange
        '
        Me.trbColorRange.Location = New System.Drawing.Point(23, 103)
        Me.trbColorRange.Maximum = 50
        Me.trbColorRange.Name = "trbColorRange"
        Me.trbColorRange.Size = New System.Drawing.Size(168, 42)
        Me.trbColorRange.TabIndex = 36
        Me.trbColorRange.TickFrequency = 5
        Me.trbColorRange.Value = 20
        '
        'grbSelMode
        '
        Me.grbSelMode.Controls.Add(Me.rbSelectObject)
        Me.grbSelMode.Controls.Add(Me.rbUnselectObject)
        Me.grbSelMode.Location = New System.Drawing.Point(7, 7)
        Me.grbSelMode.Name = "grbSelMode"
        Me.grbSelMode.Size = New System.Drawing.Size(200, 72)
        Me.grbSelMode.TabIndex = 8
        Me.grbSelMode.TabStop = False
        Me.grbSelMode.Text = "Selection Mode"
        '
        'rbSelectObject
        '
        Me.rbSelectObject.Checked = True
        Me.rbSelectObject.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSelectObject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rbSelectObject.ForeColor = System.Drawing.Color.DarkBlue
        Me.rbSelectObject.Location = New System.Drawing.Point(56, 25)
        Me.rbSelectObject.Name = "rbSelectObject"
        Me.rbSelectObject.Size = New System.Drawing.Size(112, 16)
        Me.rbSelectObject.TabIndex = 6
        Me.rbSelectObject.TabStop = True
        Me.rbSelectObject.Text = "Select"
        '
        'rbUnselectObject
        '
        Me.rbUnselectObject.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbUnselectObject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rbUnselectObject.ForeColor = System.Drawing.Color.DarkBlue
        Me.rbUnselectObject.Location = New System.Drawing.Point(56, 46)
        Me.rbUnselectObject.Name = "rbUnselectObject"
        Me.rbUnselectObject.Size = New System.Drawing.Size(112, 16)
        Me.rbUnselectObject.TabIndex = 7
        Me.rbUnselectObject.Text = "Unselect"
        '
        'grbMaskList
        '
        Me.grbMaskList.Controls.Add(Me.cmbMaskType)
        Me.grbMaskList.Controls.Add(Me.lvwMaskList)
        Me.grbMaskList.Location = New System.Drawing.Point(19, 161)
        Me.grbMaskList.Name = "grbMaskList"
        Me.grbMaskList.Size = New System.Drawing.Size(223, 200)
        Me.grbMaskList.TabIndex = 9
        Me.grbMaskList.TabStop = False
        Me.grbMaskList.Text = "Mask List"
        Me.grbMaskList.Visible = False
        '
        'cmbMaskType
        '
        Me.cmbMaskType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMaskType.Location = New System.Drawing.Point(59, 168)
        Me.cmbMaskType.Name = "cmbMaskType"
        Me.cmbMaskType.Size = New System.Drawing.Size(104, 21)
        Me.cmbMaskType.TabIndex = 44
        '
        'lvwMaskList
        '
        Me.lvwMaskList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lvwMaskList.LargeImageList = Me.ImageListMask
        Me.lvwMaskList.Location = New System.Drawing.Point(27, 18)
        Me.lvwMaskList.MultiSelect = False
        Me.lvwMaskList.Name = "lvwMaskList"
        Me.lvwMaskList.Size = New System.Drawing.Size(168, 144)
        Me.lvwMaskList.TabIndex = 42
        Me.lvwMaskList.UseCompatibleStateImageBehavior = False
        '
        'ImageListMask
        '
        Me.ImageListMask.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListMask.ImageSize = New System.Drawing.Size(104, 103)
        Me.ImageListMask.TransparentColor = System.Drawing.Color.Transparent
        '
        'grbSelectArea
        '
        Me.grbSelectArea.Controls.Add(Me.grbSelectToolStrip)
        Me.grbSelectArea.Controls.Add(Me.grbFeather)
        Me.grbSelectArea.Controls.Add(Me.grbInverse)
        Me.grbSelectArea.Location = New System.Drawing.Point(19, 2)
        Me.grbSelectArea.Name = "grbSelectArea"
        Me.grbSelectArea.Size = New System.Drawing.Size(223, 152)
        Me.grbSelectArea.TabIndex = 8
        Me.grbSelectArea.TabStop = False
        Me.grbSelectArea.Text = "Select  Area"
        '
        'grbSelectToolStrip
        '
        Me.grbSelectToolStrip.Controls.Add(Me.Panel2)
        Me.grbSelectToolStrip.Controls.Add(Me.ToolStrip1)
        Me.grbSelectToolStrip.Controls.Add(Me.tsAreaSelect1)
        Me.grbSelectToolStrip.Location = New System.Drawing.Point(36, 16)
        Me.grbSelectToolStrip.Name = "grbSelectToolStrip"
        Me.grbSelectToolStrip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grbSelectToolStrip.Size = New System.Drawing.Size(151, 80)
        Me.grbSelectToolStrip.TabIndex = 50
        Me.grbSelectToolStrip.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Location = New System.Drawing.Point(147, 7)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(2, 85)
        Me.Panel2.TabIndex = 38
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Silver
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLasso, Me.tsbDeleteSelection, Me.tsbObject, Me.tsbColorSelect})
        Me.ToolStrip1.Location = New System.Drawing.Point(2, 42)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(147, 36)
        Me.ToolStrip1.TabIndex = 39
        '
        'tsbLasso
        '
        Me.tsbLasso.AutoSize = False
        Me.tsbLasso.CheckOnClick = True
        Me.tsbLasso.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLasso.Font = New System.Drawing.Font("Rod", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbLasso.Image = CType(resources.GetObject("tsbLasso.Image"), System.Drawing.Image)
        Me.tsbLasso.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLasso.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLasso.Name = "tsbLasso"
        Me.tsbLasso.Size = New System.Drawing.Size(36, 33)
        Me.tsbLasso.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tsbLasso.ToolTipText = "Free Selection"
        '
        'tsbDeleteSelection
        '
        Me.tsbDeleteSelection.AutoSize = False
        Me.tsbDeleteSelection.CheckOnClick = True
        Me.tsbDeleteSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteSelection.Font = New System.Drawing.Font("Rod", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbDeleteSelection.Image = CType(resources.GetObject("tsbDeleteSelection.Image"), System.Drawing.Image)
        Me.tsbDeleteSelection.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbDeleteSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteSelection.Name = "tsbDeleteSelection"
        Me.tsbDeleteSelection.Size = New System.Drawing.Size(36, 33)
        Me.tsbDeleteSelection.ToolTipText = "Delete Selection"
        '
        'tsbObject
        '
        Me.tsbObject.AutoSize = False
        Me.tsbObject.CheckOnClick = True
        Me.tsbObject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbObject.Image = CType(resources.GetObject("tsbObject.Image"), System.Drawing.Image)
        Me.tsbObject.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbObject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbObject.Name = "tsbObject"
        Me.tsbObject.Size = New System.Drawing.Size(36, 33)
        Me.tsbObject.ToolTipText = "Object Selection"
        '
        'tsbColorSelect
        '
        Me.tsbColorSelect.AutoSize = False
        Me.tsbColorSelect.CheckOnClick = True
        Me.tsbColorSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbColorSelect.Image = CType(resources.GetObject("tsbColorSelect.Image"), System.Drawing.Image)
        Me.tsbColorSelect.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbColorSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbColorSelect.Name = "tsbColorSelect"
        Me.tsbColorSelect.Size = New System.Drawing.Size(36, 33)
        Me.tsbColorSelect.ToolTipText = "Color Selection"
        '
        'tsAreaSelect1
        '
        Me.tsAreaSelect1.AutoSize = False
        Me.tsAreaSelect1.BackColor = System.Drawing.Color.Silver
        Me.tsAreaSelect1.CanOverflow = False
        Me.tsAreaSelect1.Dock = System.Windows.Forms.DockStyle.None
        Me.tsAreaSelect1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsAreaSelect1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbHolePicture, Me.tsbFrame, Me.tsbMask, Me.tsbShapeFrame})
        Me.tsAreaSelect1.Location = New System.Drawing.Point(2, 7)
        Me.tsAreaSelect1.Name = "tsAreaSelect1"
        Me.tsAreaSelect1.Size = New System.Drawing.Size(147, 36)
        Me.tsAreaSelect1.TabIndex = 36
        '
        'tsbHolePicture
        '
        Me.tsbHolePicture.AutoSize = False
        Me.tsbHolePicture.Checked = True
        Me.tsbHolePicture.CheckOnClick = True
        Me.tsbHolePicture.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbHolePicture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHolePicture.Font = New System.Drawing.Font("Rod", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbHolePicture.Image = CType(resources.GetObject("tsbHolePicture.Image"), System.Drawing.Image)
        Me.tsbHolePicture.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbHolePicture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHolePicture.Name = "tsbHolePicture"
        Me.tsbHolePicture.Size = New System.Drawing.Size(36, 33)
        Me.tsbHolePicture.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tsbHolePicture.ToolTipText = "Whole Picture"
        '
        'tsbFrame
        '
        Me.tsbFrame.AutoSize = False
        Me.tsbFrame.CheckOnClick = True
        Me.tsbFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFrame.Font = New System.Drawing.Font("Rod", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbFrame.Image = CType(resources.GetObject("tsbFrame.Image"), System.Drawing.Image)
        Me.tsbFrame.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFrame.Name = "tsbFrame"
        Me.tsbFrame.Size = New System.Drawing.Size(36, 33)
        Me.tsbFrame.ToolTipText = "Frame"
        '
        'tsbMask
        '
        Me.tsbMask.AutoSize = False
        Me.tsbMask.CheckOnClick = True
        Me.tsbMask.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMask.Image = CType(resources.GetObject("tsbMask.Image"), System.Drawing.Image)
        Me.tsbMask.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbMask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMask.Name = "tsbMask"
        Me.tsbMask.Size = New System.Drawing.Size(36, 33)
        Me.tsbMask.ToolTipText = "Mask"
        '
        'tsbShapeFrame
        '
        Me.tsbShapeFrame.AutoSize = False
        Me.tsbShapeFrame.CheckOnClick = True
        Me.tsbShapeFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShapeFrame.Image = CType(resources.GetObject("tsbShapeFrame.Image"), System.Drawing.Image)
        Me.tsbShapeFrame.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbShapeFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShapeFrame.Name = "tsbShapeFrame"
        Me.tsbShapeFrame.Size = New System.Drawing.Size(36, 33)
        Me.tsbShapeFrame.ToolTipText = "Shape Frame"
        '
        'grbFeather
        '
        Me.grbFeather.Controls.Add(Me.trbFeather)
        Me.grbFeather.ForeColor = System.Drawing.Color.DarkBlue
        Me.grbFeather.Location = New System.Drawing.Point(6, 104)
        Me.grbFeather.Name = "grbFeather"
        Me.grbFeather.Size = New System.Drawing.Size(90, 43)
        Me.grbFeather.TabIndex = 5
        Me.grbFeather.TabStop = False
        Me.grbFeather.Text = "Feathering"
        Me.grbFeather.Visible = False
        '
        'trbFeather
        '
        Me.trbFeather.AutoSize = False
        Me.trbFeather.Location = New System.Drawing.Point(2, 16)
        Me.trbFeather.Minimum = 1
        Me.trbFeather.Name = "trbFeather"
        Me.trbFeather.Size = New System.Drawing.Size(85, 20)
        Me.trbFeather.TabIndex = 0
        Me.trbFeather.Value = 3
        '
        'grbInverse
        '
        Me.grbInverse.Controls.Add(Me.chbInverse)
        Me.grbInverse.Location = New System.Drawing.Point(52, 110)
        Me.grbInverse.Name = "grbInverse"
        Me.grbInverse.Size = New System.Drawing.Size(119, 28)
        Me.grbInverse.TabIndex = 3
        Me.grbInverse.TabStop = False
        '
        'chbInverse
        '
        Me.chbInverse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chbInverse.ForeColor = System.Drawing.Color.DarkBlue
        Me.chbInverse.Location = New System.Drawing.Point(4, 9)
        Me.chbInverse.Name = "chbInverse"
        Me.chbInverse.Size = New System.Drawing.Size(108, 16)
        Me.chbInverse.TabIndex = 0
        Me.chbInverse.Text = "Inverse"
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "")
        Me.ImageList.Images.SetKeyName(1, "")
        Me.ImageList.Images.SetKeyName(2, "")
        Me.ImageList.Images.SetKeyName(3, "")
        Me.ImageList.Images.SetKeyName(4, "")
        Me.ImageList.Images.SetKeyName(5, "")
        Me.ImageList.Images.SetKeyName(6, "")
        Me.ImageList.Images.SetKeyName(7, "")
        Me.ImageList.Images.SetKeyName(8, "")
        '
        'SelectionIF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.grbShapeList)
        Me.Controls.Add(Me.pnlObjectSelect)
        Me.Controls.Add(Me.grbMaskList)
        Me.Controls.Add(Me.grbSelectArea)
        Me.Name = "SelectionIF"
        Me.Size = New System.Drawing.Size(260, 407)
        Me.grbShapeList.ResumeLayout(False)
        Me.pnlObjectSelect.ResumeLayout(False)
        Me.pnlObjectSelect.PerformLayout()
        CType(Me.trbColorRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbSelMode.ResumeLayout(False)
        Me.grbMaskList.ResumeLayout(False)
        Me.grbSelectArea.ResumeLayout(False)
        Me.grbSelectToolStrip.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tsAreaSelect1.ResumeLayout(False)
        Me.tsAreaSelect1.PerformLayout()
        Me.grbFeather.ResumeLayout(False)
        CType(Me.trbFeather, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbInverse.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbShapeList As Windows.Forms.GroupBox
    Friend WithEvents lvwShapeList As Windows.Forms.ListView
    Friend WithEvents pnlObjectSelect As Windows.Forms.Panel
    Friend WithEvents btnRemoveSelection As Windows.Forms.Button
    Friend WithEvents lblSensColor As Windows.Forms.Label
    Friend WithEvents trbColorRange As Windows.Forms.TrackBar
    Friend WithEvents grbSelMode As Windows.Forms.GroupBox
    Friend WithEvents rbSelectObject As Windows.Forms.RadioButton
    Friend WithEvents rbUnselectObject As Windows.Forms.RadioButton
    Friend WithEvents grbMaskList As Windows.Forms.GroupBox
    Friend WithEvents cmbMaskType As Windows.Forms.ComboBox
    Friend WithEvents lvwMaskList As Windows.Forms.ListView
    Friend WithEvents grbSelectArea As Windows.Forms.GroupBox
    Friend WithEvents grbFeather As Windows.Forms.GroupBox
    Friend WithEvents trbFeather As Windows.Forms.TrackBar
    Friend WithEvents grbInverse As Windows.Forms.GroupBox
    Friend WithEvents chbInverse As Windows.Forms.CheckBox
    Friend WithEvents ImageListMask As Windows.Forms.ImageList
    Friend WithEvents ImageListShape As Windows.Forms.ImageList
    Friend WithEvents ImageList As Windows.Forms.ImageList
    Friend WithEvents grbSelectToolStrip As Windows.Forms.GroupBox
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As Windows.Forms.ToolStrip
    Friend WithEvents tsbLasso As Windows.Forms.ToolStripButton
    Friend WithEvents tsbDeleteSelection As Windows.Forms.ToolStripButton
    Friend WithEvents tsbObject As Windows.Forms.ToolStripButton
    Friend WithEvents tsbColorSelect As Windows.Forms.ToolStripButton
    Friend WithEvents tsAreaSelect1 As Windows.Forms.ToolStrip
    Friend WithEvents tsbHolePicture As Windows.Forms.ToolStripButton
    Friend WithEvents tsbFrame As Windows.Forms.ToolStripButton
    Friend WithEvents tsbMask As Windows.Forms.ToolStripButton
    Friend WithEvents tsbShapeFrame As Windows.Forms.ToolStripButton
End Class
