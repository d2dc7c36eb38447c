''' <summary>
''' A page tile of the template strip (ImageLstTempl): an Img that shows the page layout the strip
''' draws onto GetImage, with a caption, and reports a Shift+drag that moves it to another place in
''' the strip. A plain drag goes through Img_MouseMove's DoDragDrop, with this tile as the data.
''' </summary>
Public Class ImgTempl
    Inherits Img

    Public Event StartChangePlace(ByVal ImgIndex As Integer)
    Public Event EndChangePlace(ByVal ImgIndex As Integer)
    Private layoutBmp As Bitmap = Nothing
    ' Img's Load reloads its (empty) file name into its caption, so the tile keeps its own.
    Private caption As String = ""

    Public Sub New(ByVal index As Integer, ByVal height As Integer)
        MyBase.New(index, height)
    End Sub

    Public Sub SetCaption(ByVal caption As String)
        Me.caption = caption
        SetCapation(caption, False)
    End Sub

    ''' <summary>
    ''' The strip draws the page into this bitmap. It fills the image area of Img's layout (2 px
    ''' border, 20 px caption strip) and is made anew when the tile's size has changed.
    ''' </summary>
    Public Shadows Function GetImage() As Bitmap
        Dim w As Integer = Math.Max(1, Me.Width - 4), h As Integer = Math.Max(1, Me.Height - 2 - 2 - 2 - 20)
        If layoutBmp Is Nothing OrElse layoutBmp.Width <> w OrElse layoutBmp.Height <> h Then
            If layoutBmp IsNot Nothing Then layoutBmp.Dispose()
            layoutBmp = New Bitmap(w, h)
            Using gr As Graphics = Graphics.FromImage(layoutBmp)
                gr.Clear(Color.Gainsboro)
            End Using
        End If
        Return layoutBmp
    End Function

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        MyBase.OnPaint(pe)
        Dim g As Graphics = pe.Graphics
        Dim format As New StringFormat()
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center
        format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
        g.FillRectangle(If(IsSelected(), Brushes.DeepSkyBlue, Brushes.Silver), 0, 0, Me.Width, Me.Height)
        If layoutBmp IsNot Nothing Then g.DrawImageUnscaled(layoutBmp, 2, 2)
        If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Advanced OrElse BackgroundColor Is Nothing Then BackgroundColor = SystemBrushes.Info
        g.FillRectangle(BackgroundColor, 2, Me.Height - 20 - 2, Me.Width - 4, 20)
        Using capFont As New Font("Microsoft Sans Serif", 7)
            g.DrawString(caption, capFont, Brushes.Blue, New Rectangle(2, Me.Height - 20 - 2, Me.Width - 4, 20), format)
        End Using
        format.Dispose()
    End Sub

    ''' <summary>
    ''' A template page matches by its photo frames, TemplateList items 1 to TemplateCount (Img's
    ''' versions count a foreground layout, whose last item is the foreground itself).
    ''' </summary>
    Public Shadows Function IsMathProportion(ByVal vertSelectImage As Integer, ByVal horizSelectImage As Integer) As Boolean
        If PageData.TemplateCount <> vertSelectImage + horizSelectImage Then Return False
        Dim vertCount As Integer = 0
        For i As Integer = 1 To PageData.TemplateCount
            If PageData.TemplateList(i).Height >= PageData.TemplateList(i).Width Then vertCount += 1
        Next
        Return vertCount = vertSelectImage
    End Function

    Public Shadows Function IsMathCount(ByVal countSelectImage As Integer) As Boolean
        Return PageData.TemplateCount = countSelectImage
    End Function

    ''' <summary>
    ''' Shift+left drag moves the tile in the strip: Img starts no DoDragDrop then, so the tile keeps
    ''' the mouse and its moves and release come here.
    ''' </summary>
    Private Sub ImgTempl_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If e.Button = MouseButtons.Left AndAlso Control.ModifierKeys = Keys.Shift Then RaiseEvent StartChangePlace(CInt(ImgIndex))
    End Sub

    Private Sub ImgTempl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        If e.Button = MouseButtons.Left Then RaiseEvent EndChangePlace(CInt(ImgIndex))
    End Sub
End Class
