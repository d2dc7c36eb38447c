' Holds one order record and builds order records from XML text. CreateOrdersList splits the text
' at each <Orders> tag, puts the tag back on each piece, and passes each piece that has a closing
' tag to CreateOrders. CreateOrders trims that piece to one <Orders> element and deserializes it
' with XmlSerializer. Pieces that fail to parse are left out of the list.
Imports System.Xml.Serialization
Public Class Orders
    Public Property OrderID As Integer
    Public Property AlbumID As Integer
    Public Property RegionID As Integer
    Public Property ClientOrderID As String
    Public Property ClientCode As String
    Public Property [Event] As String
    Public Property OrderDate As String
    Public Property DateIn As String
    Public Property DateOut As String
    Public Property ShippingID As Integer
    Public Property ShippingPrice As Double
    Public Property SubPrice As Double
    Public Property TotalPrice As Double
    Public Property Pay As Double
    Public Property Notes As String
    Public Property TaxInvoice As String
    Public Property SourcePath As String
    Public Property ProServerAutoID As Integer
    Public Property ProColorAutoID As Integer
    Public Property PrintState As Integer
    Public Property Priority As Integer
    Public Property ErrMsg As String
    Public Property Status As Integer
    Public Property IsClose As Integer
    Public Property OrderCourse As String
    Public Property EventDate As String

    Public Sub New()

    End Sub

    Public Shared Function CreateOrders(dataTextXml As String) As Orders
        Dim orderObj As Orders = Nothing
        Try

            If Not String.IsNullOrWhiteSpace(dataTextXml) AndAlso dataTextXml.Contains("</Orders>") Then
                ' Keeps the text from the first <Orders> up to the first </Orders> and adds the
                ' closing tag back, so "x<Orders><OrderID>5</OrderID></Orders>y" becomes
                ' "<Orders><OrderID>5</OrderID></Orders>". Without <Orders>, IndexOf gives -1,
                ' Substring throws, and the catch returns Nothing.
                Dim orderData As String = dataTextXml.Substring(dataTextXml.IndexOf("<Orders>"), dataTextXml.IndexOf("</Orders>") - dataTextXml.IndexOf("<Orders>")) + "</Orders>"
                Dim xmlSerial As XmlSerializer = New XmlSerializer(GetType(Orders))
                Using reader As IO.TextReader = New IO.StringReader(orderData)
                    orderObj = DirectCast(xmlSerial.Deserialize(reader), Orders)
                End Using
            End If

        Catch ex As Exception

        End Try
        Return (orderObj)
    End Function
    Public Shared Function CreateOrdersList(textXml As String) As List(Of Orders)
        If Not String.IsNullOrWhiteSpace(textXml) AndAlso textXml.Contains("<Orders>") AndAlso textXml.Contains("</Orders>") Then
            Dim orderlist As List(Of Orders) = New List(Of Orders)()
            ' Splitting removes the opening tag, so "a<Orders>1</Orders><Orders>2</Orders>" gives
            ' "a", "1</Orders>" and "2</Orders>". The leading "a" has no closing tag and is
            ' skipped below.
            Dim stringList As String() = textXml.Split(New String() {"<Orders>"}, StringSplitOptions.None)
            If stringList.Length > 0 Then
                For Each itemData In stringList
                    If itemData.Contains("</Orders>") Then
                        Dim obj As Orders = Orders.CreateOrders("<Orders>" + itemData)
                        If obj IsNot Nothing Then
                            orderlist.Add(obj)
                        End If
                    End If
                Next
            End If

            Return orderlist
        End If
        ' Empty text, or text missing either tag, gives Nothing rather than an empty list.
        Return Nothing
    End Function
End Class
