<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewAlbumWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewAlbumWizard))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlStep1 = New System.Windows.Forms.Panel()
        Me.lblDescriptionCaption = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblDirection = New System.Windows.Forms.Label()
        Me.cmbAlbumDirection = New System.Windows.Forms.ComboBox()
        Me.pnlProd0 = New System.Windows.Forms.Panel()
        Me.pnlVert30_40 = New System.Windows.Forms.Panel()
        Me.lnlVert30_40 = New System.Windows.Forms.LinkLabel()
        Me.rbtVert30_40 = New System.Windows.Forms.RadioButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlHorz40_30 = New System.Windows.Forms.Panel()
        Me.rbtHorz40_30 = New System.Windows.Forms.RadioButton()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.lnlHorz40_30 = New System.Windows.Forms.LinkLabel()
        Me.pnlHorz45_30 = New System.Windows.Forms.Panel()
        Me.rbtHorz45_30 = New System.Windows.Forms.RadioButton()
        Me.lnlHorz45_30 = New System.Windows.Forms.LinkLabel()
        Me.pnlVert1 = New System.Windows.Forms.Panel()
        Me.rbtVert1 = New System.Windows.Forms.RadioButton()
        Me.lnlVert1 = New System.Windows.Forms.LinkLabel()
        Me.pnlHorz2 = New System.Windows.Forms.Panel()
        Me.rbtHorz2 = New System.Windows.Forms.RadioButton()
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.lnlHorz2 = New System.Windows.Forms.LinkLabel()
        Me.pnlHorz1 = New System.Windows.Forms.Panel()
        Me.rbtHorz1 = New System.Windows.Forms.RadioButton()
        Me.lnlHorz1 = New System.Windows.Forms.LinkLabel()
        Me.numNumberOfPages = New System.Windows.Forms.NumericUpDown()
        Me.chkLastPage = New System.Windows.Forms.CheckBox()
        Me.chkFirstPage = New System.Windows.Forms.CheckBox()
        Me.cmbProducts = New System.Windows.Forms.ComboBox()
        Me.lblNumberofpages = New System.Windows.Forms.Label()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.txtPhotographer = New System.Windows.Forms.TextBox()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlStep1.SuspendLayout()
        Me.pnlProd0.SuspendLayout()
        Me.pnlVert30_40.SuspendLayout()
        Me.pnlHorz40_30.SuspendLayout()
        Me.pnlHorz45_30.SuspendLayout()
        Me.pnlVert1.SuspendLayout()
        Me.pnlHorz2.SuspendLayout()
        Me.pnlHorz1.SuspendLayout()
        CType(Me.numNumberOfPages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(458, 673)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 29)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Enabled = False
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(286, 673)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(87, 29)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(10, 696)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(797, 3)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        '
        'pnlStep1
        '
        Me.pnlStep1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStep1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStep1.Controls.Add(Me.lblDescriptionCaption)
        Me.pnlStep1.Controls.Add(Me.lblDescription)
        Me.pnlStep1.Controls.Add(Me.lblDirection)
        Me.pnlStep1.Controls.Add(Me.cmbAlbumDirection)
        Me.pnlStep1.Controls.Add(Me.pnlProd0)
        Me.pnlStep1.Controls.Add(Me.numNumberOfPages)
        Me.pnlStep1.Controls.Add(Me.chkLastPage)
        Me.pnlStep1.Controls.Add(Me.chkFirstPage)
        Me.pnlStep1.Controls.Add(Me.cmbProducts)
        Me.pnlStep1.Controls.Add(Me.lblNumberofpages)
        Me.pnlStep1.Controls.Add(Me.dtpDate)
        Me.pnlStep1.Controls.Add(Me.txtPhotographer)
        Me.pnlStep1.Controls.Add(Me.txtLocation)
        Me.pnlStep1.Controls.Add(Me.txtName)
        Me.pnlStep1.Controls.Add(Me.Label8)
        Me.pnlStep1.Controls.Add(Me.Label7)
        Me.pnlStep1.Controls.Add(Me.Label6)
        Me.pnlStep1.Controls.Add(Me.Label4)
        Me.pnlStep1.Controls.Add(Me.Label1)
        Me.pnlStep1.Location = New System.Drawing.Point(1, 0)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(815, 807)
        Me.pnlStep1.TabIndex = 31
        '
        'lblDescriptionCaption
        '
        Me.lblDescriptionCaption.AutoSize = True
        Me.lblDescriptionCaption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDescriptionCaption.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescriptionCaption.Location = New System.Drawing.Point(74, 564)
        Me.lblDescriptionCaption.Name = "lblDescriptionCaption"
        Me.lblDescriptionCaption.Size = New System.Drawing.Size(94, 18)
        Me.lblDescriptionCaption.TabIndex = 83
        Me.lblDescriptionCaption.Text = "Description:"
        Me.lblDescriptionCaption.Visible = False
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDescription.Location = New System.Drawing.Point(74, 586)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(96, 17)
        Me.lblDescription.TabIndex = 82
        Me.lblDescription.Text = "lblDescription"
        '
        'lblDirection
        '
        Me.lblDirection.AutoSize = True
        Me.lblDirection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDirection.Location = New System.Drawing.Point(219, 526)
        Me.lblDirection.Name = "lblDirection"
        Me.lblDirection.Size = New System.Drawing.Size(104, 17)
        Me.lblDirection.TabIndex = 81
        Me.lblDirection.Text = "Album dirction:"
        '
        'cmbAlbumDirection
        '
        Me.cmbAlbumDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAlbumDirection.FormattingEnabled = True
        Me.cmbAlbumDirection.Items.AddRange(New Object() {"Left to Right", "Right to Left"})
        Me.cmbAlbumDirection.Location = New System.Drawing.Point(360, 518)
        Me.cmbAlbumDirection.Name = "cmbAlbumDirection"
        Me.cmbAlbumDirection.Size = New System.Drawing.Size(142, 25)
        Me.cmbAlbumDirection.TabIndex = 80
        '
        'pnlProd0
        '
        Me.pnlProd0.Controls.Add(Me.pnlVert30_40)
        Me.pnlProd0.Controls.Add(Me.pnlHorz40_30)
        Me.pnlProd0.Controls.Add(Me.pnlHorz45_30)
        Me.pnlProd0.Controls.Add(Me.pnlVert1)
        Me.pnlProd0.Controls.Add(Me.pnlHorz2)
        Me.pnlProd0.Controls.Add(Me.pnlHorz1)
        Me.pnlProd0.Location = New System.Drawing.Point(12, 49)
        Me.pnlProd0.Name = "pnlProd0"
        Me.pnlProd0.Size = New System.Drawing.Size(776, 166)
        Me.pnlProd0.TabIndex = 71
        '
        'pnlVert30_40
        '
        Me.pnlVert30_40.Controls.Add(Me.lnlVert30_40)
        Me.pnlVert30_40.Controls.Add(Me.rbtVert30_40)
        Me.pnlVert30_40.Location = New System.Drawing.Point(643, 12)
        Me.pnlVert30_40.Name = "pnlVert30_40"
        Me.pnlVert30_40.Size = New System.Drawing.Size(126, 142)
        Me.pnlVert30_40.TabIndex = 86
        '
        'lnlVert30_40
        '
        Me.lnlVert30_40.AutoSize = True
        Me.lnlVert30_40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnlVert30_40.Location = New System.Drawing.Point(24, 114)
        Me.lnlVert30_40.Name = "lnlVert30_40"
        Me.lnlVert30_40.Size = New System.Drawing.Size(79, 17)
        Me.lnlVert30_40.TabIndex = 82
        Me.lnlVert30_40.TabStop = True
        Me.lnlVert30_40.Tag = "1"
        Me.lnlVert30_40.Text = "Vertical 3:4"
        Me.lnlVert30_40.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnlVert30_40.VisitedLinkColor = System.Drawing.Color.Red
        '
        'rbtVert30_40
        '
        Me.rbtVert30_40.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtVert30_40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtVert30_40.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.rbtVert30_40.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbtVert30_40.ImageIndex = 0
        Me.rbtVert30_40.ImageList = Me.ImageList1
        Me.rbtVert30_40.Location = New System.Drawing.Point(10, 4)
        Me.rbtVert30_40.Name = "rbtVert30_40"
        Me.rbtVert30_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbtVert30_40.Size = New System.Drawing.Size(112, 107)
        Me.rbtVert30_40.TabIndex = 81
        Me.rbtVert30_40.Tag = "1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'pnlHorz40_30
        '
        Me.pnlHorz40_30.Controls.Add(Me.rbtHorz40_30)
        Me.pnlHorz40_30.Controls.Add(Me.lnlHorz40_30)
        Me.pnlHorz40_30.Location = New System.Drawing.Point(388, 12)
        Me.pnlHorz40_30.Name = "pnlHorz40_30"
        Me.pnlHorz40_30.Size = New System.Drawing.Size(126, 142)
        Me.pnlHorz40_30.TabIndex = 85
        '
        'rbtHorz40_30
        '
        Me.rbtHorz40_30.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtHorz40_30.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtHorz40_30.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.rbtHorz40_30.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbtHorz40_30.ImageIndex = 0
        Me.rbtHorz40_30.ImageList = Me.ImageList2
        Me.rbtHorz40_30.Location = New System.Drawing.Point(7, 4)
        Me.rbtHorz40_30.Name = "rbtHorz40_30"
        Me.rbtHorz40_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbtHorz40_30.Size = New System.Drawing.Size(112, 107)
        Me.rbtHorz40_30.TabIndex = 37
        Me.rbtHorz40_30.Tag = "2"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        '
        'lnlHorz40_30
        '
        Me.lnlHorz40_30.AutoSize = True
        Me.lnlHorz40_30.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnlHorz40_30.Location = New System.Drawing.Point(15, 114)
        Me.lnlHorz40_30.Name = "lnlHorz40_30"
        Me.lnlHorz40_30.Size = New System.Drawing.Size(97, 17)
        Me.lnlHorz40_30.TabIndex = 60
        Me.lnlHorz40_30.TabStop = True
        Me.lnlHorz40_30.Tag = "2"
        Me.lnlHorz40_30.Text = "Horizontal 4:3"
        Me.lnlHorz40_30.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnlHorz40_30.VisitedLinkColor = System.Drawing.Color.Red
        '
        'pnlHorz45_30
        '
        Me.pnlHorz45_30.Controls.Add(Me.rbtHorz45_30)
        Me.pnlHorz45_30.Controls.Add(Me.lnlHorz45_30)
        Me.pnlHorz45_30.Location = New System.Drawing.Point(516, 12)
        Me.pnlHorz45_30.Name = "pnlHorz45_30"
        Me.pnlHorz45_30.Size = New System.Drawing.Size(126, 142)
        Me.pnlHorz45_30.TabIndex = 84
        '
        'rbtHorz45_30
        '
        Me.rbtHorz45_30.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtHorz45_30.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtHorz45_30.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.rbtHorz45_30.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbtHorz45_30.ImageIndex = 0
        Me.rbtHorz45_30.ImageList = Me.ImageList2
        Me.rbtHorz45_30.Location = New System.Drawing.Point(7, 4)
        Me.rbtHorz45_30.Name = "rbtHorz45_30"
        Me.rbtHorz45_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbtHorz45_30.Size = New System.Drawing.Size(112, 107)
        Me.rbtHorz45_30.TabIndex = 37
        Me.rbtHorz45_30.Tag = "2"
        '
        'lnlHorz45_30
        '
        Me.lnlHorz45_30.AutoSize = True
        Me.lnlHorz45_30.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnlHorz45_30.Location = New System.Drawing.Point(15, 114)
        Me.lnlHorz45_30.Name = "lnlHorz45_30"
        Me.lnlHorz45_30.Size = New System.Drawing.Size(97, 17)
        Me.lnlHorz45_30.TabIndex = 60
        Me.lnlHorz45_30.TabStop = True
        Me.lnlHorz45_30.Tag = "2"
        Me.lnlHorz45_30.Text = "Horizontal 3:2"
        Me.lnlHorz45_30.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnlHorz45_30.VisitedLinkColor = System.Drawing.Color.Red
        '
        'pnlVert1
        '
        Me.pnlVert1.Controls.Add(Me.rbtVert1)
        Me.pnlVert1.Controls.Add(Me.lnlVert1)
        Me.pnlVert1.Location = New System.Drawing.Point(261, 12)
        Me.pnlVert1.Name = "pnlVert1"
        Me.pnlVert1.Size = New System.Drawing.Size(126, 142)
        Me.pnlVert1.TabIndex = 83
        '
        'rbtVert1
        '
        Me.rbtVert1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtVert1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtVert1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.rbtVert1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbtVert1.ImageIndex = 0
        Me.rbtVert1.ImageList = Me.ImageList1
        Me.rbtVert1.Location = New System.Drawing.Point(10, 4)
        Me.rbtVert1.Name = "rbtVert1"
        Me.rbtVert1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbtVert1.Size = New System.Drawing.Size(112, 107)
        Me.rbtVert1.TabIndex = 81
        Me.rbtVert1.Tag = "1"
        '
        'lnlVert1
        '
        Me.lnlVert1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnlVert1.Location = New System.Drawing.Point(10, 114)
        Me.lnlVert1.Name = "lnlVert1"
        Me.lnlVert1.Size = New System.Drawing.Size(112, 24)
        Me.lnlVert1.TabIndex = 82
        Me.lnlVert1.TabStop = True
        Me.lnlVert1.Tag = "1"
        Me.lnlVert1.Text = "Vertical"
        Me.lnlVert1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnlVert1.VisitedLinkColor = System.Drawing.Color.Red
        '
        'pnlHorz2
        '
        Me.pnlHorz2.Controls.Add(Me.rbtHorz2)
        Me.pnlHorz2.Controls.Add(Me.lnlHorz2)
        Me.pnlHorz2.Location = New System.Drawing.Point(134, 12)
        Me.pnlHorz2.Name = "pnlHorz2"
        Me.pnlHorz2.Size = New System.Drawing.Size(126, 142)
        Me.pnlHorz2.TabIndex = 80
        '
        'rbtHorz2
        '
        Me.rbtHorz2.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtHorz2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtHorz2.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.rbtHorz2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbtHorz2.ImageIndex = 0
        Me.rbtHorz2.ImageList = Me.ImageList3
        Me.rbtHorz2.Location = New System.Drawing.Point(15, 4)
        Me.rbtHorz2.Name = "rbtHorz2"
        Me.rbtHorz2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbtHorz2.Size = New System.Drawing.Size(97, 107)
        Me.rbtHorz2.TabIndex = 38
        Me.rbtHorz2.Tag = "3"
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "")
        '
        'lnlHorz2
        '
        Me.lnlHorz2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnlHorz2.Location = New System.Drawing.Point(9, 114)
        Me.lnlHorz2.Name = "lnlHorz2"
        Me.lnlHorz2.Size = New System.Drawing.Size(112, 24)
        Me.lnlHorz2.TabIndex = 61
        Me.lnlHorz2.TabStop = True
        Me.lnlHorz2.Tag = "3"
        Me.lnlHorz2.Text = "Square"
        Me.lnlHorz2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnlHorz2.VisitedLinkColor = System.Drawing.Color.Red
        '
        'pnlHorz1
        '
        Me.pnlHorz1.Controls.Add(Me.rbtHorz1)
        Me.pnlHorz1.Controls.Add(Me.lnlHorz1)
        Me.pnlHorz1.Location = New System.Drawing.Point(7, 12)
        Me.pnlHorz1.Name = "pnlHorz1"
        Me.pnlHorz1.Size = New System.Drawing.Size(126, 142)
        Me.pnlHorz1.TabIndex = 80
        '
        'rbtHorz1
        '
        Me.rbtHorz1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtHorz1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtHorz1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.rbtHorz1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbtHorz1.ImageIndex = 0
        Me.rbtHorz1.ImageList = Me.ImageList2
        Me.rbtHorz1.Location = New System.Drawing.Point(7, 4)
        Me.rbtHorz1.Name = "rbtHorz1"
        Me.rbtHorz1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbtHorz1.Size = New System.Drawing.Size(112, 107)
        Me.rbtHorz1.TabIndex = 37
        Me.rbtHorz1.Tag = "2"
        '
        'lnlHorz1
        '
        Me.lnlHorz1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnlHorz1.Location = New System.Drawing.Point(7, 114)
        Me.lnlHorz1.Name = "lnlHorz1"
        Me.lnlHorz1.Size = New System.Drawing.Size(112, 24)
        Me.lnlHorz1.TabIndex = 60
        Me.lnlHorz1.TabStop = True
        Me.lnlHorz1.Tag = "2"
        Me.lnlHorz1.Text = "Horizontal Album"
        Me.lnlHorz1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnlHorz1.VisitedLinkColor = System.Drawing.Color.Red
        '
        'numNumberOfPages
        '
        Me.numNumberOfPages.Location = New System.Drawing.Point(492, 311)
        Me.numNumberOfPages.Name = "numNumberOfPages"
        Me.numNumberOfPages.Size = New System.Drawing.Size(140, 25)
        Me.numNumberOfPages.TabIndex = 79
        Me.numNumberOfPages.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'chkLastPage
        '
        Me.chkLastPage.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLastPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLastPage.Location = New System.Drawing.Point(396, 253)
        Me.chkLastPage.Name = "chkLastPage"
        Me.chkLastPage.Size = New System.Drawing.Size(180, 22)
        Me.chkLastPage.TabIndex = 3
        Me.chkLastPage.Text = "Last Page Transparent"
        Me.chkLastPage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkFirstPage
        '
        Me.chkFirstPage.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFirstPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFirstPage.Location = New System.Drawing.Point(209, 253)
        Me.chkFirstPage.Name = "chkFirstPage"
        Me.chkFirstPage.Size = New System.Drawing.Size(177, 22)
        Me.chkFirstPage.TabIndex = 2
        Me.chkFirstPage.Text = "First Page Transparent"
        Me.chkFirstPage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbProducts
        '
        Me.cmbProducts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProducts.FormattingEnabled = True
        Me.cmbProducts.Items.AddRange(New Object() {"Albums", "Cards"})
        Me.cmbProducts.Location = New System.Drawing.Point(237, 15)
        Me.cmbProducts.Name = "cmbProducts"
        Me.cmbProducts.Size = New System.Drawing.Size(301, 25)
        Me.cmbProducts.TabIndex = 74
        Me.cmbProducts.Visible = False
        '
        'lblNumberofpages
        '
        Me.lblNumberofpages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNumberofpages.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberofpages.Location = New System.Drawing.Point(219, 315)
        Me.lblNumberofpages.Name = "lblNumberofpages"
        Me.lblNumberofpages.Size = New System.Drawing.Size(129, 23)
        Me.lblNumberofpages.TabIndex = 1
        Me.lblNumberofpages.Text = "Number of pages:"
        '
        'dtpDate
        '
        Me.dtpDate.Checked = False
        Me.dtpDate.CustomFormat = "ddd, dd MMM, yyyy"
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(360, 435)
        Me.dtpDate.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(271, 25)
        Me.dtpDate.TabIndex = 69
        '
        'txtPhotographer
        '
        Me.txtPhotographer.Location = New System.Drawing.Point(360, 476)
        Me.txtPhotographer.Name = "txtPhotographer"
        Me.txtPhotographer.Size = New System.Drawing.Size(271, 25)
        Me.txtPhotographer.TabIndex = 3
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(360, 393)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(271, 25)
        Me.txtLocation.TabIndex = 1
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(360, 352)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(271, 25)
        Me.txtName.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Location = New System.Drawing.Point(219, 480)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(467, 21)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Photographer:"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(219, 438)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(467, 22)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Date:"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(219, 397)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(467, 22)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Location:"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(219, 356)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(497, 23)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Name:"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(49, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(515, 26)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "Select Product:"
        Me.Label1.Visible = False
        '
        'NewAlbumWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(818, 759)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnlStep1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewAlbumWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "505, 376"
        Me.Text = "New Album Wizard"
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlStep1.PerformLayout()
        Me.pnlProd0.ResumeLayout(False)
        Me.pnlVert30_40.ResumeLayout(False)
        Me.pnlVert30_40.PerformLayout()
        Me.pnlHorz40_30.ResumeLayout(False)
        Me.pnlHorz40_30.PerformLayout()
        Me.pnlHorz45_30.ResumeLayout(False)
        Me.pnlHorz45_30.PerformLayout()
        Me.pnlVert1.ResumeLayout(False)
        Me.pnlHorz2.ResumeLayout(False)
        Me.pnlHorz1.ResumeLayout(False)
        CType(Me.numNumberOfPages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblNumberofpages As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkLastPage As System.Windows.Forms.CheckBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtPhotographer As System.Windows.Forms.TextBox
    Friend WithEvents chkFirstPage As System.Windows.Forms.CheckBox
    Private WithEvents pnlStep1 As System.Windows.Forms.Panel
    Friend WithEvents rbtHorz2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtHorz1 As System.Windows.Forms.RadioButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents lnlHorz2 As LinkLabel
    Friend WithEvents lnlHorz1 As LinkLabel
    Friend WithEvents dtpDate As DateTimePicker
    Friend WithEvents cmbProducts As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents pnlProd0 As Panel
    Friend WithEvents numNumberOfPages As NumericUpDown
    Friend WithEvents pnlHorz2 As Panel
    Friend WithEvents pnlHorz1 As Panel
    Friend WithEvents lblDirection As Label
    Friend WithEvents cmbAlbumDirection As ComboBox
    Friend WithEvents pnlVert1 As Panel
    Friend WithEvents rbtVert1 As RadioButton
    Friend WithEvents lnlVert1 As LinkLabel
    Friend WithEvents pnlHorz45_30 As Panel
    Friend WithEvents rbtHorz45_30 As RadioButton
    Friend WithEvents lnlHorz45_30 As LinkLabel
    Friend WithEvents pnlHorz40_30 As Panel
    Friend WithEvents rbtHorz40_30 As RadioButton
    Friend WithEvents lnlHorz40_30 As LinkLabel
    Friend WithEvents pnlVert30_40 As Panel
    Friend WithEvents lnlVert30_40 As LinkLabel
    Friend WithEvents rbtVert30_40 As RadioButton
    Friend WithEvents ImageList3 As ImageList
    Friend WithEvents lblDescription As Label
    Friend WithEvents lblDescriptionCaption As Label
End Class
