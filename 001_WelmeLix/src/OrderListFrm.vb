Public Class OrderListFrm
    Private _ordrList As OrderList
    Public Property ClientCode As String
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ordrList = New OrderList()
    End Sub

    ''' <summary>
    ''' Set ClientCode first. A Nothing OrdersList leaves the grid empty.
    ''' </summary>
    Public Sub GetOrders()
        _ordrList.GetOrdersByClientCode(ClientCode)
        Me.ordersDataGrid.DataSource = _ordrList.OrdersList
    End Sub

End Class
