''' <summary>
''' Event data carrying one string, fixed when it is constructed.
''' </summary>
Public Class TextEventArgs
    Inherits EventArgs

    Public ReadOnly Property Text As String

    Public Sub New(ByVal text As String)
        Me.Text = text
    End Sub
End Class
