<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderDetailsFrm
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderDetailsFrm))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblAlbumId = New System.Windows.Forms.Label()
        Me.txtAlbumId = New System.Windows.Forms.TextBox()
        Me.txtPages = New System.Windows.Forms.TextBox()
        Me.lblPages = New System.Windows.Forms.Label()
        Me.chbRTL = New System.Windows.Forms.CheckBox()
        Me.lblRTL = New System.Windows.Forms.Label()
        Me.txtRegion = New System.Windows.Forms.TextBox()
        Me.lblRegion = New System.Windows.Forms.Label()
        Me.cmbSizeProduct = New System.Windows.Forms.ComboBox()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.dgvProductItem = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnCode = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColumnName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.btnUpdateProduct = New System.Windows.Forms.Button()
        Me.btnDeleteProduct = New System.Windows.Forms.Button()
        Me.btnAddProduct = New System.Windows.Forms.Button()
        Me.cmbShipping = New System.Windows.Forms.ComboBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.txtShippingPrice = New System.Windows.Forms.TextBox()
        Me.lblCopiesNum = New System.Windows.Forms.Label()
        Me.numCopiesNum = New System.Windows.Forms.NumericUpDown()
        Me.dgvProducts = New System.Windows.Forms.DataGridView()
        Me.ColumnSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnDetails = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvProductItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCopiesNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProducts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(987, 521)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 10
        Me.btnNext.Text = "Next >>"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(903, 521)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblAlbumId
        '
        Me.lblAlbumId.AutoSize = True
        Me.lblAlbumId.Location = New System.Drawing.Point(23, 15)
        Me.lblAlbumId.Name = "lblAlbumId"
        Me.lblAlbumId.Size = New System.Drawing.Size(53, 13)
        Me.lblAlbumId.TabIndex = 11
        Me.lblAlbumId.Text = "Album ID:"
        '
        'txtAlbumId
        '
        Me.txtAlbumId.Location = New System.Drawing.Point(82, 12)
        Me.txtAlbumId.Name = "txtAlbumId"
        Me.txtAlbumId.ReadOnly = True
        Me.txtAlbumId.Size = New System.Drawing.Size(155, 20)
        Me.txtAlbumId.TabIndex = 12
        '
        'txtPages
        '
        Me.txtPages.Location = New System.Drawing.Point(304, 12)
        Me.txtPages.Name = "txtPages"
        Me.txtPages.ReadOnly = True
        Me.txtPages.Size = New System.Drawing.Size(114, 20)
        Me.txtPages.TabIndex = 14
        '
        'lblPages
        '
        Me.lblPages.AutoSize = True
        Me.lblPages.Location = New System.Drawing.Point(258, 15)
        Me.lblPages.Name = "lblPages"
        Me.lblPages.Size = New System.Drawing.Size(40, 13)
        Me.lblPages.TabIndex = 13
        Me.lblPages.Text = "Pages:"
        '
        'chbRTL
        '
        Me.chbRTL.AutoSize = True
        Me.chbRTL.Enabled = False
        Me.chbRTL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chbRTL.Location = New System.Drawing.Point(471, 15)
        Me.chbRTL.Name = "chbRTL"
        Me.chbRTL.Size = New System.Drawing.Size(12, 11)
        Me.chbRTL.TabIndex = 15
        Me.chbRTL.UseVisualStyleBackColor = True
        '
        'lblRTL
        '
        Me.lblRTL.AutoSize = True
        Me.lblRTL.Location = New System.Drawing.Point(440, 15)
        Me.lblRTL.Name = "lblRTL"
        Me.lblRTL.Size = New System.Drawing.Size(31, 13)
        Me.lblRTL.TabIndex = 16
        Me.lblRTL.Text = "RTL:"
        '
        'txtRegion
        '
        Me.txtRegion.Location = New System.Drawing.Point(552, 12)
        Me.txtRegion.Name = "txtRegion"
        Me.txtRegion.ReadOnly = True
        Me.txtRegion.Size = New System.Drawing.Size(96, 20)
        Me.txtRegion.TabIndex = 18
        '
        'lblRegion
        '
        Me.lblRegion.AutoSize = True
        Me.lblRegion.Location = New System.Drawing.Point(503, 15)
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.Size = New System.Drawing.Size(44, 13)
        Me.lblRegion.TabIndex = 17
        Me.lblRegion.Text = "Region:"
        '
        'cmbSizeProduct
        '
        Me.cmbSizeProduct.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cmbSizeProduct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSizeProduct.DropDownWidth = 180
        Me.cmbSizeProduct.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbSizeProduct.FormattingEnabled = True
        Me.cmbSizeProduct.Location = New System.Drawing.Point(735, 12)
        Me.cmbSizeProduct.Name = "cmbSizeProduct"
        Me.cmbSizeProduct.Size = New System.Drawing.Size(131, 21)
        Me.cmbSizeProduct.TabIndex = 108
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Location = New System.Drawing.Point(682, 15)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(47, 13)
        Me.lblProduct.TabIndex = 109
        Me.lblProduct.Text = "Product:"
        '
        'dgvProductItem
        '
        Me.dgvProductItem.AllowUserToAddRows = False
        Me.dgvProductItem.AllowUserToDeleteRows = False
        Me.dgvProductItem.AllowUserToResizeRows = False
        Me.dgvProductItem.BackgroundColor = System.Drawing.Color.FloralWhite
        Me.dgvProductItem.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvProductItem.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProductItem.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.ColumnCode, Me.ColumnName})
        Me.dgvProductItem.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvProductItem.GridColor = System.Drawing.SystemColors.ControlLight
        Me.dgvProductItem.Location = New System.Drawing.Point(10, 76)
        Me.dgvProductItem.MultiSelect = False
        Me.dgvProductItem.Name = "dgvProductItem"
        Me.dgvProductItem.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.dgvProductItem.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvProductItem.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.dgvProductItem.RowTemplate.Height = 21
        Me.dgvProductItem.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvProductItem.Size = New System.Drawing.Size(385, 423)
        Me.dgvProductItem.TabIndex = 185
        '
        'Column1
        '
        Me.Column1.DataPropertyName = "ProductName"
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "Product"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnCode
        '
        Me.ColumnCode.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.ColumnCode.DropDownWidth = 60
        Me.ColumnCode.HeaderText = "Code"
        Me.ColumnCode.Name = "ColumnCode"
        Me.ColumnCode.Width = 80
        '
        'ColumnName
        '
        Me.ColumnName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnName.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.ColumnName.DropDownWidth = 400
        Me.ColumnName.HeaderText = "Name"
        Me.ColumnName.Name = "ColumnName"
        '
        'btnUpdateProduct
        '
        Me.btnUpdateProduct.Image = CType(resources.GetObject("btnUpdateProduct.Image"), System.Drawing.Image)
        Me.btnUpdateProduct.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btnUpdateProduct.Location = New System.Drawing.Point(397, 173)
        Me.btnUpdateProduct.Name = "btnUpdateProduct"
        Me.btnUpdateProduct.Size = New System.Drawing.Size(26, 26)
        Me.btnUpdateProduct.TabIndex = 184
        Me.btnUpdateProduct.UseVisualStyleBackColor = True
        '
        'btnDeleteProduct
        '
        Me.btnDeleteProduct.Image = CType(resources.GetObject("btnDeleteProduct.Image"), System.Drawing.Image)
        Me.btnDeleteProduct.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btnDeleteProduct.Location = New System.Drawing.Point(397, 144)
        Me.btnDeleteProduct.Name = "btnDeleteProduct"
        Me.btnDeleteProduct.Size = New System.Drawing.Size(26, 26)
        Me.btnDeleteProduct.TabIndex = 183
        Me.btnDeleteProduct.UseVisualStyleBackColor = True
        '
        'btnAddProduct
        '
        Me.btnAddProduct.Image = CType(resources.GetObject("btnAddProduct.Image"), System.Drawing.Image)
        Me.btnAddProduct.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btnAddProduct.Location = New System.Drawing.Point(397, 115)
        Me.btnAddProduct.Name = "btnAddProduct"
        Me.btnAddProduct.Size = New System.Drawing.Size(26, 26)
        Me.btnAddProduct.TabIndex = 182
        Me.btnAddProduct.UseVisualStyleBackColor = True
        '
        'cmbShipping
        '
        Me.cmbShipping.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbShipping.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShipping.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbShipping.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbShipping.FormattingEnabled = True
        Me.cmbShipping.Location = New System.Drawing.Point(450, 521)
        Me.cmbShipping.Name = "cmbShipping"
        Me.cmbShipping.Size = New System.Drawing.Size(179, 23)
        Me.cmbShipping.TabIndex = 178
        '
        'label5
        '
        Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label5.AutoSize = True
        Me.label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label5.Location = New System.Drawing.Point(385, 525)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(59, 15)
        Me.label5.TabIndex = 179
        Me.label5.Text = "Shipping:"
        '
        'txtShippingPrice
        '
        Me.txtShippingPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtShippingPrice.Location = New System.Drawing.Point(635, 522)
        Me.txtShippingPrice.MaxLength = 10
        Me.txtShippingPrice.Name = "txtShippingPrice"
        Me.txtShippingPrice.ReadOnly = True
        Me.txtShippingPrice.Size = New System.Drawing.Size(59, 20)
        Me.txtShippingPrice.TabIndex = 180
        Me.txtShippingPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblCopiesNum
        '
        Me.lblCopiesNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCopiesNum.AutoSize = True
        Me.lblCopiesNum.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCopiesNum.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopiesNum.Location = New System.Drawing.Point(23, 524)
        Me.lblCopiesNum.Name = "lblCopiesNum"
        Me.lblCopiesNum.Size = New System.Drawing.Size(111, 15)
        Me.lblCopiesNum.TabIndex = 186
        Me.lblCopiesNum.Text = "Number of Copies:"
        '
        'numCopiesNum
        '
        Me.numCopiesNum.Location = New System.Drawing.Point(138, 522)
        Me.numCopiesNum.Name = "numCopiesNum"
        Me.numCopiesNum.Size = New System.Drawing.Size(70, 20)
        Me.numCopiesNum.TabIndex = 187
        Me.numCopiesNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'dgvProducts
        '
        Me.dgvProducts.AllowUserToAddRows = False
        Me.dgvProducts.AllowUserToDeleteRows = False
        Me.dgvProducts.AllowUserToResizeRows = False
        Me.dgvProducts.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvProducts.BackgroundColor = System.Drawing.Color.Linen
        Me.dgvProducts.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvProducts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProducts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnSize, Me.ColumnDetails})
        Me.dgvProducts.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvProducts.GridColor = System.Drawing.SystemColors.ControlLight
        Me.dgvProducts.Location = New System.Drawing.Point(425, 76)
        Me.dgvProducts.MultiSelect = False
        Me.dgvProducts.Name = "dgvProducts"
        Me.dgvProducts.RowHeadersVisible = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.dgvProducts.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvProducts.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.dgvProducts.RowTemplate.Height = 21
        Me.dgvProducts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvProducts.Size = New System.Drawing.Size(641, 423)
        Me.dgvProducts.TabIndex = 188
        '
        'ColumnSize
        '
        Me.ColumnSize.DataPropertyName = "SizeProductName"
        Me.ColumnSize.Frozen = True
        Me.ColumnSize.HeaderText = "Size"
        Me.ColumnSize.Name = "ColumnSize"
        Me.ColumnSize.ReadOnly = True
        Me.ColumnSize.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColumnSize.Width = 200
        '
        'ColumnDetails
        '
        Me.ColumnDetails.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnDetails.DataPropertyName = "ProductOrderDetails"
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnDetails.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColumnDetails.HeaderText = "Details"
        Me.ColumnDetails.Name = "ColumnDetails"
        Me.ColumnDetails.ReadOnly = True
        '
        'OrderDetailsFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1078, 556)
        Me.Controls.Add(Me.numCopiesNum)
        Me.Controls.Add(Me.lblCopiesNum)
        Me.Controls.Add(Me.dgvProductItem)
        Me.Controls.Add(Me.btnUpdateProduct)
        Me.Controls.Add(Me.btnDeleteProduct)
        Me.Controls.Add(Me.btnAddProduct)
        Me.Controls.Add(Me.cmbShipping)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.txtShippingPrice)
        Me.Controls.Add(Me.lblProduct)
        Me.Controls.Add(Me.cmbSizeProduct)
        Me.Controls.Add(Me.txtRegion)
        Me.Controls.Add(Me.lblRegion)
        Me.Controls.Add(Me.lblRTL)
        Me.Controls.Add(Me.chbRTL)
        Me.Controls.Add(Me.txtPages)
        Me.Controls.Add(Me.lblPages)
        Me.Controls.Add(Me.txtAlbumId)
        Me.Controls.Add(Me.lblAlbumId)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.dgvProducts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OrderDetailsFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.dgvProductItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCopiesNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProducts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblAlbumId As System.Windows.Forms.Label
    Friend WithEvents txtAlbumId As System.Windows.Forms.TextBox
    Friend WithEvents txtPages As System.Windows.Forms.TextBox
    Friend WithEvents lblPages As System.Windows.Forms.Label
    Friend WithEvents chbRTL As System.Windows.Forms.CheckBox
    Friend WithEvents lblRTL As System.Windows.Forms.Label
    Friend WithEvents txtRegion As System.Windows.Forms.TextBox
    Friend WithEvents lblRegion As System.Windows.Forms.Label
    Private WithEvents cmbSizeProduct As System.Windows.Forms.ComboBox
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Private WithEvents dgvProductItem As System.Windows.Forms.DataGridView
    Private WithEvents btnUpdateProduct As System.Windows.Forms.Button
    Private WithEvents btnDeleteProduct As System.Windows.Forms.Button
    Private WithEvents btnAddProduct As System.Windows.Forms.Button
    Private WithEvents cmbShipping As System.Windows.Forms.ComboBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents txtShippingPrice As TextBox
    Private WithEvents lblCopiesNum As Label
    Friend WithEvents numCopiesNum As NumericUpDown
    Private WithEvents dgvProducts As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents ColumnCode As DataGridViewComboBoxColumn
    Friend WithEvents ColumnName As DataGridViewComboBoxColumn
    Friend WithEvents ColumnSize As DataGridViewTextBoxColumn
    Friend WithEvents ColumnDetails As DataGridViewTextBoxColumn
End Class
