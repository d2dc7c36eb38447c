Namespace Order
''' <summary>
''' This class is holding general details about the order
''' </summary>
Public Class OrderDetails
    Private _regionList As List(Of Region)
    Private _selectedProduct As Product
    Private _sizeProductList As List(Of Product)
    Private _productListBySelectedSize As List(Of Product)

    ''' <summary>
    ''' Set Client before RegionList. The RegionList setter reads Client.Distributor to choose the
    ''' default region, and setting Client later does not redo that choice.
    ''' </summary>
    Public Property Client As Client
    ''' <summary>
    ''' RegionList from DB
    ''' </summary>
    ''' <returns></returns>
    Public Property RegionList As List(Of Region)
        Get
            Return _regionList
        End Get
        Set(value As List(Of Region))
            _regionList = value
            UpdateSelectedRegionByClientDistributor() 'Update the selected distributor region by user selection for default value by client distributor region
        End Set
    End Property
    Public Property SelectedRegion As Region
    Public Property ProductList As List(Of Product)
    ''' <summary>
    ''' Setting a product rebuilds the option lists in a fixed order. ProductListWithItemCode must
    ''' exist before the last step fills each option's sub-products from it.
    ''' </summary>
    Public Property SelectedProduct As Product
        Get
            Return _selectedProduct
        End Get
        Set(value As Product)
            ' The user selected new product, prepare the product list by the size of the selected products,
            ' Populate the selected subProduct as null (no selection)
            _selectedProduct = value
            PopulateProductListBySelectedSize()
            PopulateProductListWithItemCode()
            PopulateProductListBySelectedSizeSubProductArray()
        End Set
    End Property
    ''' <summary>
    ''' ShippingmethodList list by delivery company
    ''' </summary>
    ''' <returns></returns>
    Public Property ShippingmethodList As List(Of Shippingmethod)
    Public Property SelectedShippingmethod As Shippingmethod
    ''' <summary>
    ''' All the original size products from Xml files
    ''' </summary>
    ''' <returns></returns>
    Public Property SizeProductList As List(Of Product)
        Get
            'Extract products by region and album and size index that equals to 0 
            PopulateSizeProductList()
            ' The list is rebuilt on every read from ProductList and SelectedRegion, so a value
            ' assigned through the setter is replaced on the next read.
            Return _sizeProductList
        End Get
        Set(value As List(Of Product))
            _sizeProductList = value
        End Set
    End Property
    ''' <summary>
    ''' Hold the selected size product in first listbox 
    ''' ProductIndex has to be 0
    ''' </summary>
    ''' <returns></returns>
    Public Property SelectedProductBySelectedSize As Product
    ''' <summary>
    ''' Products that is coming from the xml file with the same size
    ''' 0 is default without subProductList, 
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property ProductListBySelectedSize As List(Of Product)
        Get
            Return _productListBySelectedSize
        End Get
    End Property
    ''' <summary>
    ''' All the Products and SubProducts for products with ItemCode and ProductIndex bigger than 0 
    ''' </summary>
    ''' <returns></returns>
    Public Property ProductListWithItemCode As List(Of Product)
    ''' <summary>
    ''' Hold all the order data because user can add more than a single product
    ''' </summary>
    ''' <returns></returns>
    Public Property OrderDataList As List(Of OrderData)
    ''' <summary>
    ''' Selected subProduct
    ''' </summary>
    ''' <returns></returns>
    Public Property SelectedOrderData As OrderData
    ''' <summary>
    ''' Hold the order and client and shipping method
    ''' </summary>
    ''' <returns></returns>
    Public Property OrderUpload As OrderUpload

    Public Sub New()
        OrderDataList = New List(Of OrderData)
        Me.OrderUpload = New OrderUpload
    End Sub

    ''' <summary>
    ''' Extract all the shipping method by the delivery company id that is located in the selected region
    ''' </summary>
    ''' <returns></returns>
    Public Function GetShippingmethodListBySelectedRegion() As List(Of Shippingmethod)
        Dim shippingmethodListBySelectedRegion As New List(Of Shippingmethod)
        If SelectedRegion IsNot Nothing AndAlso ShippingmethodList IsNot Nothing AndAlso ShippingmethodList.Count > 0 Then
            For Each shippingmethod In ShippingmethodList
                If SelectedRegion.RegionID = shippingmethod.RegionID Then
                    shippingmethodListBySelectedRegion.Add(shippingmethod)
                End If
            Next
        End If
        ' Only a non-empty result changes the selection. With no matching method,
        ' SelectedShippingmethod keeps whatever it held before, possibly from another region.
        If shippingmethodListBySelectedRegion.Count > 0 Then
            'First shipping method
            SelectedShippingmethod = shippingmethodListBySelectedRegion(0)
        End If
        Return shippingmethodListBySelectedRegion
    End Function
    ''' <summary>
    ''' Creating New orderData from selectedProduct and productListBySelectedSize and adding it into the orderDataList
    ''' </summary>
    Public Sub AddSelectedProduct(ByVal copyNumber As Integer)
        ' A line is added only when at least one option has a chosen sub-product. Any exception
        ' leaves OrderDataList unchanged.
        If _selectedProduct IsNot Nothing AndAlso _productListBySelectedSize IsNot Nothing AndAlso _productListBySelectedSize.Count > 0 Then
            Try
                Dim orderData = CreateOrderData(copyNumber)
                If orderData.ProductList IsNot Nothing AndAlso orderData.ProductList.Count > 0 Then
                    OrderDataList.Add(orderData)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Sub DeleteSelectedProduct()
        If OrderDataList IsNot Nothing AndAlso OrderDataList.Count > 0 AndAlso SelectedOrderData IsNot Nothing Then
            Try
                ' SelectedOrderData still refers to the removed line afterwards.
                OrderDataList.Remove(SelectedOrderData)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Sub UpdateSelectedProduct(ByVal copyNumber As Integer)
        If OrderDataList IsNot Nothing AndAlso OrderDataList.Count > 0 AndAlso SelectedOrderData IsNot Nothing AndAlso _selectedProduct IsNot Nothing AndAlso _productListBySelectedSize IsNot Nothing AndAlso _productListBySelectedSize.Count > 0 Then
            Try
                Dim orderData = CreateOrderData(copyNumber)
                If orderData.ProductList IsNot Nothing AndAlso orderData.ProductList.Count > 0 Then
                    ' The index is taken before removal so the rebuilt line goes back into the
                    ' same position in the list.
                    Dim index = OrderDataList.IndexOf(SelectedOrderData)
                    OrderDataList.Remove(SelectedOrderData)
                    SelectedOrderData = orderData
                    OrderDataList.Insert(index, SelectedOrderData)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Within this class, OrderUpload is filled only here. Call it after changing the client, the
    ''' order lines or the shipping method.
    ''' </summary>
    Public Sub UpdateOrderUploadData()
        Me.OrderUpload.Client = Me.Client
        Me.OrderUpload.OrderDataList = OrderDataList
        Me.OrderUpload.Shippingmethod = SelectedShippingmethod
    End Sub
#Region "Private"
    ''' <summary>
    ''' When no region matches the distributor, SelectedRegion keeps its previous value. It is
    ''' cleared only when the list, client or distributor is missing.
    ''' </summary>
    Private Sub UpdateSelectedRegionByClientDistributor()
        'Set the selected region by distributor in the client property
        If RegionList IsNot Nothing AndAlso RegionList.Count > 0 AndAlso Me.Client IsNot Nothing AndAlso Me.Client.Distributor IsNot Nothing Then
            For Each region In RegionList
                If region.RegionID = Me.Client.Distributor.RegionID Then
                    SelectedRegion = region
                    Exit For
                End If
            Next
        Else
            SelectedRegion = Nothing
        End If
    End Sub

    Private Sub PopulateProductListBySelectedSize()
        'Extract product by region album and size and product index bigger than 0 
        _productListBySelectedSize = New List(Of Product)
        If _selectedProduct IsNot Nothing AndAlso SelectedRegion IsNot Nothing AndAlso ProductList IsNot Nothing AndAlso ProductList.Count > 0 Then
            For Each product In ProductList
                ' Option groups are active products of the current album, region and size with
                ' ProductIndex above 0 and no ItemCode.
                If product.AlbumID = CByte(MainDataManager.AlbumMainProperty.AlbumID) AndAlso product.RegionID = SelectedRegion.RegionID AndAlso
                product.SizeID = _selectedProduct.SizeID AndAlso product.IsActive = 1 AndAlso product.ProductIndex > 0 AndAlso
                    String.IsNullOrWhiteSpace(product.ItemCode) Then
                    If product.SubProductList IsNot Nothing Then
                        ' These are the same Product instances held in ProductList, so any earlier
                        ' choice on them is reset here. Each new size selection therefore starts
                        ' with nothing chosen.
                        product.SubProductList.Clear() ' This will avoid large list when user go over it many times when he select new product
                    End If
                    product.SelectedSubProduct = Nothing
                    _productListBySelectedSize.Add(product)
                End If
            Next
        End If
    End Sub

    Private Sub PopulateProductListWithItemCode()
        ProductListWithItemCode = New List(Of Product)
        If _selectedProduct IsNot Nothing AndAlso SelectedRegion IsNot Nothing AndAlso ProductList IsNot Nothing AndAlso ProductList.Count > 0 Then
            For Each product In ProductList
                ' This uses the same filter as the option groups except that ItemCode must be
                ' present. These are the selectable items.
                If product.AlbumID = CByte(MainDataManager.AlbumMainProperty.AlbumID) AndAlso product.RegionID = SelectedRegion.RegionID AndAlso
                product.SizeID = _selectedProduct.SizeID AndAlso product.IsActive = 1 AndAlso product.ProductIndex > 0 AndAlso
                    Not String.IsNullOrWhiteSpace(product.ItemCode) Then
                    ProductListWithItemCode.Add(product)
                End If
            Next
        End If
    End Sub

    Private Sub PopulateProductListBySelectedSizeSubProductArray()
        'Extract products with item code that contains itemIndex
        If _productListBySelectedSize IsNot Nothing AndAlso _productListBySelectedSize.Count > 0 Then
            For Each _product In _productListBySelectedSize
                _product.PopulateSubProductListByProductIndex(ProductListWithItemCode)
            Next
        End If
    End Sub

    Private Sub PopulateSizeProductList()
        _sizeProductList = New List(Of Product)
        If SelectedRegion IsNot Nothing AndAlso ProductList IsNot Nothing AndAlso ProductList.Count > 0 Then
            'Extract products by region album and size index equals to 0 
            For Each product In ProductList
                ' Size products are those with ProductIndex 0 and no ItemCode. Unlike the option
                ' filters, IsActive and SizeID are not checked here.
                If product.AlbumID = CByte(MainDataManager.AlbumMainProperty.AlbumID) AndAlso product.RegionID = SelectedRegion.RegionID AndAlso product.ProductIndex = 0 AndAlso String.IsNullOrWhiteSpace(product.ItemCode) Then
                    _sizeProductList.Add(product)
                End If
            Next
        End If
    End Sub

    Private Function CreateOrderData(ByVal copyNumber As Integer) As OrderData
        Dim orderData As New OrderData
        orderData.SizeProduct = _selectedProduct
        orderData.CopyNumber = copyNumber
        ' For each product in list add it into the order data because it is by selection
        For Each product In _productListBySelectedSize
            ' Options without a chosen sub-product are left out. If none are chosen, ProductList
            ' stays empty and callers discard the line.
            If product.SelectedSubProduct IsNot Nothing Then
                orderData.ProductList.Add(product.Copy)
            End If
        Next
        Return orderData
    End Function

#End Region

End Class
End Namespace
