' Applies shape masks, outlines and colour corrections to bitmaps, and draws scaled template
' outlines over a background. MakeFrame and MakeShape build a GraphicsPath for a numbered shape
' sized to the whole image, then stroke it or use it as a clip. ImplementColorCorrect walks the
' locked pixel buffer, applying a saturation/hue step and then per-channel lookup tables, using
' ShadeColors to blend channels. The template routines convert template coordinates into the
' target's size and hand them to CreateShapePath, which returns a new path the caller must
' dispose. FrGrndTransparentRegio scans alpha into a Region and gives it to a PictureBox.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic

Partial Module ImageFunctions

    ''' <summary>
    ''' Strokes the outline of the chosen shape onto img with a pen frameSize wide; a shape number
    ''' outside 1 to 5 leaves the path empty, so nothing is drawn.
    ''' </summary>
    Public Sub MakeFrame(ByRef img As Bitmap, ByVal shape As Integer, ByVal frameSize As Integer, ByVal frameColor As Color)
        If frameSize <= 0 Then Exit Sub

        Dim grph As Graphics = Graphics.FromImage(img)
        Dim grphPath As New GraphicsPath()

        Select Case shape
            Case 2 ' Rounded

                ' AddArc takes a bounding box, so a 20 by 20 box gives corners of radius 10
                ' pixels, fixed whatever the image size.
                Dim radius As Single = 20

                grphPath.AddArc(0, 0, radius, radius, 180, 90)
                grphPath.AddArc(0 + img.Width - radius, 0, radius, radius, 270, 90)
                grphPath.AddArc(0 + img.Width - radius, 0 + img.Height - radius, radius, radius, 0, 90)
                grphPath.AddArc(0, 0 + img.Height - radius, radius, radius, 90, 90)
                grphPath.CloseFigure()

            Case 1 'Circle
                grphPath.AddEllipse(0, 0, img.Width, img.Height)

            Case 4 'Diamond
                grphPath.AddLine(0, img.Height \ 2, img.Width \ 2, 0)
                grphPath.AddLine(img.Width \ 2, 0, img.Width, img.Height \ 2)
                grphPath.AddLine(img.Width, img.Height \ 2, img.Width \ 2, img.Height)
                grphPath.AddLine(img.Width \ 2, img.Height, 0, img.Height \ 2)

            Case 3 ' Heart

                ' Outlines the glyph for "w" in this font family at size 1, then moves and
                ' stretches it so its bounds exactly fill the image.
                Dim shpFont As New System.Drawing.FontFamily("Bookshelf Symbol 7")
                grphPath.AddString(
                    "w",
                    shpFont,
                    CInt(FontStyle.Regular),
                    1,
                    New PointF(0, 0),
                    New StringFormat()
                )

                Dim matrix As New Matrix()
                ' The bounds come from the glyph outline, not from the size argument. For example,
                ' bounds of 0.2 wide on a 200 pixel image give an x scale of 1000.
                Dim bounds As RectangleF = grphPath.GetBounds()

                ' Translate bounds to origin.
                matrix.Translate(-bounds.Left, -bounds.Top)

                ' Scale to width and height.
                matrix.Scale(img.Width / bounds.Width, img.Height / bounds.Height, MatrixOrder.Append)

                ' Transform graphics path by resizing matrix.
                grphPath.Transform(matrix)

            Case 5 ' Star
                ' Each AddLine adds one segment, and GraphicsPath joins consecutive segments, so
                ' these eight calls trace sixteen points of a star on a 100 by 100 grid.
                grphPath.AddLine(50, 0, 65, 15)
                grphPath.AddLine(85, 15, 85, 35)
                grphPath.AddLine(100, 50, 85, 65)
                grphPath.AddLine(85, 85, 65, 85)
                grphPath.AddLine(50, 100, 35, 85)
                grphPath.AddLine(15, 85, 15, 65)
                grphPath.AddLine(0, 50, 15, 35)
                grphPath.AddLine(15, 15, 35, 15)
                grphPath.CloseFigure()

                Dim matrix As New Matrix()
                ' Scaling alone, with no translation, is enough because the grid starts at the
                ' origin. Point (100,50) on a 300 by 200 image lands at (300,100).
                matrix.Scale(img.Width / 100, img.Height / 100)
                grphPath.Transform(matrix)
        End Select

        GraphicsSettings(grph)

        ' GDI+ centres the pen on the path, so for shapes touching the image edge about half of
        ' the frame width falls outside the bitmap.
        grph.DrawPath(New Pen(frameColor, frameSize), grphPath)

        grph.Dispose()
        grph = Nothing

        grphPath.Dispose()
        grphPath = Nothing

    End Sub

    ''' <summary>
    ''' Keeps the pixels inside the chosen shape and paints everything outside it light gray,
    ''' changing img in place. Shape numbers of zero or less return at once; numbers above 5 match
    ''' no case and leave the image unchanged.
    ''' </summary>
    Public Sub MakeShape(ByRef img As Bitmap, ByVal shape As Integer)
        If shape <= 0 Then Exit Sub

        Dim grph As Graphics = Graphics.FromImage(img)
        GraphicsSettings(grph)

        Dim grphPath As New GraphicsPath()

        Select Case shape
            Case 2 ' Rounded

                Dim radius As Single = 20

                grphPath.AddArc(0, 0, radius, radius, 180, 90)
                grphPath.AddArc(0 + img.Width - radius, 0, radius, radius, 270, 90)
                grphPath.AddArc(0 + img.Width - radius, 0 + img.Height - radius, radius, radius, 0, 90)
                grphPath.AddArc(0, 0 + img.Height - radius, radius, radius, 90, 90)
                grphPath.CloseFigure()

                ' The image is copied first because img is both the drawing target and the source,
                ' and Clear wipes it before the copy is drawn back.
                Dim temp_bm As Bitmap = CType(img.Clone(), Bitmap)
                grph.Clear(Color.LightGray)
                ' With the clip set, DrawImage restores original pixels only inside the path. The
                ' light gray from Clear remains outside it.
                grph.SetClip(grphPath)
                grph.DrawImage(temp_bm, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                temp_bm.Dispose()
                grphPath.Dispose()

            Case 1 'Circle
                grphPath.AddEllipse(0, 0, img.Width, img.Height)
                Dim temp_bm As Bitmap = CType(img.Clone(), Bitmap)
                grph.Clear(Color.LightGray)
                grph.SetClip(grphPath)
                grph.DrawImage(temp_bm, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                temp_bm.Dispose()
                grphPath.Dispose()

            Case 4 'Diamond
                grphPath.AddLine(0, img.Height \ 2, img.Width \ 2, 0)
                grphPath.AddLine(img.Width \ 2, 0, img.Width, img.Height \ 2)
                grphPath.AddLine(img.Width, img.Height \ 2, img.Width \ 2, img.Height)
                grphPath.AddLine(img.Width \ 2, img.Height, 0, img.Height \ 2)

                Dim temp_bm As Bitmap = CType(img.Clone(), Bitmap)
                grph.Clear(Color.LightGray)
                grph.SetClip(grphPath)
                grph.DrawImage(temp_bm, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                temp_bm.Dispose()
                grphPath.Dispose()

            Case 3 ' Heart

                Dim shpFont As New System.Drawing.FontFamily("Bookshelf Symbol 7")
                grphPath.AddString(
                    "w",
                    shpFont,
                    CInt(FontStyle.Regular),
                    1,
                    New PointF(0, 0),
                    New StringFormat()
                )

                Dim matrix As New Matrix()
                Dim bounds As RectangleF = grphPath.GetBounds()

                ' Translate bounds to origin.
                matrix.Translate(-bounds.Left, -bounds.Top)

                ' Scale to width and height.
                matrix.Scale(img.Width / bounds.Width, img.Height / bounds.Height, MatrixOrder.Append)

                ' Transform graphics path by resizing matrix.
                grphPath.Transform(matrix)

                Dim temp_bm As Bitmap = CType(img.Clone(), Bitmap)
                grph.Clear(Color.LightGray)
                grph.SetClip(grphPath)
                grph.DrawImage(temp_bm, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                temp_bm.Dispose()
                grphPath.Dispose()

            Case 5 ' Star
                grphPath.AddLine(50, 0, 65, 15)
                grphPath.AddLine(85, 15, 85, 35)
                grphPath.AddLine(100, 50, 85, 65)
                grphPath.AddLine(85, 85, 65, 85)
                grphPath.AddLine(50, 100, 35, 85)
                grphPath.AddLine(15, 85, 15, 65)
                grphPath.AddLine(0, 50, 15, 35)
                grphPath.AddLine(15, 15, 35, 15)
                grphPath.CloseFigure()

                Dim matrix As New Matrix()
                matrix.Scale(img.Width / 100, img.Height / 100)
                grphPath.Transform(matrix)

                Dim temp_bm As Bitmap = CType(img.Clone(), Bitmap)
                grph.Clear(Color.LightGray)
                grph.SetClip(grphPath)
                grph.DrawImage(temp_bm, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                temp_bm.Dispose()
                grphPath.Dispose()
        End Select

        grph.Dispose()
        grph = Nothing
    End Sub

    ''' <summary>
    ''' Loads the image named by t.FileName, colour-corrects it with t.ColCorData and saves it under
    ''' the same file name in destPath. The members of t are bound late, so any object exposing
    ''' FileName and ColCorData works; a missing file returns without doing anything.
    ''' </summary>
    Public Sub ImplementColorCorrect(ByVal destPath As String, ByVal t As Object)
        If Not IO.File.Exists(t.FileName) Then Exit Sub

        ' Backslashes in the stored name are turned into the platform's separator before loading.
        Dim imgBm As Bitmap = New Bitmap(CStr(t.FileName).Replace("\", IO.Path.DirectorySeparatorChar))
        ImplementColorCorrect(imgBm, t.ColCorData)
        ' destPath is joined directly to the file name, so it must already end with a separator.
        SaveImage(destPath & IO.Path.GetFileName(t.FileName), imgBm, 100)
        imgBm.Dispose()
        imgBm = Nothing
    End Sub

    ''' <summary>
    ''' Rewrites every pixel in place. First an optional saturation and hue step runs, then the
    ''' late-bound lookup tables R_array, G_array and B_array are applied. The tables must accept
    ''' indexes 0 to 255. Alpha bytes are left as they were.
    ''' </summary>
    Public Sub ImplementColorCorrect(ByRef ImgBitMap As Bitmap, ByVal PicColCorData As Object)
        Dim x, y, r, g, b As Integer
        Dim data As BitmapData
        Dim p As IntPtr
        Dim Offset As Integer
        Dim Rr, Gg, Bb As Integer
        Dim desRr, desGg, desBb As Integer
        Dim val_r, val_g, val_b, tmp As Integer
        Dim shade, HSTable, lum As Integer
        Dim SatVal, HueVal As Integer
        ' One slot per column, holding the lookup-table delta computed on the last even row, so
        ' the odd row below can reuse it.
        Dim R_Array(ImgBitMap.Width - 1) As Integer, G_Array(ImgBitMap.Width - 1) As Integer, B_Array(ImgBitMap.Width - 1) As Integer

        Dim PicRectangle As New Rectangle(0, 0, ImgBitMap.Width, ImgBitMap.Height)

        ' Locking as 32bpp ARGB fixes the layout at four bytes per pixel in blue, green, red,
        ' alpha order, whatever the bitmap's own format.
        data = ImgBitMap.LockBits(PicRectangle, ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        p = data.Scan0

        Offset = data.Stride - ImgBitMap.Width * 4 'adjusts stride padding for bitmaps not divisible by 4

        SatVal = PicColCorData.SatVal
        HueVal = PicColCorData.HueVal

        ' Maps the saturation setting to a blend weight. Negative values are scaled by 2.55 and
        ' positive ones by 5.12, so -100 becomes -255 and 100 becomes 512.
        If SatVal < 0 Then
            SatVal = CInt(SatVal * 2.55)
        Else
            SatVal = CInt(SatVal * 5.12)
        End If

        ' Wraps negative hues into the positive range, so -30 becomes 330.
        If HueVal < 0 Then
            HueVal = HueVal + 360
        End If

        If (SatVal < -255) Then SatVal = -255
        If (SatVal > 512) Then SatVal = 512
        If (HueVal > 350) Then HueVal = 350
        If (HueVal < 0) Then HueVal = 0
        ' lum runs from 0 to 767. At 0 the pixel is fully gray, at 255 it is unchanged, and above
        ' 255 the colour is pushed further from gray.
        lum = SatVal + 255
        ' Splits the hue into 50-degree bands. For example 120\50 = 2. A hue of 350 would give 7,
        ' which the cap folds into band 6.
        HSTable = HueVal \ 50
        If (HSTable > 6) Then HSTable = 6

        For y = 0 To ImgBitMap.Height - 1
            For x = 0 To ImgBitMap.Width - 1
                b = Marshal.ReadByte(p, 0) 'blue
                g = Marshal.ReadByte(p, 1) 'Green
                r = Marshal.ReadByte(p, 2) 'Red

                ' When both hue and saturation are zero, the pixel skips straight to the lookup
                ' tables.
                If (HueVal <> 0) Or (SatVal <> 0) Then
                    'gray = (red + green + blue\3
                    shade = CInt((r + g + b) / 3)

                    ' Blends each channel between the pixel's gray average and its own value,
                    ' weighted by lum out of 256. With gray 100, red 200 and lum 511, red becomes
                    ' (100*(-256)+200*511)>>8 = 299, which is clamped to 255 later.
                    If lum = 0 Then
                        r = shade
                        g = shade
                        b = shade
                    Else
                        If lum <> 255 Then
                            'ratio of gray to image color * (1 - effect strength) + image color * effect strength
                            r = (shade * (255 - lum) + (r * lum)) >> 8
                            g = (shade * (255 - lum) + (g * lum)) >> 8
                            b = (shade * (255 - lum) + (b * lum)) >> 8
                        End If
                    End If
                    ' Each band swaps channels around, then blends one channel toward another by
                    ' the hue's position inside the band, scaled so a full band spans about 0 to
                    ' 256. Hue 120 in band 2 uses (120-100)*5.12 = 102.4, which CInt rounds to
                    ' 102.
                    Select Case HSTable
                        Case 0
                            g = ShadeColors(g, r, CInt(HueVal * 5.12))
                        Case 1
                            g = r
                            r = ShadeColors(r, b, CInt((HueVal - 50) * 5.12))
                        Case 2
                            g = r
                            r = b
                            b = ShadeColors(b, g, CInt((HueVal - 100) * 5.12))
                        Case 3
                            tmp = b
                            g = r
                            b = r
                            r = tmp
                            g = ShadeColors(g, r, CInt((HueVal - 150) * 5.12))
                        Case 4
                            tmp = b
                            b = r
                            g = tmp
                            r = tmp
                            r = ShadeColors(r, b, CInt((HueVal - 200) * 5.12))
                        Case 5
                            g = b
                            b = r
                            b = ShadeColors(b, g, CInt((HueVal - 250) * 5.11))
                        Case 6
                            tmp = g
                            g = b
                            g = ShadeColors(g, tmp, CInt((HueVal - 300) * 5.11))
                    End Select
                End If

                ' Clamping here keeps the values within 0 to 255, so they are valid indexes into
                ' the lookup tables.
                If r > 255 Then r = 255
                If g > 255 Then g = 255
                If b > 255 Then b = 255
                If r < 0 Then r = 0
                If g < 0 Then g = 0
                If b < 0 Then b = 0

                Bb = b
                Gg = g
                Rr = r

                desRr = Rr : desGg = Gg : desBb = Bb

                ' The tables are looked up only at even column and even row. The odd column beside
                ' it reuses that pixel's delta. The odd row below reuses the deltas stored per
                ' column, so each 2 by 2 block shares one correction.
                If y Mod 2 = 0 Then
                    If x Mod 2 = 0 Then
                        desRr = PicColCorData.R_array(Rr)
                        desGg = PicColCorData.G_array(Gg)
                        desBb = PicColCorData.B_array(Bb)

                        val_r = desRr - Rr
                        val_g = desGg - Gg
                        val_b = desBb - Bb
                    Else
                        ' val_r, val_g and val_b still hold the deltas from the even pixel just to
                        ' the left, since they persist across loop iterations.
                        desRr = Rr + val_r
                        desGg = Gg + val_g
                        desBb = Bb + val_b
                    End If
                    R_Array(x) = val_r
                    G_Array(x) = val_g
                    B_Array(x) = val_b
                Else
                    desRr = Rr + R_Array(x)
                    desGg = Gg + G_Array(x)
                    desBb = Bb + B_Array(x)
                End If


                If (desRr > 255) Then desRr = 255
                If (desGg > 255) Then desGg = 255
                If (desBb > 255) Then desBb = 255
                If (desRr < 0) Then desRr = 0
                If (desGg < 0) Then desGg = 0
                If (desBb < 0) Then desBb = 0

                ' Writes only bytes 0 to 2, so the alpha at byte 3 keeps its value.
                Marshal.WriteByte(p, 0, CByte(desBb))
                Marshal.WriteByte(p, 1, CByte(desGg))
                Marshal.WriteByte(p, 2, CByte(desRr))

                ' Moves four bytes to the next pixel. After each row, Offset skips any padding so
                ' p lands on the start of the next row.
                p = CType(p.ToInt64 + 4, IntPtr)
            Next
            p = CType(p.ToInt64 + Offset, IntPtr)
        Next

        ' UnlockBits copies the edited buffer back into the bitmap; changes are not guaranteed to
        ' be visible before this call.
        ImgBitMap.UnlockBits(data)
    End Sub

    ''' <summary>
    ''' Blends DestColor toward SrcColor with weight Shade out of 256. Shade 200 from 200 toward 100
    ''' with weight 128 gives (200*127+100*128)&gt;&gt;8 = 149. The ends are returned exactly,
    ''' because the shift would otherwise give slightly less than SrcColor at 255.
    ''' </summary>
    Private Function ShadeColors(ByVal DestColor As Integer, ByVal SrcColor As Integer, ByVal Shade As Integer) As Integer
        If (Shade = 0) Then
            Return DestColor
        ElseIf (Shade = 255) Then
            Return SrcColor
        Else
            'ratio of gray to image color * (1 - effect strength) + image color * effect strength
            Return (DestColor * (255 - Shade) + (SrcColor * Shade)) >> 8
        End If
    End Function

    ''' <summary>
    ''' Applies the same per-pixel saturation and hue step used inside ImplementColorCorrect to one
    ''' r, g, b triple passed ByRef. Shade and table are the precomputed lum and HSTable values.
    ''' Results are not clamped, so callers must bring them back into 0 to 255.
    ''' </summary>
    Public Sub ImplementHS(ByVal Hue_Val As Integer, ByVal Sat_Val As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer, ByVal Shade As Integer, ByVal table As Integer)
        If (Hue_Val <> 0) Or (Sat_Val <> 0) Then
            'gray = (red + green + blue\3
            Dim shade_1 As Integer = CInt((r + g + b) / 3)

            If Shade = 0 Then
                r = shade_1
                g = shade_1
                b = shade_1
            Else
                If Shade <> 255 Then
                    'ratio of gray to image color * (1 - effect strength) + image color * effect strength
                    r = (shade_1 * (255 - Shade) + (r * Shade)) >> 8
                    g = (shade_1 * (255 - Shade) + (g * Shade)) >> 8
                    b = (shade_1 * (255 - Shade) + (b * Shade)) >> 8
                End If
            End If
            Dim val_r As Integer
            Select Case table
                Case 0
                    g = ShadeColors(g, r, CInt(Hue_Val * 5.12))
                Case 1
                    g = r
                    r = ShadeColors(r, b, CInt((Hue_Val - 50) * 5.12))
                Case 2
                    g = r
                    r = b
                    b = ShadeColors(b, g, CInt((Hue_Val - 100) * 5.12))
                Case 3
                    val_r = b
                    g = r
                    b = r
                    r = val_r
                    g = ShadeColors(g, r, CInt((Hue_Val - 150) * 5.12))
                Case 4
                    val_r = b
                    b = r
                    g = val_r
                    r = val_r
                    r = ShadeColors(r, b, CInt((Hue_Val - 200) * 5.12))
                Case 5
                    g = b
                    b = r
                    b = ShadeColors(b, g, CInt((Hue_Val - 250) * 5.11))
                Case 6
                    val_r = g
                    g = b
                    g = ShadeColors(g, val_r, CInt((Hue_Val - 300) * 5.11))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Outlines every template onto an existing Graphics owned by the caller, which is not disposed
    ''' here.
    ''' </summary>
    Public Sub DrawTemplates(ByVal g As Graphics, ByVal BckgrndSize As Size, ByVal TemplatesArray As ArrayList)
        If TemplatesArray Is Nothing Then Exit Sub

        Dim i As Integer
        Dim L_Count As Integer = TemplatesArray.Count
        ' Item 0 only supplies the reference width and height, so at least one further item is
        ' needed before anything is drawn.
        If L_Count < 2 Then Exit Sub

        GraphicsSettings(g)

        Dim TempProp, TempPropDef As TemplateProperty
        Dim X_per, Y_per As Single
        Dim new_x, new_y, new_w, new_h As Integer
        Dim Ellipse_Path As GraphicsPath

        Dim MyDashedPen As New System.Drawing.Pen(System.Drawing.Color.WhiteSmoke, 2)
        MyDashedPen.DashStyle = Drawing2D.DashStyle.Dash
        MyDashedPen.DashCap = Drawing2D.DashCap.Round

        TempPropDef = CType(TemplatesArray.Item(0), TemplateProperty)

        ' Converts reference coordinates to the target size. A 1000 by 800 reference on a 500 by
        ' 400 background gives 0.5, so a template at X 200 with width 300 is drawn at 100 with
        ' width 150.
        X_per = CSng(BckgrndSize.Width / TempPropDef.Width)
        Y_per = CSng(BckgrndSize.Height / TempPropDef.Height)

        For i = 1 To L_Count - 1
            TempProp = CType(TemplatesArray.Item(i), TemplateProperty)
            new_x = CInt(TempProp.X * X_per)
            new_y = CInt(TempProp.Y * Y_per)
            new_w = CInt(TempProp.Width * X_per)
            new_h = CInt(TempProp.Height * Y_per)
            Dim rotateMatrix As New Matrix()

            ' Rotation is about the centre of the scaled rectangle. It replaces the whole
            ' transform, and ResetTransform after drawing stops one template's rotation from
            ' carrying into the next.
            If Not TempProp.RotateAngle = 0 Then
                rotateMatrix.RotateAt(TempProp.RotateAngle, New PointF(new_x + new_w / 2, new_y + new_h / 2))
                g.Transform = rotateMatrix
            End If
            CreateShapePath(Ellipse_Path, TempProp.ShapeType, new_x, new_y, new_w, new_h)
            ' Drawing a thin black line under the white dashed pen keeps the outline visible on
            ' both light and dark backgrounds.
            g.DrawPath(Pens.Black, Ellipse_Path)
            g.DrawPath(MyDashedPen, Ellipse_Path)
            g.ResetTransform()

            Ellipse_Path.Dispose()
            Ellipse_Path = Nothing

            rotateMatrix.Dispose()
            rotateMatrix = Nothing
        Next

        MyDashedPen.Dispose()
        MyDashedPen = Nothing

        ' DoEvents lets pending window messages, such as repaints, run before control returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Same drawing as the Graphics overload, but it opens its own Graphics on the bitmap and
    ''' scales to the bitmap's pixel size.
    ''' </summary>
    Public Sub DrawTemplates(ByRef BackGrndBitMap As Bitmap, ByVal TemplatesArray As ArrayList)
        Dim i As Integer
        Dim L_Count As Integer = TemplatesArray.Count
        If L_Count < 2 Then Exit Sub

        Dim TempProp, TempPropDef As TemplateProperty
        Dim X_per, Y_per As Single
        Dim new_x, new_y, new_w, new_h As Integer
        Dim Ellipse_Path As GraphicsPath

        Dim g As Graphics
        g = Graphics.FromImage(BackGrndBitMap)

        GraphicsSettings(g)

        Dim MyDashedPen As New System.Drawing.Pen(System.Drawing.Color.WhiteSmoke, 2)
        MyDashedPen.DashStyle = Drawing2D.DashStyle.Dash
        MyDashedPen.DashCap = Drawing2D.DashCap.Round

        TempPropDef = CType(TemplatesArray.Item(0), TemplateProperty)

        X_per = CSng(BackGrndBitMap.Width / TempPropDef.Width)
        Y_per = CSng(BackGrndBitMap.Height / TempPropDef.Height)

        For i = 1 To L_Count - 1
            TempProp = CType(TemplatesArray.Item(i), TemplateProperty)
            new_x = CInt(TempProp.X * X_per)
            new_y = CInt(TempProp.Y * Y_per)
            new_w = CInt(TempProp.Width * X_per)
            new_h = CInt(TempProp.Height * Y_per)
            Dim rotateMatrix As New Matrix()

            If Not TempProp.RotateAngle = 0 Then
                rotateMatrix.RotateAt(TempProp.RotateAngle, New PointF(new_x + new_w / 2, new_y + new_h / 2))
                g.Transform = rotateMatrix
            End If
            CreateShapePath(Ellipse_Path, TempProp.ShapeType, new_x, new_y, new_w, new_h)
            g.DrawPath(Pens.Black, Ellipse_Path)
            g.DrawPath(MyDashedPen, Ellipse_Path)
            g.ResetTransform()

            Ellipse_Path.Dispose()
            Ellipse_Path = Nothing
            rotateMatrix.Dispose()
            rotateMatrix = Nothing
        Next

        MyDashedPen.Dispose()
        MyDashedPen = Nothing
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Outlines a single template in rect coordinates that are already in the bitmap's space,
    ''' rotated about the rectangle's centre when RotateAngle is non-zero.
    ''' </summary>
    Public Sub DrawMyTemplate(ByRef BackGrndBitMap As Bitmap, ByVal tmpProperty As TemplateProperty, ByVal TempRec As RectangleF)
        Dim g As Graphics = Graphics.FromImage(BackGrndBitMap)
        GraphicsSettings(g)
        Dim rotateMatrix As New Matrix()

        If Not tmpProperty.RotateAngle = 0 Then
            rotateMatrix.RotateAt(tmpProperty.RotateAngle, New PointF(TempRec.Left + TempRec.Width / 2, TempRec.Top + TempRec.Height / 2))
            g.Transform = rotateMatrix
        End If

        Dim Ellipse_Path As GraphicsPath
        Dim MyDashedPen As New System.Drawing.Pen(System.Drawing.Color.WhiteSmoke, 2)
        MyDashedPen.DashStyle = Drawing2D.DashStyle.Dash
        MyDashedPen.DashCap = Drawing2D.DashCap.Round

        CreateShapePath(Ellipse_Path, tmpProperty.ShapeType, CInt(TempRec.Left), CInt(TempRec.Top), CInt(TempRec.Width), CInt(TempRec.Height))

        g.DrawPath(Pens.Black, Ellipse_Path)
        g.DrawPath(MyDashedPen, Ellipse_Path)
        g.ResetTransform()
        g.Dispose()
        g = Nothing
        Ellipse_Path.Dispose()
        Ellipse_Path = Nothing
        MyDashedPen.Dispose()
        MyDashedPen = Nothing
        rotateMatrix.Dispose()
        rotateMatrix = Nothing

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Always assigns a new path to _grphPath; the caller owns it and must dispose it. Rectangle,
    ''' Oval and Diamond use the given box directly. RoundedRectangle and Star are drawn on a 100 by
    ''' 100 grid, then mapped onto the box by a matrix.
    ''' </summary>
    Public Sub CreateShapePath(ByRef _grphPath As GraphicsPath, ByVal _ShapeType As TemplatesShape,
        ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer)
        Dim r As Single, m As New Matrix()
        _grphPath = New GraphicsPath()

        Select Case _ShapeType
            Case TemplatesShape.Rectangle
                _grphPath.AddRectangle(New RectangleF(iLeft, iTop, iWidth, iHeight))

            Case TemplatesShape.Oval
                _grphPath.AddEllipse(iLeft, iTop, iWidth, iHeight)

            ' The corner boxes are 30 grid units, so the corner curves grow with the box: 30
            ' percent of its width and height.
            Case TemplatesShape.RoundedRectangle
                r = 30
                _grphPath.AddArc(0, 0, r, r, 180, 90)
                _grphPath.AddArc(100 - r, 0, r, r, 270, 90)
                _grphPath.AddArc(100 - r, 100 - r, r, r, 0, 90)
                _grphPath.AddArc(0, 100 - r, r, r, 90, 90)
                _grphPath.CloseFigure()
                ' Scale is prepended, so points are scaled first and then shifted. For a box at
                ' (10,20) sized 200 by 100, grid point (100,100) lands at (210,120).
                m.Translate(iLeft, iTop)
                m.Scale(iWidth / 100, iHeight / 100)
                _grphPath.Transform(m)
                m.Dispose()

            ' Uses the same glyph outline as MakeFrame and MakeShape. Here all three steps are
            ' appended, so the path is moved to the origin, stretched to the box and then shifted
            ' to its left and top.
            Case TemplatesShape.Heart
                Dim shpFont As New System.Drawing.FontFamily("Bookshelf Symbol 7")
                _grphPath.AddString(
                    "w", shpFont, CInt(FontStyle.Regular), 1, New PointF(0, 0), New StringFormat()
                )

                Dim bounds As RectangleF = _grphPath.GetBounds()

                ' Translate bounds to origin.
                m.Translate(-bounds.Left, -bounds.Top)

                ' Scale to width and height.
                m.Scale(iWidth / bounds.Width, iHeight / bounds.Height, MatrixOrder.Append)
                m.Translate(iLeft, iTop, MatrixOrder.Append)

                ' Transform graphics path by resizing matrix.
                _grphPath.Transform(m)
                shpFont.Dispose()
                shpFont = Nothing

            ' Joins the midpoints of the four sides. Integer division rounds odd sizes down, so a
            ' width of 101 puts the top point 50 pixels in.
            Case TemplatesShape.Diamond
                _grphPath.AddLine(iLeft, iTop + iHeight \ 2, iLeft + iWidth \ 2, iTop)
                _grphPath.AddLine(iLeft + iWidth \ 2, iTop, iLeft + iWidth, iTop + iHeight \ 2)
                _grphPath.AddLine(iLeft + iWidth, iTop + iHeight \ 2, iLeft + iWidth \ 2, iTop + iHeight)
                _grphPath.AddLine(iLeft + iWidth \ 2, iTop + iHeight, iLeft, iTop + iHeight \ 2)

            Case TemplatesShape.Star
                _grphPath.AddLine(50, 0, 65, 15)
                _grphPath.AddLine(85, 15, 85, 35)
                _grphPath.AddLine(100, 50, 85, 65)
                _grphPath.AddLine(85, 85, 65, 85)
                _grphPath.AddLine(50, 100, 35, 85)
                _grphPath.AddLine(15, 85, 15, 65)
                _grphPath.AddLine(0, 50, 15, 35)
                _grphPath.AddLine(15, 15, 35, 15)
                _grphPath.CloseFigure()
                m.Translate(iLeft, iTop)
                m.Scale(iWidth / 100, iHeight / 100)
                _grphPath.Transform(m)
                m.Dispose()
        End Select

        m.Dispose()
        m = Nothing
    End Sub

    ''' <summary>
    ''' Applies the quality settings used by every drawing routine here: high-quality smoothing,
    ''' bicubic interpolation and pixel offset, with fast compositing.
    ''' </summary>
    Public Sub GraphicsSettings(ByRef _g As Graphics)
        _g.InterpolationMode = InterpolationMode.HighQualityBicubic
        _g.SmoothingMode = SmoothingMode.HighQuality
        _g.PixelOffsetMode = PixelOffsetMode.HighQuality
        _g.CompositingQuality = CompositingQuality.HighSpeed
    End Sub

    ''' <summary>
    ''' Shapes the PictureBox to its image. Pixels with alpha above 100 stay part of the control,
    ''' and so do the CornSize by CornSize squares at each corner.
    ''' </summary>
    Public Sub FrGrndTransparentRegio(ByVal PicBox As Windows.Forms.PictureBox, Optional ByVal CornSize As Integer = 0)
        Dim img_reg As Region

        ' The clone is scanned, so the image shown stays unlocked while its bits are read.
        Dim tmp_bm As Bitmap = CType(PicBox.Image.Clone(), Bitmap)
        If Not tmp_bm Is Nothing Then
            BaseScanBitmap(tmp_bm, img_reg, CornSize)
        End If
        ApplyScannedBitmapRegion(PicBox, img_reg)

        tmp_bm.Dispose()
        tmp_bm = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Builds reg row by row. Each horizontal run of kept pixels becomes a rectangle one pixel
    ''' tall, joined into the region. A pixel is kept when its alpha is above 100 or it lies in a
    ''' corner square of side cS.
    ''' </summary>
    Private Sub BaseScanBitmap(imgBitmap As Bitmap, ByRef reg As Region, ByVal cS As Integer)
        If imgBitmap Is Nothing Then Exit Sub

        Dim y As Integer, x As Integer, alphas As Integer
        Dim imgData As BitmapData
        Dim imgPointer As IntPtr
        Dim pOffset As Integer

        imgData = imgBitmap.LockBits(New Rectangle(0, 0, imgBitmap.Width, imgBitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        pOffset = imgData.Stride - (imgBitmap.Width * 4)

        ' Starts from an empty region, so a fully transparent image with cS of zero ends up as an
        ' empty region.
        reg = New Region(New Rectangle(0, 0, 0, 0))

        For y = 0 To imgBitmap.Height - 1
            Dim x0 As Integer = -1, x1 As Integer = -1
            ' Runs one step past the last column so that a run reaching the right edge is still
            ' closed and added.
            For x = 0 To imgBitmap.Width
                If x = imgBitmap.Width Then  ' This is just a hack to close the last run
                    If x0 <> -1 Then
                        x1 = x
                        Dim region As New Region(New Rectangle(x0, y, x1 - x0, 1))
                        reg.Union(region)
                        region = Nothing
                    End If
                Else
                    imgPointer = imgData.Scan0 ' First byte returned is blue (in Format32bppArgb)
                    ' y*pOffset + 4*(y*Width + x) equals y*Stride + 4*x, the byte address of pixel
                    ' (x, y).
                    imgPointer = CType(imgPointer.ToInt64 + y * pOffset + 4 * (y * imgBitmap.Width + x), IntPtr)
                    ' In 32bpp ARGB memory order, byte 3 of a pixel is alpha.
                    alphas = Marshal.ReadByte(imgPointer, 3)
                    ' With cS 10 on a 200 by 100 image, the four 10 by 10 corner squares are kept
                    ' whatever their alpha. With cS 0, none of the corner tests can be true.
                    If (alphas > 100) Or (y < cS And x < cS) Or (y >= imgBitmap.Height - cS And x < cS) Or (y < cS And x >= imgBitmap.Width - cS) Or (y >= imgBitmap.Height - cS And x >= imgBitmap.Width - cS) Then
                        If x0 = -1 Then
                            x0 = x
                        End If
                    Else
                        If x0 <> -1 Then
                            x1 = x
                            Dim region As New Region(New Rectangle(x0, y, x1 - x0, 1))
                            reg.Union(region)
                            region = Nothing
                            x0 = -1
                            x1 = -1
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The control receives a copy of the region, so disposing reg afterwards does not affect the
    ''' control's shape.
    ''' </summary>
    Private Sub ApplyScannedBitmapRegion(ByRef PicBox As Windows.Forms.PictureBox, ByRef reg As Region)
        PicBox.Region = reg.Clone()
        reg.Dispose()
        reg = Nothing

        GC.Collect()
    End Sub

End Module
