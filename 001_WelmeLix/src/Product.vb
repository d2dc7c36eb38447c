' Holds one product, its sub-products and the sub-product the user has picked, and builds products
' from XML text. CreateProductList splits text into <Product> chunks and passes each one to
' CreateProduct for XmlSerializer. PopulateSubProductListByProductIndex then groups sub-products
' by ProductIndex. Copy makes a deep copy of the whole product tree.
Imports System.IO
Imports System.Xml.Serialization

Public Class Product

#Region " Enum "

#End Region

#Region " Events "
    Public Event SelectedSubProductChanged(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region " Properties "
    Public Property AlbumID As Integer
    Public Property RegionID As Integer
    Public Property SizeID As Integer
    Public Property ProductIndex As Integer
    Public Property ItemCode As String
    Public Property ProductBoundCode As String
    Public Property ProductName As String
    Public Property Price As Integer
    Public Property PricePage As Integer
    Public Property UserShow As Integer
    Public Property IsActive As Integer
    Public Property ImageLink As String
    Public Property PagesRange As String
    Public Property SubProductList As List(Of Product)


    Dim _selectedSubProduct As Product
    Public Property SelectedSubProduct As Product
        Get
            Return Me._selectedSubProduct
        End Get
        Set(ByVal value As Product)
            ' The check compares references, not values, so SelectedSubProductChanged is raised
            ' only when a different object (or Nothing) is assigned. Assigning the same instance
            ' again raises nothing.
            Dim valueChanged As Boolean = Not Me._selectedSubProduct Is value
            Me._selectedSubProduct = value
            If valueChanged Then
                RaiseEvent SelectedSubProductChanged(Me, New System.EventArgs())
            End If
        End Set
    End Property

    Public Property IsCopyNumberObject As Boolean
    Public Property CopyNumber As Integer

#End Region

#Region " Methods "
    Sub PopulateSubProductListByProductIndex(ByVal totalSubProductList As List(Of Product))
        ' The list is always replaced, so calling this with Nothing or an empty list leaves an
        ' empty list, not Nothing. A product is kept when its ProductIndex equals this product's
        ' ProductIndex.
        Me.SubProductList = New List(Of Product)
        If Not totalSubProductList Is Nothing AndAlso totalSubProductList.Count > 0 Then
            For Each subProd As Product In totalSubProductList
                If subProd.ProductIndex = Me.ProductIndex Then
                    Me.SubProductList.Add(subProd)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each sub-product is copied by calling Copy on it, so the new tree shares no Product objects
    ''' with the old one. Handlers attached to SelectedSubProductChanged are not carried over.
    ''' </summary>
    Function Copy() As Product
        Dim newProduct As New Product()
        newProduct.AlbumID = Me.AlbumID
        newProduct.RegionID = Me.RegionID
        newProduct.SizeID = Me.SizeID
        newProduct.ProductIndex = Me.ProductIndex
        newProduct.ItemCode = Me.ItemCode
        newProduct.ProductBoundCode = Me.ProductBoundCode
        newProduct.ProductName = Me.ProductName
        newProduct.Price = Me.Price
        newProduct.PricePage = Me.PricePage
        newProduct.UserShow = Me.UserShow
        newProduct.IsActive = Me.IsActive
        newProduct.ImageLink = Me.ImageLink
        newProduct.PagesRange = Me.PagesRange
        newProduct.SubProductList = New List(Of Product)
        If Not Me.SubProductList Is Nothing AndAlso Me.SubProductList.Count > 0 Then
            For Each subProd As Product In Me.SubProductList
                newProduct.SubProductList.Add(subProd.Copy())
            Next
        End If
        ' The selection gets its own copy, so it is not the same object as any item in the new
        ' SubProductList. Code that looks it up in the list by reference will not find it.
        newProduct.SelectedSubProduct = If(Me.SelectedSubProduct Is Nothing, Nothing, Me.SelectedSubProduct.Copy())
        newProduct.IsCopyNumberObject = Me.IsCopyNumberObject
        newProduct.CopyNumber = Me.CopyNumber


        Return newProduct
    End Function

    Overrides Function ToString() As String
        Return Me.ProductName
    End Function

    Public Shared Function CreateProduct(dataTextXml As String) As Product
        Dim product As Product = Nothing
        Try
            If Not String.IsNullOrWhiteSpace(dataTextXml) Then
                If dataTextXml.Contains("<Product>") AndAlso dataTextXml.Contains("</Product>") Then
                    ' Takes the first <Product> up to the first </Product>, so only one product is
                    ' read from the text. Any error on the way makes the function return Nothing.
                    Dim productXmlString As String = dataTextXml.Substring(dataTextXml.IndexOf("<Product>"), dataTextXml.IndexOf("</Product>") - dataTextXml.IndexOf("<Product>")) + "</Product>"
                    Dim xs As New XmlSerializer(GetType(Product))
                    Using textReader As TextReader = New StringReader(productXmlString)
                        product = CType(xs.Deserialize(textReader), Product)
                    End Using
                End If
            End If
        Catch ex As Exception
        End Try

        Return product
    End Function

    Public Shared Function CreateProductList(textXml As String) As List(Of Product)
        Dim productList As List(Of Product) = Nothing
        ' Returns Nothing when the text lacks either tag. It returns an empty list when tags are
        ' present but no chunk deserializes.
        If Not String.IsNullOrWhiteSpace(textXml) AndAlso textXml.Contains("<Product>") AndAlso textXml.Contains("</Product>") Then
            productList = New List(Of Product)
            ' Splitting removes the "<Product>" markers, so each piece is prefixed with the marker
            ' again before parsing. Text before the first marker has no "</Product>" and is
            ' skipped. For example, "a<Product>x</Product>" splits into "a" and "x</Product>".
            Dim strArr As String() = textXml.Split(New String() {"<Product>"}, System.StringSplitOptions.None)
            If strArr.Length > 0 Then
                For Each pText As String In strArr
                    If pText.Contains("</Product>") Then
                        Dim product As Product = CreateProduct("<Product>" + pText)
                        If Not product Is Nothing Then
                            productList.Add(product)
                        End If
                    End If
                Next
            End If

        End If

        Return productList

    End Function

#End Region


End Class
