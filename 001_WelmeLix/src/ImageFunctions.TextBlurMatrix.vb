' Helpers that draw onto and reshape bitmaps and blur float matrices. FillColorMargin, DoPasteText
' and AddBottomStrip draw a colour block, rotated text with an optional shadow, and a captioned
' strip with banded border; AddGlowFrame recolours the outermost opaque pixel on each row and
' column. BlurAnyMatrix and BlurEffectMatrix box-average a Single(,) over all of it or over a
' window. The three resize methods round-trip a matrix through a bitmap channel so GDI+ can scale
' it, with values 0..1 stored as bytes 0..255. BlurImage box-blurs a bitmap's colour channels and
' keeps its alpha.
Partial Module ImageFunctions
    Private Sub FillColorMargin(ByRef BackGrndBitMap As Bitmap, ByVal iTop As Integer, ByVal iLeft As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal MargColor As Color)
        ' Fills the given rectangle of the bitmap with one solid colour, using the quality
        ' settings applied by GraphicsSettings.
        Dim GrapDest As Graphics
        Dim PathRect As Drawing2D.GraphicsPath
        Dim BrushColor As SolidBrush
        PathRect = New Drawing2D.GraphicsPath
        BrushColor = New SolidBrush(MargColor)
        GrapDest = Graphics.FromImage(BackGrndBitMap)
        GraphicsSettings(GrapDest)
        PathRect.AddRectangle(New RectangleF(iLeft, iTop, iWidth, iHeight))
        GrapDest.FillPath(BrushColor, PathRect)
        GrapDest.Dispose()
        PathRect.Dispose()
        PathRect = Nothing
        BrushColor.Dispose()
        BrushColor = Nothing
        ' Lets the message loop run before returning, so the UI can repaint between calls.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' The ByRef bitmap is changed in place. Only colour bytes are rewritten and alpha stays as it
    ''' was, so the outline keeps the shape's opacity.
    ''' </summary>
    Private Sub AddGlowFrame(ByRef Img As Bitmap, ByVal Col As Color)
        Dim A As Integer
        Dim B As Integer
        Dim C As Integer
        Dim BitData As System.Drawing.Imaging.BitmapData
        BitData = Img.LockBits(New Rectangle(0, 0, Img.Width, Img.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim BitPtr As IntPtr
        Dim imgAdd As Integer
        ' Padding bytes at the end of each row. Adding B * imgAdd plus (B * Width + A) * 4 equals
        ' B * Stride + A * 4. For example, with width 10, stride 40, B = 2 and A = 3, imgAdd is 0
        ' and the offset is 92 = 2 * 40 + 12.
        imgAdd = BitData.Stride - Img.Width * 4
        ' Rows 1 to Height - 2 are scanned inward from the left and then from the right. Rows 0
        ' and Height - 1 are left to the column passes.
        For B = 1 To Img.Height - 2
            For A = 0 To Img.Width - 1
                BitPtr = BitData.Scan0
                BitPtr = CType(CInt(BitPtr) + B * imgAdd + (B * Img.Width + A) * 4, IntPtr)
                ' Byte 3 of a 32bppArgb pixel is alpha, and bytes 0 to 2 are blue, green and red.
                ' A pixel counts as shape when its alpha is above 250.
                C = Runtime.InteropServices.Marshal.ReadByte(BitPtr, 3)
                If C > 250 Then
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 0, Col.B)
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 1, Col.G)
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 2, Col.R)
                    ' Only the first opaque pixel met from this side is recoloured. A row with no
                    ' such pixel is left unchanged, and if a row has a single opaque pixel, both
                    ' passes recolour that same pixel.
                    Exit For
                End If
            Next
            For A = Img.Width - 1 To 0 Step -1
                BitPtr = BitData.Scan0
                BitPtr = CType(CInt(BitPtr) + B * imgAdd + (B * Img.Width + A) * 4, IntPtr)
                C = Runtime.InteropServices.Marshal.ReadByte(BitPtr, 3)
                If C > 250 Then
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 0, Col.B)
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 1, Col.G)
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 2, Col.R)
                    Exit For
                End If
            Next
        Next
        ' Same scan done down each inner column, from the top and then from the bottom, so the top
        ' and bottom edges of the shape are outlined too.
        For A = 1 To Img.Width - 2
            For B = 0 To Img.Height - 1
                BitPtr = BitData.Scan0
                BitPtr = CType(CInt(BitPtr) + B * imgAdd + (B * Img.Width + A) * 4, IntPtr)
                C = Runtime.InteropServices.Marshal.ReadByte(BitPtr, 3)
                If C > 250 Then
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 0, Col.B)
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 1, Col.G)
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 2, Col.R)
                    Exit For
                End If
            Next
            For B = Img.Height - 1 To 0 Step -1
                BitPtr = BitData.Scan0
                BitPtr = CType(CInt(BitPtr) + B * imgAdd + (B * Img.Width + A) * 4, IntPtr)
                C = Runtime.InteropServices.Marshal.ReadByte(BitPtr, 3)
                If C > 250 Then
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 0, Col.B)
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 1, Col.G)
                    Runtime.InteropServices.Marshal.WriteByte(BitPtr, 2, Col.R)
                    Exit For
                End If
            Next
        Next
        ' Unlocking copies the edited bytes back into the bitmap; the method must reach this line
        ' before the bitmap is used again.
        Img.UnlockBits(BitData)
    End Sub
    ''' <summary>
    ''' SCo scales every position and size in txtProperty from template units to this bitmap. Empty
    ''' text draws nothing.
    ''' </summary>
    Private Sub DoPasteText(ByRef BackGrndBitMap As Bitmap, ByVal txtProperty As TextProperty, ByVal SCo As Single)
        If txtProperty.TextString.Length = 0 Then Exit Sub
        ' Fixed shadow alpha, about 35% opacity.
        Dim SAlpha As Integer = 90
        ' The shadow offset is 5% of the scaled font size, converted to Integer. For example, size
        ' 40 at scale 1.5 gives 60 * 0.05 = 3 pixels.
        Dim ShadOFS As Integer = txtProperty.FontSize * SCo * 0.05
        Dim GrapDest As Graphics
        GrapDest = Graphics.FromImage(BackGrndBitMap)
        Dim StrFormat As New StringFormat()
        With txtProperty
            ' FitBlackBox is set in both branches; only the right-to-left flag depends on RTL.
            If .RTL Then
                StrFormat.FormatFlags = StrFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft Or StringFormatFlags.FitBlackBox
            Else
                StrFormat.FormatFlags = (StrFormat.FormatFlags And Not StringFormatFlags.DirectionRightToLeft) Or StringFormatFlags.FitBlackBox
            End If
            ' ContentAlignment is split into a vertical part (LineAlignment) and a horizontal part
            ' (Alignment). Any value not listed keeps the StringFormat default, Near for both.
            Select Case .TextAlign
                Case ContentAlignment.BottomCenter
                    StrFormat.LineAlignment = StringAlignment.Far
                    StrFormat.Alignment = StringAlignment.Center
                Case ContentAlignment.BottomLeft
                    StrFormat.LineAlignment = StringAlignment.Far
                    StrFormat.Alignment = StringAlignment.Near
                Case ContentAlignment.BottomRight
                    StrFormat.LineAlignment = StringAlignment.Far
                    StrFormat.Alignment = StringAlignment.Far

                Case ContentAlignment.MiddleCenter
                    StrFormat.LineAlignment = StringAlignment.Center
                    StrFormat.Alignment = StringAlignment.Center
                Case ContentAlignment.MiddleLeft
                    StrFormat.LineAlignment = StringAlignment.Center
                    StrFormat.Alignment = StringAlignment.Near
                Case ContentAlignment.MiddleRight
                    StrFormat.LineAlignment = StringAlignment.Center
                    StrFormat.Alignment = StringAlignment.Far

                Case ContentAlignment.TopCenter
                    StrFormat.LineAlignment = StringAlignment.Near
                    StrFormat.Alignment = StringAlignment.Center
                Case ContentAlignment.TopLeft
                    StrFormat.LineAlignment = StringAlignment.Near
                    StrFormat.Alignment = StringAlignment.Near
                Case ContentAlignment.TopRight
                    StrFormat.LineAlignment = StringAlignment.Near
                    StrFormat.Alignment = StringAlignment.Far
            End Select
            Dim MyFont As Font = Nothing
            ' If the named font can't be built, a generic serif at the same size and unit is tried
            ' without the style. If that also fails, the method frees what it created and draws
            ' nothing.
            Try
                MyFont = New Font(.FontName, .FontSize * SCo, .FontStyles, .FontUnit)
            Catch ex As Exception
                Try
                    MyFont = New Font(FontFamily.GenericSerif, .FontSize * SCo, .FontUnit)
                Catch ex2 As Exception
                End Try
            End Try
            If MyFont Is Nothing Then
                StrFormat.Dispose()
                GrapDest.Dispose()
                Exit Sub
            End If
            Dim TXmatrix As New Drawing2D.Matrix()
            ' Rotates about the centre of the scaled text rectangle, so the box turns in place.
            ' The angle is in degrees, as Matrix.RotateAt takes it.
            TXmatrix.RotateAt(.RotateAngle, New PointF(.X * SCo + .Width * SCo / 2, .Y * SCo + .Height * SCo / 2))
            GrapDest.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            GrapDest.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            GrapDest.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            GrapDest.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            GrapDest.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
            ' The transform applies to every draw that follows: the shadow, the background fill
            ' and the text.
            GrapDest.Transform = TXmatrix
            Dim OFSX As Integer
            Dim OFSY As Integer
            ' ShadowType values other than the four corners leave both offsets at 0, so the shadow
            ' sits directly under the text.
            If .ShadowType <> TemplatesShadow.None Then
                If .ShadowType = TemplatesShadow.BottomRight Then
                    OFSX = ShadOFS
                    OFSY = ShadOFS
                ElseIf .ShadowType = TemplatesShadow.BottomLeft Then
                    OFSX = -ShadOFS
                    OFSY = ShadOFS
                ElseIf .ShadowType = TemplatesShadow.TopRight Then
                    OFSX = ShadOFS
                    OFSY = -ShadOFS
                ElseIf .ShadowType = TemplatesShadow.TopLeft Then
                    OFSX = -ShadOFS
                    OFSY = -ShadOFS
                End If
                Using ShadBrush As New SolidBrush(Color.FromArgb(SAlpha, .ShadowColor.R, .ShadowColor.G, .ShadowColor.B))
                    GrapDest.DrawString(.TextString, MyFont, ShadBrush, New RectangleF(.X * SCo + OFSX, .Y * SCo + OFSY, .Width * SCo, .Height * SCo), StrFormat)
                End Using
            End If
            ' The background is painted after the shadow. Inside the rectangle, the shadow shows
            ' only where BackColor is not fully opaque.
            Using BackBrush As New SolidBrush(txtProperty.BackColor)
                GrapDest.FillRectangle(BackBrush, New RectangleF(.X * SCo, .Y * SCo, .Width * SCo, .Height * SCo))
            End Using
            Using TextBrush As New SolidBrush(.FontColor)
                GrapDest.DrawString(.TextString, MyFont, TextBrush, New RectangleF(.X * SCo, .Y * SCo, .Width * SCo, .Height * SCo), StrFormat)
            End Using
            TXmatrix.Dispose()
            MyFont.Dispose()
            StrFormat.Dispose()
        End With
        GrapDest.Dispose()
    End Sub
    ''' <summary>
    ''' Returns through ImgBMP a taller copy of the image. Below the image are a StripH-high strip
    ''' in BackCol with two upper-case captions split by a centre line, then 35 pixels of bands. The
    ''' bitmap passed in is disposed.
    ''' </summary>
    Private Sub AddBottomStrip(ByRef ImgBMP As Bitmap, ByVal StripH As Integer, ByVal BackCol As Color, ByVal ForeCol As Color, ByVal StrL As String, ByVal StrR As String)
        Dim ImgNewBMP As Bitmap
        Dim GraphPic As Graphics
        Dim SolidBrushColor As Brush
        Dim SolidPen As Pen
        SolidBrushColor = New SolidBrush(BackCol)
        SolidPen = New Pen(ForeCol, 5)
        Dim newW As Integer = ImgBMP.Width
        ' The five constants are the heights of the bands drawn at the end, 35 pixels in total.
        ' For example, height 1000 with StripH 80 gives 1115.
        Dim newH As Integer = ImgBMP.Height + StripH + 9 + 6 + 5 + 6 + 9
        ImgNewBMP = New Bitmap(newW, newH, Imaging.PixelFormat.Format32bppPArgb)
        GraphPic = Graphics.FromImage(ImgNewBMP)
        GraphicsSettings(GraphPic)
        GraphPic.DrawImage(ImgBMP, 0, 0, ImgBMP.Width, ImgBMP.Height)
        ' The height given runs past the bitmap; GDI+ clips it, so everything from the old bottom
        ' down is filled.
        GraphPic.FillRectangle(SolidBrushColor, 0, ImgBMP.Height, newW, newH)
        SolidBrushColor.Dispose()
        ' A 5-pixel divider runs down the middle from the strip top to the bottom. The bands
        ' painted later cover its last 35 pixels.
        GraphPic.DrawLine(SolidPen, CInt(ImgNewBMP.Width / 2), ImgBMP.Height, CInt(ImgNewBMP.Width / 2), ImgNewBMP.Height)
        SolidPen.Dispose()
        ' Any failure while building the font or drawing the captions is ignored, and the strip is
        ' left without text.
        Try
            Dim GrTextFont As Font = New Font(FontFamily.GenericSerif, 48, FontStyle.Regular, GraphicsUnit.Pixel)
            SolidBrushColor = New SolidBrush(ForeCol)
            Dim TW As Integer = (GraphPic.MeasureString(StrL, GrTextFont)).Width()
            Dim TH As Integer = (GraphPic.MeasureString(StrL, GrTextFont)).Height()
            ' Each caption is centred in its half: x = (halfWidth - TW) / 2, and the right one is
            ' shifted by halfWidth. For example, with width 800 and TW 200, the left caption
            ' starts at 100 and the right one at 500. Vertically it is centred in the strip, 2
            ' pixels lower.
            GraphPic.DrawString(StrL.ToUpper, GrTextFont, SolidBrushColor, (ImgBMP.Width * 0.5 - TW) / 2, ImgBMP.Height + (StripH - TH) * 0.5 + 2)
            TW = (GraphPic.MeasureString(StrR, GrTextFont)).Width()
            TH = (GraphPic.MeasureString(StrR, GrTextFont)).Height()
            GraphPic.DrawString(StrR.ToUpper, GrTextFont, SolidBrushColor, ImgBMP.Width * 0.5 + (ImgBMP.Width * 0.5 - TW) / 2, ImgBMP.Height + (StripH - TH) * 0.5 + 2)
            SolidBrushColor.Dispose()
            GrTextFont.Dispose()
        Catch ex As Exception
        End Try
        ' Each later band starts lower and paints over the rest of the earlier one. This gives
        ' white 9, black 6, white 5, black 6 and white 9 pixels, down to the bottom edge.
        GraphPic.FillRectangle(Brushes.White, 0, ImgBMP.Height + StripH, newW, newH)
        GraphPic.FillRectangle(Brushes.Black, 0, ImgBMP.Height + StripH + 9, newW, newH)
        GraphPic.FillRectangle(Brushes.White, 0, ImgBMP.Height + StripH + 9 + 6, newW, newH)
        GraphPic.FillRectangle(Brushes.Black, 0, ImgBMP.Height + StripH + 9 + 6 + 5, newW, newH)
        GraphPic.FillRectangle(Brushes.White, 0, ImgBMP.Height + StripH + 9 + 6 + 5 + 6, newW, newH)
        GraphPic.Dispose()
        ' The old bitmap is freed before the reference is moved to the new one, so callers must
        ' not keep another reference to the old image.
        ImgBMP.Dispose()
        ImgBMP = Nothing
        ImgBMP = ImgNewBMP
    End Sub
    ''' <summary>
    ''' Box blur of radius BlurDist over the whole matrix. Each cell becomes the mean of the
    ''' in-bounds cells in its (2 * BlurDist + 1) square; a corner cell with BlurDist 1 averages 4
    ''' cells and an inner cell averages 9.
    ''' </summary>
    Public Sub BlurAnyMatrix(ByRef BluredMatrix As Single(,), ByVal BlurDist As Integer, Optional ByVal isBlurOutside As Boolean = True)
        Dim SX As Integer = 0
        Dim SY As Integer = 0
        Dim SRX As Integer = BluredMatrix.GetLength(0) - 1
        Dim SRY As Integer = BluredMatrix.GetLength(1) - 1
        Dim N As Integer = 0
        Dim AVGVal As Double = 0
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim L As Integer
        ' Results go to a separate buffer, so every average is taken from unblurred input, not
        ' from cells already changed in this pass.
        Dim NewMatrix(SRX, SRY) As Single
        For J = SY To SRY
            For I = SX To SRX
                ' When isBlurOutside is False, only cells above 0 are averaged. The rest keep the
                ' buffer's default 0, so after the copy-back any cell at or below 0 ends as 0.
                If isBlurOutside OrElse BluredMatrix(I, J) > 0 Then
                    N = 0
                    AVGVal = 0
                    For K = J - BlurDist To J + BlurDist
                        For L = I - BlurDist To I + BlurDist
                            If K >= 0 And L >= 0 And K < BluredMatrix.GetLength(1) And L < BluredMatrix.GetLength(0) Then
                                AVGVal = AVGVal + BluredMatrix(L, K)
                                N = N + 1
                            End If
                        Next
                    Next
                    ' N is 0 only when BlurDist is negative and the window is empty; the cell then
                    ' stays 0.
                    If N > 0 Then
                        NewMatrix(I, J) = AVGVal / N
                    End If
                End If
            Next
        Next
        For J = SY To SRY
            For I = SX To SRX
                BluredMatrix(I, J) = NewMatrix(I, J)
            Next
        Next
        ' Shrinks the temporary buffer so its memory can be reclaimed.
        ReDim NewMatrix(0, 0)
    End Sub
    ''' <summary>
    ''' Same box blur as BlurAnyMatrix, limited to the bounding box MinX..MaxX by MinY..MaxY. The
    ''' box is first grown by BlurDist so the blurred fringe around it is updated too, and cells
    ''' outside the grown box are untouched.
    ''' </summary>
    Public Sub BlurEffectMatrix(ByRef EffectMatrix As Single(,), ByVal BlurDist As Integer,
                                ByVal MinX As Integer, ByVal MinY As Integer, ByVal MaxX As Integer, ByVal MaxY As Integer,
                                Optional ByVal isBlurOutside As Boolean = True)
        Dim SX As Integer 'X Start
        Dim SY As Integer 'Y start
        Dim SRX As Integer 'X End
        Dim SRY As Integer 'Y End

        ' The box is grown by the blur radius and then clamped to the matrix. For example, in a
        ' 100 by 50 matrix, box X 10..20, Y 5..45 with BlurDist 8 becomes X 2..28, Y 0..49.
        MinX = MinX - BlurDist
        MinY = MinY - BlurDist
        MaxX = MaxX + BlurDist
        MaxY = MaxY + BlurDist
        If MinX < 0 Then MinX = 0
        If MinY < 0 Then MinY = 0
        If Not MaxX < EffectMatrix.GetLength(0) Then MaxX = EffectMatrix.GetLength(0) - 1
        If Not MaxY < EffectMatrix.GetLength(1) Then MaxY = EffectMatrix.GetLength(1) - 1
        SX = MinX
        SY = MinY
        SRX = MaxX
        SRY = MaxY
        Dim N As Integer = 0
        Dim AVGVal As Double = 0

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim L As Integer
        ' The buffer is sized from 0 up to the window's far corner, so matrix coordinates index it
        ' directly without an offset.
        Dim NewMatrix(SRX, SRY) As Single
        For J = SY To SRY
            For I = SX To SRX
                If isBlurOutside OrElse EffectMatrix(I, J) > 0 Then
                    N = 0
                    AVGVal = 0
                    For K = J - BlurDist To J + BlurDist
                        For L = I - BlurDist To I + BlurDist
                            ' Neighbours are read from the full matrix, not only the window, so
                            ' edge cells of the window still average real data beyond it.
                            If K >= 0 And L >= 0 And K < EffectMatrix.GetLength(1) And L < EffectMatrix.GetLength(0) Then
                                AVGVal = AVGVal + EffectMatrix(L, K)
                                N = N + 1
                            End If
                        Next
                    Next
                    If N > 0 Then
                        NewMatrix(I, J) = AVGVal / N
                    End If
                End If
            Next
        Next
        ' Only the window is copied back; cells outside it keep their values.
        For J = SY To SRY
            For I = SX To SRX
                EffectMatrix(I, J) = NewMatrix(I, J)
            Next
        Next
        ReDim NewMatrix(0, 0)
    End Sub
    ''' <summary>
    ''' Rescales the matrix to NewWidth by NewHeight. It stores each value as alpha in a bitmap,
    ''' lets the Bitmap(image, width, height) constructor resample it, then reads alpha back.
    ''' Results are quantised to steps of 1/255.
    ''' </summary>
    Public Sub ResizeMatrix(ByRef _Matrix As Single(,), ByVal NewWidth As Integer, ByVal NewHeight As Integer)
        If _Matrix Is Nothing OrElse _Matrix.GetLength(0) <= 0 Or _Matrix.GetLength(1) <= 0 Then Exit Sub
        ' Any runtime error jumps to L0 and the method returns without raising it.
        On Error GoTo L0
        Dim bmp As New Bitmap(_Matrix.GetLength(0), _Matrix.GetLength(1))
        'Lock source bitmap 
        Dim data As System.Drawing.Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)

        Dim pointerr As IntPtr
        Dim offseT As Integer
        Dim _x As Integer
        Dim _y As Integer
        Dim B As Integer
        pointerr = data.Scan0
        'Align values
        offseT = data.Stride - bmp.Width * 4
        For _y = 0 To bmp.Height - 1
            For _x = 0 To bmp.Width - 1
                ' Values become bytes: 1.0 gives 255, and 0.5 gives CInt(127.5) = 128 under
                ' banker's rounding, which reads back as about 0.502. Values above 1 are capped at
                ' 255.
                B = CInt(_Matrix(_x, _y) * 255)
                If B > 255 Then B = 255
                Runtime.InteropServices.Marshal.WriteByte(pointerr, 3, CByte(B))
                pointerr = CType(CInt(pointerr) + 4, IntPtr)
            Next
            ' Skips the row padding so the pointer starts the next row at Stride bytes from the
            ' previous one.
            pointerr = CType(CInt(pointerr) + offseT, IntPtr)
        Next
        bmp.UnlockBits(data)

        ' The old contents are no longer needed, since they now live in the bitmap. ReDim without
        ' Preserve gives a zeroed array of the new size.
        ReDim _Matrix(NewWidth - 1, NewHeight - 1)
        Dim Bmp2 As New Bitmap(bmp, NewWidth, NewHeight)
        bmp.Dispose()
        bmp = Nothing

        data = Bmp2.LockBits(New Rectangle(0, 0, Bmp2.Width, Bmp2.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)
        pointerr = data.Scan0
        'Align values
        offseT = data.Stride - Bmp2.Width * 4
        For _y = 0 To Bmp2.Height - 1
            For _x = 0 To Bmp2.Width - 1
                'Opaqueness.
                B = Runtime.InteropServices.Marshal.ReadByte(pointerr, 3)
                ' Each alpha byte is mapped back to 0..1.
                _Matrix(_x, _y) = B / 255
                pointerr = CType(CInt(pointerr) + 4, IntPtr)
            Next
            pointerr = CType(CInt(pointerr) + offseT, IntPtr)
        Next
        Bmp2.UnlockBits(data)
        Bmp2.Dispose()
        Bmp2 = Nothing
        ' Forces a collection to release the temporary bitmaps' memory right away.
        GC.Collect()
L0:
    End Sub
    ''' <summary>
    ''' Like ResizeMatrix, but the values go into the blue byte of a 24bpp bitmap and
    ''' GetThumbnailImage does the scaling. The one resampled result is written into both matrices,
    ''' so _MatrixSrc and _MatrixDst end up equal.
    ''' </summary>
    Public Sub ResizeMatrices(ByRef _MatrixSrc As Single(,), ByRef _MatrixDst As Single(,), ByVal NewWidth As Integer, ByVal NewHeight As Integer)
        If _MatrixSrc Is Nothing OrElse _MatrixSrc.GetLength(0) <= 0 Or _MatrixSrc.GetLength(1) <= 0 Then Exit Sub
        On Error GoTo L0
        Dim bmp As New Bitmap(_MatrixSrc.GetLength(0), _MatrixSrc.GetLength(1), Drawing.Imaging.PixelFormat.Format24bppRgb)
        'Lock source bitmap 
        Dim data As System.Drawing.Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim pointerr As IntPtr
        Dim offseT As Integer
        Dim _x As Integer
        Dim _y As Integer
        Dim B As Integer
        pointerr = data.Scan0
        'Align values
        offseT = data.Stride - bmp.Width * 3
        For _y = 0 To bmp.Height - 1
            For _x = 0 To bmp.Width - 1
                B = CInt(_MatrixSrc(_x, _y) * 255)
                If B > 255 Then B = 255
                ' Only byte 0, blue, carries the value; green and red stay 0.
                Runtime.InteropServices.Marshal.WriteByte(pointerr, 0, CByte(B))
                pointerr = CType(CInt(pointerr) + 3, IntPtr)
            Next
            pointerr = CType(CInt(pointerr) + offseT, IntPtr)
        Next
        bmp.UnlockBits(data)

        ReDim _MatrixSrc(NewWidth - 1, NewHeight - 1)
        ' Both matrices are replaced with new zeroed arrays of the new size before the scaled
        ' pixels are read.
        ReDim _MatrixDst(NewWidth - 1, NewHeight - 1)
        Dim Bmp2 As Bitmap = bmp.GetThumbnailImage(NewWidth, NewHeight, Nothing, System.IntPtr.Zero)
        bmp.Dispose()
        bmp = Nothing

        data = Bmp2.LockBits(New Rectangle(0, 0, Bmp2.Width, Bmp2.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format24bppRgb)
        pointerr = data.Scan0
        'Align values
        offseT = data.Stride - Bmp2.Width * 3
        For _y = 0 To Bmp2.Height - 1
            For _x = 0 To Bmp2.Width - 1
                'Opaqueness.
                B = Runtime.InteropServices.Marshal.ReadByte(pointerr, 0)
                _MatrixSrc(_x, _y) = B / 255
                _MatrixDst(_x, _y) = B / 255
                pointerr = CType(CInt(pointerr) + 3, IntPtr)
            Next
            pointerr = CType(CInt(pointerr) + offseT, IntPtr)
        Next
        Bmp2.UnlockBits(data)
        Bmp2.Dispose()
        Bmp2 = Nothing
        GC.Collect()
L0:
    End Sub
    ''' <summary>
    ''' Like ResizeMatrices, but only _MatrixDst is replaced. _MatrixSrc is read and not reassigned,
    ''' so the caller's source keeps its size and values.
    ''' </summary>
    Public Sub CopyAndResizeMatrix(ByVal _MatrixSrc As Single(,), ByRef _MatrixDst As Single(,), ByVal NewWidth As Integer, ByVal NewHeight As Integer)
        If _MatrixSrc Is Nothing OrElse _MatrixSrc.GetLength(0) <= 0 Or _MatrixSrc.GetLength(1) <= 0 Then Exit Sub
        On Error GoTo L0
        Dim bmp As New Bitmap(_MatrixSrc.GetLength(0), _MatrixSrc.GetLength(1), Drawing.Imaging.PixelFormat.Format24bppRgb)
        'Lock source bitmap 
        Dim data As System.Drawing.Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim pointerr As IntPtr
        Dim offseT As Integer
        Dim _x As Integer
        Dim _y As Integer
        Dim B As Integer
        pointerr = data.Scan0
        'Align values
        offseT = data.Stride - bmp.Width * 3
        For _y = 0 To bmp.Height - 1
            For _x = 0 To bmp.Width - 1
                B = CInt(_MatrixSrc(_x, _y) * 255)
                If B > 255 Then B = 255
                Runtime.InteropServices.Marshal.WriteByte(pointerr, 0, CByte(B))
                pointerr = CType(CInt(pointerr) + 3, IntPtr)
            Next
            pointerr = CType(CInt(pointerr) + offseT, IntPtr)
        Next
        bmp.UnlockBits(data)

        ' The destination is sized to the new dimensions whatever its previous size was.
        ReDim _MatrixDst(NewWidth - 1, NewHeight - 1)
        Dim Bmp2 As Bitmap = bmp.GetThumbnailImage(NewWidth, NewHeight, Nothing, System.IntPtr.Zero)
        bmp.Dispose()
        bmp = Nothing

        data = Bmp2.LockBits(New Rectangle(0, 0, Bmp2.Width, Bmp2.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format24bppRgb)
        pointerr = data.Scan0
        'Align values
        offseT = data.Stride - Bmp2.Width * 3
        For _y = 0 To Bmp2.Height - 1
            For _x = 0 To Bmp2.Width - 1
                'Opaqueness.
                B = Runtime.InteropServices.Marshal.ReadByte(pointerr, 0)
                _MatrixDst(_x, _y) = B / 255
                pointerr = CType(CInt(pointerr) + 3, IntPtr)
            Next
            pointerr = CType(CInt(pointerr) + offseT, IntPtr)
        Next
        Bmp2.UnlockBits(data)
        Bmp2.Dispose()
        Bmp2 = Nothing
        GC.Collect()
L0:
    End Sub
    ''' <summary>
    ''' Box-blurs the red, green and blue channels in place and keeps each pixel's alpha. Null
    ''' images and BlurVal of 0 or less leave it unchanged.
    ''' </summary>
    Public Sub BlurImage(ByRef Img As Bitmap, ByVal BlurVal As Integer)
        If Img Is Nothing Or BlurVal <= 0 Then Exit Sub
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim L As Integer
        Dim R0 As Integer
        Dim G0 As Integer
        Dim B0 As Integer
        Dim SX As Integer
        Dim SY As Integer
        Dim SRX As Integer
        Dim SRY As Integer
        Dim B As Long
        Dim G As Long
        Dim R As Long
        Dim C As Integer
        ' A snapshot of all four channels, so each average reads original pixels and not ones
        ' already blurred in this pass.
        Dim Tmp(Img.Width - 1, Img.Height - 1, 3) As Byte
        Dim BitData As System.Drawing.Imaging.BitmapData
        BitData = Img.LockBits(New Rectangle(0, 0, Img.Width, Img.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim BitPtr As IntPtr
        Dim imgAdd As Integer

        imgAdd = BitData.Stride - Img.Width * 4
        BitPtr = BitData.Scan0
        For J = 0 To Img.Height - 1
            For I = 0 To Img.Width - 1
                Tmp(I, J, 0) = Runtime.InteropServices.Marshal.ReadByte(BitPtr, 0)
                Tmp(I, J, 1) = Runtime.InteropServices.Marshal.ReadByte(BitPtr, 1)
                Tmp(I, J, 2) = Runtime.InteropServices.Marshal.ReadByte(BitPtr, 2)
                Tmp(I, J, 3) = Runtime.InteropServices.Marshal.ReadByte(BitPtr, 3)
                BitPtr = CType(CInt(BitPtr) + 4, IntPtr)
            Next
            BitPtr = CType(CInt(BitPtr) + imgAdd, IntPtr)
        Next

        Dim Stp As Integer
        ' Samples only every Stp-th pixel in the window to bound the cost. The division result is
        ' converted to Integer: BlurVal 5 gives 2, 4 gives 1, and 1 or 2 would give 0 or 1, with 0
        ' raised to 1.
        Stp = BlurVal / 3
        If Stp < 1 Then Stp = 1

        BitPtr = BitData.Scan0
        For J = 0 To Img.Height - 1
            For I = 0 To Img.Width - 1
                B = 0
                G = 0
                R = 0
                C = 0
                ' The window is clamped to the image, so edge pixels average fewer samples. SX is
                ' never above SRX, so C is at least 1.
                SX = I - BlurVal
                SY = J - BlurVal
                SRX = I + BlurVal
                SRY = J + BlurVal
                If SX < 0 Then SX = 0
                If SY < 0 Then SY = 0
                If SRX >= Img.Width Then SRX = Img.Width - 1
                If SRY >= Img.Height Then SRY = Img.Height - 1

                ' Sampling starts at the window's top-left and steps by Stp. For example, BlurVal
                ' 6 gives Stp 2, and an inner pixel at I = 10 samples columns 4, 6 and so on up to
                ' 16, which is 7 per row and 49 in all.
                For L = SY To SRY Step Stp
                    For K = SX To SRX Step Stp
                        B0 = Tmp(K, L, 0)
                        G0 = Tmp(K, L, 1)
                        R0 = Tmp(K, L, 2)
                        R = R + R0
                        G = G + G0
                        B = B + B0
                        C = C + 1
                    Next
                Next
                ' Long divided by Integer gives a Double, rounded on assignment. The means are
                ' sums of bytes, so the clamps below keep them in byte range.
                R0 = R / C
                G0 = G / C
                B0 = B / C
                If R0 > 255 Then R0 = 255
                If G0 > 255 Then G0 = 255
                If B0 > 255 Then B0 = 255
                If R0 < 0 Then R0 = 0
                If G0 < 0 Then G0 = 0
                If B0 < 0 Then B0 = 0
                Runtime.InteropServices.Marshal.WriteByte(BitPtr, 0, CByte(B0))
                Runtime.InteropServices.Marshal.WriteByte(BitPtr, 1, CByte(G0))
                Runtime.InteropServices.Marshal.WriteByte(BitPtr, 2, CByte(R0))
                ' Alpha is written back from the snapshot unchanged.
                Runtime.InteropServices.Marshal.WriteByte(BitPtr, 3, Tmp(I, J, 3))
                BitPtr = CType(CInt(BitPtr) + 4, IntPtr)
            Next
            BitPtr = CType(CInt(BitPtr) + imgAdd, IntPtr)
        Next
        Img.UnlockBits(BitData)
        ReDim Tmp(0, 0, 0)
    End Sub
End Module
