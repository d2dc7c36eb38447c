' Holds the weights of a 3×3 convolution kernel as eight named neighbour cells plus the centre
' Pixel, with Factor, Offset and Depth kept beside them.
Partial Module ImageClasses
    Public Class ConvMatrix
        Public TopLeft As Integer
        Public TopRight As Integer
        Public TopMid As Integer
        Public MidLeft As Integer
        Public MidRight As Integer
        Public BottomLeft As Integer
        Public BottomMid As Integer
        Public BottomRight As Integer

        Public Pixel As Integer = 1
        Public Factor As Integer = 1
        Public Offset As Integer
        Public Depth As Integer = 1

        ''' <summary>
        ''' Gives all nine cells one value but leaves Factor, Offset and Depth alone; SetAll(0) also
        ''' replaces Pixel's default of 1.
        ''' </summary>
        Public Sub SetAll(ByVal nVal As Integer)
            TopLeft = nVal
            TopMid = nVal
            TopRight = nVal
            MidLeft = nVal
            Pixel = nVal
            MidRight = nVal
            BottomLeft = nVal
            BottomMid = nVal
            BottomRight = nVal
        End Sub
    End Class
End Module
