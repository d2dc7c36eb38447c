Namespace Order
''' <summary>
''' This is a plain holder with no logic or validation. Quantity is a Double while PrintCount is an
''' Integer.
''' </summary>
Public Class OrderBody
    Public Property OrderID As Integer
    Public Property ItemIndex As Integer
    Public Property SizeID As Integer
    Public Property ProductIndex As Integer
    Public Property PrintCount As Integer
    ''' <summary>
    ''' This property is holding the selected item value for the selected index of the selected item
    ''' If selection is 0, empty string will be entered
    ''' </summary>
    ''' <returns></returns>
    Public Property ItemCode As String
    Public Property ItemData As String
    Public Property Quantity As Double
End Class
End Namespace
