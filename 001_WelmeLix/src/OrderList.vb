' Fetches a client's orders from DAL as XML text and turns them into a list; an exception leaves
' OrdersList as it was.
Imports WelmeLix.DAL
Public Class OrderList
    Public Property OrdersList As List(Of Orders)

    Public Sub New()

    End Sub

    Public Sub GetOrdersByClientCode(clientCode As String)
        Try
            Dim dataTextXml As String = DAL.GetOrdersByClientCode(clientCode)
            Me.OrdersList = Orders.CreateOrdersList(dataTextXml)
        Catch ex As Exception

        End Try


    End Sub
End Class
