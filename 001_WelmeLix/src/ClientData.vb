''' <summary>
''' Holds one client's account, contact and discount details as public fields; being a structure, it
''' is copied on assignment.
''' </summary>
Public Structure ClientData
    Public ClientCode As String
    Public DistrCode As String
    Public LoginName As String
    Public Password As String
    Public ClientName As String
    Public Address As String
    Public City As String
    Public Zip As String
    Public Country As String
    Public Tel1 As String
    Public Tel2 As String
    Public Cell1 As String
    Public Fax1 As String
    Public Company As String
    Public WebSite As String
    Public Email As String
    Public Notes As String
    Public Discount As Single
    Public DiscountDistr As Single
    Public CreateDate As String
End Structure
