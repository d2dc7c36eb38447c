' Lets the user pick album products for an order and builds the order's line list, with
' OrderDetails holding the selection state that the grids and combos read and write. Choosing a
' size binds dgvProductItem to OrderDetails.ProductListBySelectedSize, and each row's code and
' name combo columns are kept paired by list position. Picking a code or name records that row's
' SelectedSubProduct. Add, update and delete go through OrderDetails and then rebind dgvProducts,
' whose row entry sets SelectedOrderData for the next update or delete. OrderDetails, PageCount
' and AlbumDirection must be set before the form loads, and Next closes with OK only when
' OrderDataList has entries.
Option Compare Text

Public Class OrderDetailsFrm

    ''' <summary>
    ''' Shared selection state for the form; most handlers and PopulateControls dereference it, so
    ''' it must be assigned before the form is shown.
    ''' </summary>
    Public Property OrderDetails As Order.OrderDetails
    ''' <summary>
    ''' Shown in txtPages as half the count followed by the full count in parentheses.
    ''' </summary>
    Public Property PageCount As Integer
    ''' <summary>
    ''' Only ProductDir.Hebrew checks the right-to-left box.
    ''' </summary>
    Public Property AlbumDirection As ProductDir

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Handlers are wired here, before Load runs PopulateControls, so setting
        ' cmbShipping.SelectedItem there already runs the shipping handler and fills the price.
        InitDgvProductItem()
        InitDgvProducts()

        InitComboSizeProduct()
        InitComboShipping()

        InitButtonAddProduct()
        InitButtonDeleteProduct()
        InitButtonUpdateProduct()
    End Sub
#End Region

#Region "InitComponents"
    Private Sub InitDgvProductItem()
        dgvProductItem.AutoGenerateColumns = False
        ' Handling DataError keeps the grid from showing its default error dialog, for example
        ' when a bound value is not among a combo cell's items.
        AddHandler dgvProductItem.DataError, Sub(o As Object, e As DataGridViewDataErrorEventArgs)
                                                 e.Cancel = False
                                             End Sub

        InitDgvProductItemDataBindingComplete()
        InitDgvProductItemRowEnter()
        InitDgvProductItemCellValueChanged()
        InitDgvProductItemEditingControlShowing()
        InitDgvProductItemCellBeginEdit()
        InitDgvProductItemCellEndEdit()
    End Sub

    Private Sub InitDgvProductItemDataBindingComplete()
        AddHandler dgvProductItem.DataBindingComplete, Sub(o As Object, e As DataGridViewBindingCompleteEventArgs)
                                                           Try
                                                               ' Runs after every rebind. The code and name cells
                                                               ' of a row are refilled in the same order from the
                                                               ' bound Product's SubProductList, so index i in both
                                                               ' lists describes the same sub-product; the sync
                                                               ' handlers below depend on this pairing.
                                                               For Each row As DataGridViewRow In dgvProductItem.Rows
                                                                   Dim cmbColCode = CType(row.Cells("ColumnCode"), DataGridViewComboBoxCell)
                                                                   Dim cmbColName = CType(row.Cells("ColumnName"), DataGridViewComboBoxCell)
                                                                   cmbColCode.Items.Clear()
                                                                   cmbColName.Items.Clear()
                                                                   For Each p In CType(row.DataBoundItem, Product).SubProductList
                                                                       cmbColCode.Items.Add(p.ItemCode)
                                                                       cmbColName.Items.Add(p.ProductName)
                                                                   Next
                                                               Next
                                                           Catch ex As Exception
                                                           End Try
                                                       End Sub
    End Sub

    Private Sub InitDgvProductItemRowEnter()
        AddHandler dgvProductItem.RowEnter, Sub(o As Object, e As DataGridViewCellEventArgs)
                                                Try
                                                    ' RowEnter fires when the current row changes, so
                                                    ' the product under the cursor becomes
                                                    ' OrderDetails.SelectedProductBySelectedSize.
                                                    OrderDetails.SelectedProductBySelectedSize = CType(dgvProductItem.Rows(e.RowIndex).DataBoundItem, Product)
                                                Catch ex As Exception
                                                End Try
                                            End Sub
    End Sub

    Private Sub InitDgvProductItemCellValueChanged()
        AddHandler dgvProductItem.CellValueChanged, Sub(o As Object, e As DataGridViewCellEventArgs)
                                                        ' RowIndex -1 is the column header row.
                                                        If e.RowIndex = -1 Then Return
                                                        Try
                                                            ' Column 1 is the code combo and column 2 the name
                                                            ' combo. Example: a code that is third in its list
                                                            ' selects the third name. Option Compare Text makes
                                                            ' the string = comparisons in this form
                                                            ' case-insensitive.
                                                            If e.ColumnIndex = 1 Then
                                                                Dim cmbColCode = CType(dgvProductItem.Item(1, e.RowIndex), DataGridViewComboBoxCell)
                                                                Dim cmbColName = CType(dgvProductItem.Item(2, e.RowIndex), DataGridViewComboBoxCell)
                                                                If cmbColName.Items.Count = 0 Then Return
                                                                ' A value that is not listed gives IndexOf -1, the
                                                                ' item lookup throws, and the Catch leaves the
                                                                ' partner cell unchanged.
                                                                dgvProductItem.Item(2, e.RowIndex).Value =
                                                            cmbColName.Items.Item(cmbColCode.Items.IndexOf(Convert.ToString(cmbColCode.Value)))
                                                            ElseIf e.ColumnIndex = 2 Then
                                                                Dim cmbColName = CType(dgvProductItem.Item(2, e.RowIndex), DataGridViewComboBoxCell)
                                                                Dim cmbColCode = CType(dgvProductItem.Item(1, e.RowIndex), DataGridViewComboBoxCell)
                                                                If cmbColCode.Items.Count = 0 Then Return
                                                                dgvProductItem.Item(1, e.RowIndex).Value = cmbColCode.Items.Item(
                                                                    cmbColName.Items.IndexOf(Convert.ToString(cmbColName.Value)))
                                                            End If
                                                        Catch
                                                        End Try
                                                    End Sub
    End Sub

    ''' <summary>
    ''' The editing ComboBox currently subscribed to ProductItemComboBoxSelectedIndexChanged, or
    ''' Nothing while no combo cell is being edited.
    ''' </summary>
    Dim _productItemComboBox As ComboBox = Nothing
    Private Sub InitDgvProductItemEditingControlShowing()
        AddHandler dgvProductItem.EditingControlShowing, Sub(o As Object, e As DataGridViewEditingControlShowingEventArgs)
                                                             _productItemComboBox = Nothing

                                                             Try
                                                                 ' The cast fails for a non-combo editing control,
                                                                 ' leaving the field Nothing so the end-edit and
                                                                 ' selection handlers do nothing.
                                                                 _productItemComboBox = CType(e.Control, ComboBox)
                                                                 AddHandler _productItemComboBox.SelectedIndexChanged, AddressOf ProductItemComboBoxSelectedIndexChanged
                                                             Catch
                                                             End Try

                                                         End Sub
    End Sub

    ''' <summary>
    ''' Cell under edit, captured at CellBeginEdit so the SelectedIndexChanged handler knows which
    ''' row and column the editing combo belongs to; reset to -1 when the edit ends.
    ''' </summary>
    Private _colIndex As Integer
    Private _rowIndex As Integer
    Private Sub InitDgvProductItemCellBeginEdit()
        AddHandler dgvProductItem.CellBeginEdit, Sub(o As Object, e As DataGridViewCellCancelEventArgs)
                                                     _colIndex = e.ColumnIndex
                                                     _rowIndex = e.RowIndex
                                                 End Sub
    End Sub

    Private Sub InitDgvProductItemCellEndEdit()
        AddHandler dgvProductItem.CellEndEdit, Sub(o As Object, e As DataGridViewCellEventArgs)
                                                   If _productItemComboBox Is Nothing Then Return
                                                   ' The grid reuses its editing ComboBox for later
                                                   ' cells, so the subscription is removed here;
                                                   ' otherwise each new edit would add another handler
                                                   ' to the same control.
                                                   RemoveHandler _productItemComboBox.SelectedIndexChanged, AddressOf ProductItemComboBoxSelectedIndexChanged
                                                   _productItemComboBox = Nothing

                                                   _colIndex = -1
                                                   _rowIndex = -1
                                               End Sub
    End Sub

    ''' <summary>
    ''' Syncs the partner cell while the user is still choosing in the drop-down, before the edit is
    ''' committed. It uses the drop-down's selected index directly, which is valid because both
    ''' combo lists share one order.
    ''' </summary>
    Private Sub ProductItemComboBoxSelectedIndexChanged(sender As Object, e As EventArgs)
        If _productItemComboBox Is Nothing Then Return
        If _productItemComboBox.SelectedIndex = -1 Then Return
        Try
            If _colIndex = 1 Then
                Dim cmbColCode = CType(dgvProductItem.Item(1, _rowIndex), DataGridViewComboBoxCell)
                Dim cmbColName = CType(dgvProductItem.Item(2, _rowIndex), DataGridViewComboBoxCell)
                If cmbColName.Items.Count = 0 Then Return
                dgvProductItem.Item(2, _rowIndex).Value = cmbColName.Items.Item(_productItemComboBox.SelectedIndex)
            ElseIf _colIndex = 2 Then
                Dim cmbColName = CType(dgvProductItem.Item(2, _rowIndex), DataGridViewComboBoxCell)
                Dim cmbColCode = CType(dgvProductItem.Item(1, _rowIndex), DataGridViewComboBoxCell)
                If cmbColCode.Items.Count = 0 Then Return
                dgvProductItem.Item(1, _rowIndex).Value = cmbColCode.Items.Item(_productItemComboBox.SelectedIndex)
            End If
            ' Example: choosing name index 2 sets the code cell to code index 2, then
            ' SubProductList is searched for that code; no match stores Nothing. The grid row
            ' index is used as an index into ProductListBySelectedSize, which holds because the
            ' grid is bound to that same list.
            OrderDetails.ProductListBySelectedSize(_rowIndex).SelectedSubProduct =
                OrderDetails.ProductListBySelectedSize(_rowIndex).SubProductList.FirstOrDefault(Function(x) x.ItemCode = dgvProductItem.Item(1, _rowIndex).Value.ToString)
        Catch ex As Exception
        End Try


    End Sub

    Private Sub InitDgvProducts()
        dgvProducts.AutoGenerateColumns = False
        AddHandler dgvProducts.DataError, Sub(o As Object, e As DataGridViewDataErrorEventArgs)
                                              e.Cancel = False
                                          End Sub
        InitDgvProductsRowEnter()
    End Sub

    Private Sub InitDgvProductsRowEnter()
        AddHandler dgvProducts.RowEnter, Sub(o As Object, e As DataGridViewCellEventArgs)
                                             Try
                                                 ' SelectedOrderData is the line that Delete and
                                                 ' Update act on.
                                                 OrderDetails.SelectedOrderData = CType(dgvProducts.Rows(e.RowIndex).DataBoundItem, Order.OrderData)
                                             Catch ex As Exception
                                             End Try
                                         End Sub
    End Sub

    Private Sub InitComboSizeProduct()
        AddHandler cmbSizeProduct.SelectedIndexChanged, Sub(o As Object, e As EventArgs)
                                                            Try
                                                                OrderDetails.SelectedProduct = CType(cmbSizeProduct.SelectedItem, Product)

                                                                ' Setting the source to Nothing first forces a full
                                                                ' rebind for the new size, and the rebind raises
                                                                ' DataBindingComplete so the combo items are
                                                                ' refilled.
                                                                dgvProductItem.DataSource = Nothing
                                                                dgvProductItem.DataSource = OrderDetails.ProductListBySelectedSize

                                                                ' Runs after the rebind, so any product RowEnter
                                                                ' selected while rebinding is cleared and the user
                                                                ' must pick a row again.
                                                                OrderDetails.SelectedProductBySelectedSize = Nothing
                                                                ' The copies count starts over at 1 for each size
                                                                ' choice.
                                                                numCopiesNum.Value = 1
                                                            Catch ex As Exception
                                                            End Try

                                                        End Sub
    End Sub

    Private Sub InitComboShipping()
        AddHandler cmbShipping.SelectedIndexChanged, Sub(o As Object, e As EventArgs)
                                                         Try
                                                             OrderDetails.SelectedShippingmethod = CType(cmbShipping.SelectedItem, Shippingmethod)
                                                             ' The price box always reflects the chosen method.
                                                             txtShippingPrice.Text = OrderDetails.SelectedShippingmethod.Price.ToString()
                                                         Catch ex As Exception
                                                         End Try
                                                     End Sub
    End Sub

    Private Sub InitButtonAddProduct()
        AddHandler btnAddProduct.Click, Sub(o As Object, e As EventArgs)
                                            ' Add works from the product selection, not from a
                                            ' dgvProducts row, so it needs no SelectedOrderData
                                            ' check.
                                            Dim copiesNum = Convert.ToInt32(numCopiesNum.Value)
                                            OrderDetails.AddSelectedProduct(copiesNum)
                                            PopulateDgvProductsDataSource()
                                        End Sub
    End Sub

    Private Sub InitButtonDeleteProduct()
        AddHandler btnDeleteProduct.Click, Sub(o As Object, e As EventArgs)
                                               Try
                                                   ' A row must be chosen in dgvProducts; since every
                                                   ' rebind clears SelectedOrderData, each delete or
                                                   ' update needs a fresh row choice.
                                                   If OrderDetails.SelectedOrderData Is Nothing Then Return
                                                   OrderDetails.DeleteSelectedProduct()
                                                   PopulateDgvProductsDataSource()
                                               Catch ex As Exception
                                               End Try

                                           End Sub

    End Sub

    Private Sub InitButtonUpdateProduct()
        AddHandler btnUpdateProduct.Click, Sub(o As Object, e As EventArgs)
                                               Try
                                                   If OrderDetails.SelectedOrderData Is Nothing Then Return
                                                   ' The new copies count replaces the selected line's
                                                   ' count through UpdateSelectedProduct.
                                                   Dim copiesNum = Convert.ToInt32(numCopiesNum.Value)
                                                   OrderDetails.UpdateSelectedProduct(copiesNum)
                                                   PopulateDgvProductsDataSource()
                                               Catch ex As Exception
                                               End Try

                                           End Sub
    End Sub

#End Region

    Private Sub OrderDetailsFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateControls()
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If OrderDetails.OrderDataList IsNot Nothing AndAlso OrderDetails.OrderDataList.Count > 0 Then
            ' Upload data is updated only on the OK path; Cancel closes without calling it.
            OrderDetails.UpdateOrderUploadData()
            ' Setting DialogResult closes a modally shown form and returns OK to the caller.
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("You didn't choose product to order", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
  
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub PopulateControls()
        Try
            ' Album IDs not listed leave the orientation text as it was.
            Select Case MainDataManager.AlbumMainProperty.AlbumID
                Case ProductTypeID.NineBySix, ProductTypeID.EightBySeven
                    txtAlbumId.Text = "Vertical"
                Case ProductTypeID.EightBySix, ProductTypeID.NineBySeven, ProductTypeID.NineBySixTablet
                    txtAlbumId.Text = "Horizontal"
            End Select
            ' CInt rounds halves to even: PageCount 41 gives 20.5, shown as "20(41)", while 43
            ' gives 21.5, shown as "22(43)".
            txtPages.Text = CInt(PageCount / 2).ToString & "(" & PageCount & ")"
            chbRTL.Checked = AlbumDirection = ProductDir.Hebrew

            ' An empty region box means either OrderDetails or its region is unset.
            txtRegion.Text = If(OrderDetails Is Nothing OrElse OrderDetails.SelectedRegion Is Nothing, String.Empty,
                                OrderDetails.SelectedRegion.RegionName)

            If cmbSizeProduct.Items IsNot Nothing Then cmbSizeProduct.Items.Clear()
            If OrderDetails IsNot Nothing AndAlso OrderDetails.SizeProductList IsNot Nothing Then
                cmbSizeProduct.Items.AddRange(OrderDetails.SizeProductList.ToArray)
            End If
            If cmbShipping.Items IsNot Nothing Then cmbShipping.Items.Clear()
            ' Shipping choices depend on the selected region; the stored method is then selected,
            ' which runs the shipping handler and fills the price. An exception at any step ends
            ' population at that point.
            cmbShipping.Items.AddRange(OrderDetails.GetShippingmethodListBySelectedRegion().ToArray)
            cmbShipping.SelectedItem = OrderDetails.SelectedShippingmethod
        Catch ex As Exception
        End Try

    End Sub

    Private Sub PopulateDgvProductsDataSource()
        ' Resetting to Nothing makes the grid rebind even though OrderDataList is the same list
        ' object, so added or removed lines appear.
        dgvProducts.DataSource = Nothing
        dgvProducts.DataSource = OrderDetails.OrderDataList
        ' Rebinding makes a row current and RowEnter would select its line; clearing the selection
        ' and current cell, then SelectedOrderData last, leaves no line selected after each
        ' change.
        dgvProducts.ClearSelection()
        dgvProducts.CurrentCell = Nothing
        OrderDetails.SelectedOrderData = Nothing
    End Sub
End Class
