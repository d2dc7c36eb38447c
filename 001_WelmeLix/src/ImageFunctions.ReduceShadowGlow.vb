' Saves bitmaps in a format picked from the destination extension, writes size-bounded reduced
' copies, and builds shadow and glow overlays from a foreground image's alpha channel. The overlay
' builders share one pipeline. The foreground is shrunk to a working thumbnail whose scale depends
' on the background's longer side, and its alpha is copied into an integer grid. That grid is
' optionally box-blurred into a bitmap filled with the shadow colour, and the result is scaled
' back up. GlowPaste and ShadowPaste size and offset such an overlay from a TemplateProperty and
' composite it onto the background through PasteBitMap or PasteAndRotateBitMap. Temporary bitmaps
' and Graphics objects are disposed in the routine that created them, while returned bitmaps
' belong to the caller.
Option Compare Text
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Partial Module ImageFunctions
    ''' <summary>
    ''' Encodes with a quality parameter, which the Quality encoder takes as a Long, hence the CLng.
    ''' The codec is taken by position: it is entry 1 of the array returned by GetImageEncoders.
    ''' </summary>
    Private Sub SaveImageJPG(ByVal imagePath As String, ByVal picBMP As Bitmap, Optional ByVal qualityPercent As Integer = 100)
        Dim jgpEncoder As System.Drawing.Imaging.ImageCodecInfo() = Imaging.ImageCodecInfo.GetImageEncoders()
        Dim myEncoderParameters As Imaging.EncoderParameters = New Imaging.EncoderParameters(1)
        myEncoderParameters.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.Quality, CLng(qualityPercent))
        ' Backslashes are swapped for the platform separator so paths written with '\' still
        ' resolve where the separator is '/'; on Windows the replace changes nothing.
        picBMP.Save(imagePath.Replace("\", IO.Path.DirectorySeparatorChar), jgpEncoder(1), myEncoderParameters)
        myEncoderParameters.Dispose()
    End Sub
    ''' <summary>
    ''' PNG keeps the alpha channel; this path serves .png and .pfx destinations and alpha-flagged
    ''' bitmaps with other extensions.
    ''' </summary>
    Private Sub SaveImagePNG(ByVal ImagePath As String, ByVal PicBMP As Bitmap)
        PicBMP.Save(ImagePath.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
    End Sub
    ''' <summary>
    ''' Dispatches on the lower-cased extension, and an empty path returns without writing anything.
    ''' .gif and .frg destinations receive PNG-encoded data under their own extension, and
    ''' jpgQualityPercent only affects the JPEG branches.
    ''' </summary>
    Public Sub SaveImage(ByVal dstBitMapPath As String, ByVal picBMP As Bitmap, Optional ByVal jpgQualityPercent As Integer = 100)
        If dstBitMapPath = "" Then Exit Sub
        Dim strExt As String
        strExt = System.IO.Path.GetExtension(dstBitMapPath)
        If strExt <> "" Then strExt = strExt.ToLower
        If strExt = ".jpg" Or strExt = ".jpeg" Then
            SaveImageJPG(dstBitMapPath, picBMP, jpgQualityPercent)
        ElseIf strExt = ".bmp" Then
            picBMP.Save(dstBitMapPath.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Bmp)
        ElseIf strExt = ".gif" Then
            picBMP.Save(dstBitMapPath.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
        ElseIf strExt = ".frg" Then
            picBMP.Save(dstBitMapPath.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
        ElseIf strExt = ".tif" Or strExt = ".tiff" Then
            picBMP.Save(dstBitMapPath.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Tiff)
        ElseIf strExt = ".png" Or strExt = ".pfx" Then
            SaveImagePNG(dstBitMapPath, picBMP)
        Else
            ' For unknown or missing extensions, the pixel format must equal exactly the Alpha or
            ' PAlpha flag value to get PNG. Any other format, such as Format32bppArgb, falls
            ' through to JPEG at the requested quality.
            If picBMP.PixelFormat = Imaging.PixelFormat.Alpha Or picBMP.PixelFormat = Imaging.PixelFormat.PAlpha Then
                SaveImagePNG(dstBitMapPath, picBMP)
            Else
                SaveImageJPG(dstBitMapPath, picBMP, jpgQualityPercent)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes two reduced copies of the same source. One goes to ImagePath, bounded by _Width x
    ''' _Height. The other, with the same file name, goes to a LOWRESRESIZE subfolder, bounded by
    ''' 200 x 100. The subfolder is not created here, so it must already exist for the second save.
    ''' </summary>
    Public Sub CreateLowresAndLowresresize(ByVal ImagePath As String, ByVal PicBMP As Bitmap, ByVal _Width As Long, ByVal _Height As Long)
        Dim OLDWIDTH As Integer = 200
        Dim OLDHEIGHT As Integer = 100
        ' Built with a backslash separator; SaveImage later converts it to the platform separator.
        Dim ImagePathResize As String = System.IO.Path.GetDirectoryName(ImagePath) + "\LOWRESRESIZE\" + System.IO.Path.GetFileName(ImagePath)
        ReduceAndSaveImage(ImagePath, PicBMP, _Width, _Height)
        ReduceAndSaveImage(ImagePathResize, PicBMP, OLDWIDTH, OLDHEIGHT)
    End Sub
    ''' <summary>
    ''' Scales the source down to fit inside _Width x _Height while keeping its aspect ratio, never
    ''' enlarging it, then saves through SaveImage at the default JPEG quality of 100.
    ''' </summary>
    Private Sub ReduceAndSaveImage(ByVal ImagePath As String, ByVal PicBMP As Bitmap, ByVal _Width As Long, ByVal _Height As Long)
        Dim RedScaleW As Single
        Dim RedScaleH As Single
        Dim RedScale As Single
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        Dim MyBitMap2 As Bitmap

        RedScaleW = 1
        RedScaleH = 1
        ' A ratio is taken only for a dimension that exceeds its bound, so each ratio is at least
        ' 1. Because '/' on these integer types yields a Double, a zero bound gives an infinite
        ' ratio and a zero-sized target, which the Bitmap constructor rejects with an
        ' ArgumentException.
        If PicBMP.Width > _Width Then
            RedScaleW = PicBMP.Width / _Width
        End If
        If PicBMP.Height > _Height Then
            RedScaleH = PicBMP.Height / _Height
        End If
        ' The larger ratio wins so both sides fit. For 800 x 300 into 200 x 100, the ratios are 4
        ' and 3, the scale is 4 and the target is 200 x 75. A 150 x 80 source gives scale 1 and
        ' keeps its size.
        RedScale = IIf(RedScaleW > RedScaleH, RedScaleW, RedScaleH)
        If RedScale > 1 Then
            ' Assigning the quotient to Integer rounds to nearest, ties to even, so 333 / 4 =
            ' 83.25 becomes 83.
            NewWidth = PicBMP.Width / RedScale
            NewHeight = PicBMP.Height / RedScale
        Else
            NewWidth = PicBMP.Width
            NewHeight = PicBMP.Height

        End If
        MyBitMap2 = New Bitmap(NewWidth, NewHeight)
        ' PasteBitMap receives the full source and the new target size. The copy written to disk
        ' is MyBitMap2; the caller's bitmap is left as it was and is not disposed here.
        PasteBitMap(PicBMP, MyBitMap2, 0, 0, NewWidth, NewHeight)
        MyBitMap2.SetResolution(PicBMP.Width, PicBMP.Height)
        SaveImage(ImagePath, MyBitMap2)
        MyBitMap2.Dispose()
        MyBitMap2 = Nothing
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Replaces the caller's bitmap with a newW x newH copy. The other overload builds the copy
    ''' first, because the original is its source, and only then is the original disposed and the
    ''' reference swapped. A Nothing argument stays Nothing, since the overload exits early and
    ''' RedBmp remains Nothing.
    ''' </summary>
    Public Sub Reduce(ByRef ReducingBMP As Bitmap, ByVal newW As Integer, ByVal newH As Integer)
        Dim RedBmp As Bitmap = Nothing
        Reduce(RedBmp, ReducingBMP, newW, newH)
        If ReducingBMP IsNot Nothing Then
            ReducingBMP.Dispose()
            ReducingBMP = Nothing
        End If
        ReducingBMP = RedBmp
    End Sub

    ''' <summary>
    ''' Puts into DstBMP a new newW x newH bitmap in the source's pixel format, with the source
    ''' pasted in. A Nothing source returns at once and leaves DstBMP unchanged. Otherwise any
    ''' bitmap already held in DstBMP is disposed first, so DstBMP must not refer to the same object
    ''' as SrcBMP.
    ''' </summary>
    Public Sub Reduce(ByRef DstBMP As Bitmap, ByVal SrcBMP As Bitmap, ByVal newW As Integer, ByVal newH As Integer)
        If SrcBMP Is Nothing Then Exit Sub
        If DstBMP IsNot Nothing Then
            DstBMP.Dispose()
            DstBMP = Nothing
        End If
        DstBMP = New Bitmap(newW, newH, SrcBMP.PixelFormat)
        PasteBitMap(SrcBMP, DstBMP, 0, 0, newW, newH)
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Builds a glow through ShadowImageCreateForPaste with gradient 260, divisor 120 and size
    ''' factor 1.2. Gradient 260 lifts fully opaque interior alpha to 260, which is then clamped to
    ''' 200. The 1.2 factor makes the glow 20% larger than the foreground in each dimension.
    ''' </summary>
    Public Function GlowImageCreate(ByVal ForeGrndBitMap As Bitmap, ByVal BackGrndSize As Size, ByVal glColor As Color) As Bitmap
        Dim retVal As Bitmap
        Dim sGradVal As Single = 180
        retVal = ShadowImageCreateForPaste(ForeGrndBitMap, BackGrndSize, glColor, sGradVal + 80, 120, 1.2)
        Return retVal
    End Function
    ''' <summary>
    ''' Builds a hard-edged shadow through CreateShadowImage. The 120 lands in its divCoef
    ''' parameter, since that routine has no gradient argument. The size factor stays 1, so the
    ''' result matches the foreground's size.
    ''' </summary>
    Public Function ShadowImageCreate(ByVal foreGrndBitMap As Bitmap, ByVal backGrndSize As Size, ByVal shColor As Color) As Bitmap
        Dim retVal As Bitmap
        Dim sGradVal As Single = 180
        retVal = CreateShadowImage(foreGrndBitMap, backGrndSize, shColor, 120)
        Return retVal
    End Function
    ''' <summary>
    ''' Returns a blurred silhouette of the foreground's alpha, filled with shColor and sized to the
    ''' foreground times sizeCoef. The background's longer side divided by divCoef gives DivFact,
    ''' and the foreground is shrunk by DivFact before blurring. For a 2400 x 1600 background and
    ''' divCoef 120, DivFact is 20, so a 600 x 400 foreground is worked on at 30 x 20. A smaller
    ''' divCoef therefore means a coarser, softer result.
    ''' </summary>
    Public Function ShadowImageCreateForPaste(ByVal foreGrndBitMap As Bitmap, ByVal backGrndSize As Size,
                                              ByVal shColor As Color, Optional ByVal sGrad As Integer = 180,
                                              Optional divCoef As Integer = 400, Optional sizeCoef As Double = 1) As Bitmap
        Dim retVal As Bitmap
        Dim sBMP As Bitmap
        Dim BMP As Bitmap
        Dim i, j As Integer
        Dim x, y As Integer
        Dim IntNal As Integer
        Dim ShadowBmp(,) As Integer
        Dim CntTr As Integer
        Dim tmpColor As Long
        Dim Bdat As Imaging.BitmapData

        Dim ptr As IntPtr
        Dim Stride As Integer
        Dim DivFact As Double

        Dim ShadwSize As Integer
        Dim sGg As Graphics

        ' Blur radius in working pixels; the box filter spans 2 * ShadwSize + 1 = 5 cells per
        ' side.
        ShadwSize = 2
        If backGrndSize.Width > backGrndSize.Height Then
            DivFact = backGrndSize.Width / divCoef
        Else
            DivFact = backGrndSize.Height / divCoef
        End If
        Dim tmpWidth As Integer = foreGrndBitMap.Width / DivFact
        Dim tmpHeight As Integer = foreGrndBitMap.Height / DivFact
        BMP = foreGrndBitMap.GetThumbnailImage(tmpWidth, tmpHeight, Nothing, Nothing)
        ' ReDim takes upper bounds, so the grid holds tmpWidth + 7 by tmpHeight + 7 cells. All
        ' cells start at zero, which forms a transparent border around the copied alpha.
        ReDim ShadowBmp(tmpWidth + 2 * ShadwSize + 2, tmpHeight + 2 * ShadwSize + 2)
        Bdat = BMP.LockBits(New Rectangle(0, 0, BMP.Width, BMP.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        ' Stride here holds only the per-row padding bytes, so i * Stride + 4 * (i * Width + j)
        ' gives the same address as i * Bdat.Stride + 4 * j.
        Stride = Bdat.Stride - BMP.Width * 4
        For i = 0 To BMP.Height - 1
            For j = 0 To BMP.Width - 1
                ptr = Bdat.Scan0
                ptr = ptr.ToInt64 + i * Stride + 4 * (i * BMP.Width + j)
                ' Offset 3 is the alpha byte, because Format32bppArgb pixels are laid out as blue,
                ' green, red, alpha in memory.
                CntTr = Runtime.InteropServices.Marshal.ReadByte(ptr, 3)
                ' Shifted by ShadwSize + 1 = 3 so the silhouette sits inside a 3-cell margin and
                ' the blur can spread outward without leaving the grid.
                ShadowBmp(j + ShadwSize + 1, i + ShadwSize + 1) = CntTr
            Next
        Next
        BMP.UnlockBits(Bdat)
        BMP.Dispose()
        BMP = Nothing

        ' The output canvas is tmpWidth + 6 by tmpHeight + 6. Clearing it to shColor sets the
        ' colour channels, and the loop below rewrites only alpha.
        BMP = New Bitmap(tmpWidth + 2 * ShadwSize + 2, tmpHeight + 2 * ShadwSize + 2, Imaging.PixelFormat.Format32bppPArgb)
        sGg = Graphics.FromImage(BMP)
        sGg.Clear(shColor)
        sGg.Dispose()
        sGg = Nothing

        ' Locking the PArgb bitmap as Format32bppArgb has GDI+ convert to non-premultiplied
        ' values, so the loop can change alpha alone without recomputing premultiplied colour
        ' channels.
        Bdat = BMP.LockBits(New Rectangle(0, 0, BMP.Width, BMP.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Stride = Bdat.Stride - BMP.Width * 4
        For y = 0 To BMP.Height - 1
            For x = 0 To BMP.Width - 1
                tmpColor = 0
                Dim CntrPix As Long = 0
                ' 5 x 5 box average around (x, y) in grid coordinates.
                For i = y - ShadwSize To y + ShadwSize
                    For j = x - ShadwSize To x + ShadwSize
                        If j >= 0 And i >= 0 And j < BMP.Width And i < BMP.Height Then
                            CntTr = ShadowBmp(j, i)
                            tmpColor += CntTr
                            CntrPix += 1
                        Else
                            ' Out-of-bounds neighbours are counted but add nothing, so they act as
                            ' transparent and the divisor is always 25.
                            CntrPix += 1
                        End If
                    Next
                Next
                If CntrPix = 0 Then CntrPix = 1

                ' The average alpha is scaled by sGrad/255 and capped at 200, about 78% opacity.
                ' At sGrad 180 a fully opaque interior gives 255 * 180 / 255 = 180. A pixel with
                ' 10 of its 25 neighbours opaque gives 102 * 0.706 = 72.
                IntNal = tmpColor / CntrPix * (sGrad / 255)
                If IntNal < 0 Then IntNal = 0
                If IntNal > 200 Then IntNal = 200
                ptr = Bdat.Scan0
                ptr = ptr.ToInt64 + y * Stride + 4 * (y * BMP.Width + x)
                Runtime.InteropServices.Marshal.WriteByte(ptr, 3, CByte(IntNal))
            Next
        Next
        BMP.UnlockBits(Bdat)
        ' The canvas includes the 3-pixel margin, so scaling it to the foreground size shrinks the
        ' silhouette inside it. A 30-pixel core on a 36-pixel canvas scaled to 600 spans 500
        ' pixels. With sizeCoef 1.2 the canvas becomes 720 and the core 600, matching the
        ' foreground.
        sBMP = BMP.GetThumbnailImage(foreGrndBitMap.Width * sizeCoef, foreGrndBitMap.Height * sizeCoef, Nothing, Nothing)
        BMP.Dispose()
        BMP = Nothing
        ' Shrinks the grid to a single cell so its memory can be released before returning.
        ReDim ShadowBmp(0, 0)

        retVal = sBMP
        Return retVal
    End Function
    ''' <summary>
    ''' Unblurred variant with no padding: it copies the shrunk foreground's alpha straight into a
    ''' canvas filled with shColor, then scales it to the foreground times sizeCoef. Alpha is capped
    ''' at 100, so even opaque areas come out about 39% opaque.
    ''' </summary>
    Public Function CreateShadowImage(ByVal foreGrndBitMap As Bitmap, ByVal backGrndSize As Size,
                                      ByVal shColor As Color, Optional divCoef As Integer = 400,
                                      Optional sizeCoef As Double = 1) As Bitmap
        Dim retVal As Bitmap
        Dim sBMP As Bitmap
        Dim BMP As Bitmap

        Dim i, j As Integer
        Dim x, y As Integer
        Dim IntNal As Integer
        Dim CntTr As Integer
        Dim Bdat As Imaging.BitmapData
        Dim ptr As IntPtr
        Dim Stride As Integer
        Dim DivFact As Double

        If backGrndSize.Width > backGrndSize.Height Then
            DivFact = backGrndSize.Width / divCoef
        Else
            DivFact = backGrndSize.Height / divCoef
        End If
        Dim tmpWidth As Integer = foreGrndBitMap.Width / DivFact
        Dim tmpHeight As Integer = foreGrndBitMap.Height / DivFact
        BMP = foreGrndBitMap.GetThumbnailImage(tmpWidth, tmpHeight, Nothing, Nothing)

        ' Upper bounds tmpWidth and tmpHeight leave one spare row and column; only cells
        ' 0..tmpWidth-1 by 0..tmpHeight-1 are read below.
        Dim ShadowBmp(tmpWidth, tmpHeight) As Integer

        Bdat = BMP.LockBits(New Rectangle(0, 0, BMP.Width, BMP.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Stride = Bdat.Stride - BMP.Width * 4
        For i = 0 To BMP.Height - 1
            For j = 0 To BMP.Width - 1
                ptr = Bdat.Scan0
                ptr = ptr.ToInt64 + i * Stride + 4 * (i * BMP.Width + j)
                CntTr = Runtime.InteropServices.Marshal.ReadByte(ptr, 3)
                ShadowBmp(j, i) = CntTr
            Next
        Next
        BMP.UnlockBits(Bdat)
        BMP.Dispose()
        BMP = Nothing

        BMP = New Bitmap(tmpWidth, tmpHeight, Imaging.PixelFormat.Format32bppPArgb)

        Dim shadeG As Graphics = Graphics.FromImage(BMP)
        shadeG.Clear(shColor)
        shadeG.Dispose()
        shadeG = Nothing

        Bdat = BMP.LockBits(New Rectangle(0, 0, BMP.Width, BMP.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Stride = Bdat.Stride - BMP.Width * 4
        For y = 0 To BMP.Height - 1
            For x = 0 To BMP.Width - 1
                IntNal = ShadowBmp(x, y)
                If IntNal < 0 Then IntNal = 0
                ' Source alpha 255 becomes 100 and source alpha 60 stays 60, so translucent edges
                ' keep their gradation below the cap.
                If IntNal > 100 Then IntNal = 100
                ptr = Bdat.Scan0
                ptr = ptr.ToInt64 + y * Stride + 4 * (y * BMP.Width + x)
                Runtime.InteropServices.Marshal.WriteByte(ptr, 3, CByte(IntNal))
            Next
        Next
        BMP.UnlockBits(Bdat)
        ' Here the silhouette fills the whole canvas, so with sizeCoef 1 it lines up with the
        ' foreground's own outline.
        sBMP = BMP.GetThumbnailImage(foreGrndBitMap.Width * sizeCoef, foreGrndBitMap.Height * sizeCoef, Nothing, Nothing)
        BMP.Dispose()
        BMP = Nothing
        ReDim ShadowBmp(0, 0)

        retVal = sBMP
        Return retVal
    End Function
    ''' <summary>
    ''' Composites a glow under an image placed by a TemplateProperty. SlipDel is doubled and added
    ''' to both glow dimensions, so once centred the glow overhangs the image by SlipDel pixels on
    ''' each side. Rotated or transparent images get gradient 270, whose opaque interior clamps at
    ''' 200; all others get gradient 180, giving an interior alpha of 180.
    ''' </summary>
    Private Sub GlowPaste(ByRef BackGrndBitMap As Bitmap, ByVal ImgBitMap As Bitmap, ByVal TmpProperty As TemplateProperty, ByVal SlipDel As Integer, ByVal ScaleCoef As Single, ByVal ifTransparent As Boolean)
        Dim ShadowGrndBitMap As Bitmap
        Dim CorrScale As Single
        Dim ShadowImgW As Integer
        Dim ShadowImgH As Integer
        Dim x1 As Integer
        Dim y1 As Integer

        CorrScale = ScaleCoef
        SlipDel = SlipDel * 2
        If TmpProperty.RotateAngle = 0 And ifTransparent = False Then
            ShadowGrndBitMap = ShadowImage(ImgBitMap, New Size(BackGrndBitMap.Width, BackGrndBitMap.Height), TmpProperty.GlowColor, 180, , SlipDel, SlipDel)
        Else
            ShadowGrndBitMap = ShadowImage(ImgBitMap, New Size(BackGrndBitMap.Width, BackGrndBitMap.Height), TmpProperty.GlowColor, 270, , SlipDel, SlipDel)
        End If
        ShadowImgW = ShadowGrndBitMap.Width
        ShadowImgH = ShadowGrndBitMap.Height
        ' Image position is X plus CropX when CropX is positive, scaled by ScaleCoef and rounded.
        ' For example, X 100, CropX 20 and scale 0.5 give 60.
        x1 = Math.Round(IIf(TmpProperty.CropX > 0, TmpProperty.X + TmpProperty.CropX, TmpProperty.X) * CorrScale)
        y1 = Math.Round(IIf(TmpProperty.CropY > 0, TmpProperty.Y + TmpProperty.CropY, TmpProperty.Y) * CorrScale)

        ' Centres the larger glow on the image; a 10-pixel size difference moves the origin 5
        ' pixels left and up.
        x1 = x1 - (ShadowGrndBitMap.Width - ImgBitMap.Width) / 2
        y1 = y1 - (ShadowGrndBitMap.Height - ImgBitMap.Height) / 2
        ' Any rotation or flip goes through PasteAndRotateBitMap with the top-left point.
        ' Otherwise PasteBitMap receives the coordinates as y1 then x1, the same order ShadowPaste
        ' uses.
        If TmpProperty.RotateAngle <> 0 Or Not TmpProperty.Flip = RotateFlipType.RotateNoneFlipNone Then
            PasteAndRotateBitMap(ShadowGrndBitMap, BackGrndBitMap, New Point(x1, y1),
                                 New Size(ShadowImgW, ShadowImgH), TmpProperty.RotateAngle, TmpProperty.Flip)
        Else
            PasteBitMap(ShadowGrndBitMap, BackGrndBitMap, y1, x1, ShadowImgW, ShadowImgH)
        End If
        ShadowGrndBitMap.Dispose()
        ShadowGrndBitMap = Nothing
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Composites a drop shadow for a template image, offset toward the corner chosen by
    ''' ShadowType. The slip is ShadowShiftX/Y when positive, otherwise SlipDel. The shadow is
    ''' enlarged by the slip, centred on the image, then moved half the slip toward the corner. It
    ''' therefore meets the image on one side and overhangs by the full slip on the other.
    ''' </summary>
    Private Sub ShadowPaste(ByRef BackGrndBitMap As Bitmap, ByVal ImgBitMap As Bitmap, ByVal TmpProperty As TemplateProperty, ByVal SlipDel As Integer, ByVal ScaleCoef As Single, ByVal ifTransparent As Boolean)
        Dim ShadowGrndBitMap As Bitmap
        Dim CorrScale As Single
        Dim ShadowImgW As Integer
        Dim ShadowImgH As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim DelX, DelY As Integer
        Dim CorrSlipX As Integer
        Dim CorrSlipY As Integer

        CorrScale = ScaleCoef
        ' Direction signs per corner. A ShadowType outside these five leaves both signs at zero,
        ' which places the shadow as for Center.
        If TmpProperty.ShadowType = TemplatesShadow.Center Then
            DelX = 0
            DelY = 0
        ElseIf TmpProperty.ShadowType = TemplatesShadow.BottomLeft Then
            DelX = -1
            DelY = 1
        ElseIf TmpProperty.ShadowType = TemplatesShadow.BottomRight Then
            DelX = 1
            DelY = 1
        ElseIf TmpProperty.ShadowType = TemplatesShadow.TopLeft Then
            DelX = -1
            DelY = -1
        ElseIf TmpProperty.ShadowType = TemplatesShadow.TopRight Then
            DelX = 1
            DelY = -1
        End If

        CorrSlipX = IIf(TmpProperty.ShadowShiftX > 0, TmpProperty.ShadowShiftX, SlipDel)
        CorrSlipY = IIf(TmpProperty.ShadowShiftY > 0, TmpProperty.ShadowShiftY, SlipDel)
        ' Center has no offset, so the slip is doubled to overhang by the original slip on every
        ' side; slip 8 becomes 16 and the shadow sticks out 8 pixels all round.
        If TmpProperty.ShadowType = TemplatesShadow.Center Then
            CorrSlipX = CorrSlipX * 2
            CorrSlipY = CorrSlipY * 2
        End If
        ' Both branches request gradient 280, so rotation and transparency make no difference
        ' here; opaque interiors reach 280 and are clamped to 200.
        If TmpProperty.RotateAngle = 0 And ifTransparent = False Then
            ShadowGrndBitMap = ShadowImage(ImgBitMap, New Size(BackGrndBitMap.Width, BackGrndBitMap.Height), TmpProperty.ShadowColor, 280, , CorrSlipX, CorrSlipY)
        Else
            ShadowGrndBitMap = ShadowImage(ImgBitMap, New Size(BackGrndBitMap.Width, BackGrndBitMap.Height), TmpProperty.ShadowColor, 280, , CorrSlipX, CorrSlipY)
        End If
        ShadowImgW = ShadowGrndBitMap.Width
        ShadowImgH = ShadowGrndBitMap.Height
        x1 = Math.Round(IIf(TmpProperty.CropX > 0, TmpProperty.X + TmpProperty.CropX, TmpProperty.X) * CorrScale)
        y1 = Math.Round(IIf(TmpProperty.CropY > 0, TmpProperty.Y + TmpProperty.CropY, TmpProperty.Y) * CorrScale)

        x1 = x1 - (ShadowGrndBitMap.Width - ImgBitMap.Width) / 2
        y1 = y1 - (ShadowGrndBitMap.Height - ImgBitMap.Height) / 2
        Dim scX, scY As Integer
        ' Half-slip shift toward the corner. With BottomRight and slip 8, centring moves the
        ' shadow 4 pixels left and this moves it 4 right. Its left edge then meets the image's,
        ' and it overhangs 8 pixels on the right. Odd slips round to even on conversion, so 7 / 2
        ' = 3.5 gives 4.
        If DelX > 0 Then scX = CorrSlipX / 2
        If DelX < 0 Then scX = (0 - CorrSlipX) / 2
        If DelX = 0 Then scX = 0
        If DelY > 0 Then scY = CorrSlipY / 2
        If DelY < 0 Then scY = (0 - CorrSlipY) / 2
        If DelY = 0 Then scY = 0

        x1 = x1 + scX
        y1 = y1 + scY

        If TmpProperty.RotateAngle <> 0 Or Not TmpProperty.Flip = RotateFlipType.RotateNoneFlipNone Then
            PasteAndRotateBitMap(ShadowGrndBitMap, BackGrndBitMap, New Point(x1, y1),
                                 New Size(ShadowImgW, ShadowImgH), TmpProperty.RotateAngle, TmpProperty.Flip)
        Else
            PasteBitMap(ShadowGrndBitMap, BackGrndBitMap, y1, x1, ShadowImgW, ShadowImgH)
        End If
        ShadowGrndBitMap.Dispose()
        ShadowGrndBitMap = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Same blur pipeline as ShadowImageCreateForPaste, but the result is the foreground size plus
    ''' DelX by DelY pixels rather than a multiple of it. With a 4000 x 3000 background and DivCoef
    ''' 400, DivFact is 10. A 500 x 300 foreground is then blurred at 50 x 30 on a 56 x 36 canvas
    ''' and returned at 500 + DelX by 300 + DelY.
    ''' </summary>
    Public Function ShadowImage(ByVal ForeGrndBitMap As Bitmap, ByVal BackGrndSize As Size, ByVal shColor As Color,
                                Optional ByVal S_Grad As Integer = 180, Optional ByVal DivCoef As Integer = 400,
                                Optional ByVal DelX As Integer = 0, Optional ByVal DelY As Integer = 0) As Bitmap
        Dim retVal As Bitmap
        Dim sBMP As Bitmap
        Dim BMP As Bitmap
        Dim i, j As Integer
        Dim x, y As Integer
        Dim IntNal As Integer
        Dim ShadowBmp(,) As Integer
        Dim CntTr As Integer
        Dim tmpColor As Long
        Dim CntrPix As Long
        Dim Bdat As Imaging.BitmapData
        Dim ptr As IntPtr
        Dim Stride As Integer
        Dim DivFact As Double
        Dim ShadwSize As Integer
        Dim sGg As Graphics

        ShadwSize = 2
        If BackGrndSize.Width > BackGrndSize.Height Then
            DivFact = BackGrndSize.Width / DivCoef
        Else
            DivFact = BackGrndSize.Height / DivCoef
        End If
        Dim tmpWidth As Integer = ForeGrndBitMap.Width / DivFact
        Dim tmpHeight As Integer = ForeGrndBitMap.Height / DivFact
        BMP = ForeGrndBitMap.GetThumbnailImage(tmpWidth, tmpHeight, Nothing, Nothing)

        ReDim ShadowBmp(tmpWidth + 2 * ShadwSize + 2, tmpHeight + 2 * ShadwSize + 2)
        Bdat = BMP.LockBits(New Rectangle(0, 0, BMP.Width, BMP.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Stride = Bdat.Stride - BMP.Width * 4
        For i = 0 To BMP.Height - 1
            For j = 0 To BMP.Width - 1
                ptr = Bdat.Scan0
                ptr = ptr.ToInt64 + i * Stride + 4 * (i * BMP.Width + j)
                CntTr = Runtime.InteropServices.Marshal.ReadByte(ptr, 3)
                ShadowBmp(j + ShadwSize + 1, i + ShadwSize + 1) = CntTr
            Next
        Next
        BMP.UnlockBits(Bdat)
        BMP.Dispose()
        BMP = Nothing

        BMP = New Bitmap(tmpWidth + 2 * ShadwSize + 2, tmpHeight + 2 * ShadwSize + 2, Imaging.PixelFormat.Format32bppPArgb)
        sGg = Graphics.FromImage(BMP)
        sGg.Clear(shColor)
        sGg.Dispose()
        sGg = Nothing

        Bdat = BMP.LockBits(New Rectangle(0, 0, BMP.Width, BMP.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Stride = Bdat.Stride - BMP.Width * 4
        For y = 0 To BMP.Height - 1
            For x = 0 To BMP.Width - 1
                tmpColor = 0
                CntrPix = 0
                For i = y - ShadwSize To y + ShadwSize
                    For j = x - ShadwSize To x + ShadwSize
                        If j >= 0 And i >= 0 And j < BMP.Width And i < BMP.Height Then
                            CntTr = ShadowBmp(j, i)
                            tmpColor = tmpColor + CntTr
                            CntrPix = CntrPix + 1
                        Else
                            CntrPix = CntrPix + 1
                        End If
                    Next
                Next
                ' No zero guard is needed here, because every pass counts 25 samples. With
                ' gradient 280, an opaque interior gives 280, which is clamped to 200.
                IntNal = tmpColor / CntrPix * (S_Grad / 255)
                If IntNal < 0 Then IntNal = 0
                If IntNal > 200 Then IntNal = 200
                ptr = Bdat.Scan0
                ptr = ptr.ToInt64 + y * Stride + 4 * (y * BMP.Width + x)
                Runtime.InteropServices.Marshal.WriteByte(ptr, 3, CByte(IntNal))
            Next
        Next
        BMP.UnlockBits(Bdat)
        ' DelX and DelY are added pixels; GlowPaste and ShadowPaste use them to make the overlay
        ' overhang the image.
        sBMP = BMP.GetThumbnailImage(ForeGrndBitMap.Width + DelX, ForeGrndBitMap.Height + DelY, Nothing, Nothing)
        BMP.Dispose()
        BMP = Nothing
        ReDim ShadowBmp(0, 0)
        retVal = sBMP
        Return retVal
    End Function
    ''' <summary>
    ''' Packs the left and right destination paths, left first, into a list. It then forwards
    ''' everything unchanged to the list-taking DoublePagePaste overload. Any exception from that
    ''' call is caught and discarded, so a failed paste returns here without notice to the caller.
    ''' </summary>
    Public Sub DoublePagePaste(ByVal DestPathL As String, ByVal DestPathR As String, ByVal Templates As ArrayList,
                               ByVal ScaleCoef As Single, ByVal isAddMargin As Integer, ByVal isStandardWidth As Boolean,
                               ByVal BackCol As Color, ByVal ForeCol As Color, ByVal PageRotate As Integer,
                               ByVal OrderID As String, ByVal LPageNum As String, ByVal RPageNum As String,
                               ByVal isColCorrection As Boolean, SizeCodeIndx As Integer)
        Dim DestPaths As ArrayList

        DestPaths = New ArrayList
        DestPaths.Add(DestPathL)
        DestPaths.Add(DestPathR)
        Try
            DoublePagePaste(DestPaths, Templates, ScaleCoef, isAddMargin, isStandardWidth, BackCol, ForeCol, PageRotate, OrderID, LPageNum, RPageNum, isColCorrection, SizeCodeIndx)
        Catch ex As Exception
        End Try
    End Sub

End Module
