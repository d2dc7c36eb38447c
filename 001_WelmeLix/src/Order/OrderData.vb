' Holds one order line: the chosen size product, the products whose sub-product was picked, and a
' copy count. ProductOrderDetails builds display text from the picked sub-product names followed
' by the count. Copy makes a new OrderData that shares the same size product but keeps only
' products that have a selected sub-product.
Namespace Order
Public Class OrderData
    ''' <summary>
    ''' Original size product
    ''' </summary>
    ''' <returns></returns>
    Public Property SizeProduct As Product
    Public ReadOnly Property SizeProductName As String
        Get
            Return If(SizeProduct IsNot Nothing, SizeProduct.ProductName, String.Empty)
        End Get
    End Property
    Public Property ProductList As List(Of Product)
    Public Property CopyNumber As Integer
    Public ReadOnly Property ProductOrderDetails() As String
        Get
            Dim productOrderDetailsStr As String = String.Empty
            ' subProduct of each product in the order data
            For Each subProduct In ProductList
                If subProduct.SelectedSubProduct IsNot Nothing Then
                    productOrderDetailsStr &= subProduct.SelectedSubProduct.ProductName & Environment.NewLine
                End If
            Next
            ' A blank line separates the names from the count. A count of 1 gives "1 copy", and 0
            ' or 2 give "0 copies" or "2 copies".
            productOrderDetailsStr &= Environment.NewLine & CopyNumber & If(CopyNumber > 1, " copies", " copy")
            Return productOrderDetailsStr
        End Get
    End Property

    Public Sub New()
        ProductList = New List(Of Product)
    End Sub

    Public Function Copy() As OrderData
        Dim copyData As New OrderData
        copyData.SizeProduct = SizeProduct
        copyData.CopyNumber = CopyNumber
        ' Products without a selected sub-product are left out, so the copy's list can be shorter
        ' than the original's.
        For Each product In ProductList
            If product.SelectedSubProduct IsNot Nothing Then
                copyData.ProductList.Add(product.Copy)
            End If
        Next

        Return copyData
    End Function
End Class
End Namespace
