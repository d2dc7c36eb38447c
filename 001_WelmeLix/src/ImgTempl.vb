''' <summary>
''' A page tile of the template strip (ImageLstTempl): an Img that draws its PageData's layout
''' with a caption, and reports a drag that moves it to another place in the strip.
''' </summary>
Public Class ImgTempl
    Inherits Img

    Public Event StartChangePlace(ByVal ImgIndex As Integer)
    Public Event EndChangePlace(ByVal ImgIndex As Integer)

    Public Sub New(ByVal index As Integer, ByVal height As Integer)
        MyBase.New(index, height)
    End Sub

    Public Sub SetCaption(ByVal caption As String)
        SetCapation(caption, "")
    End Sub
End Class
