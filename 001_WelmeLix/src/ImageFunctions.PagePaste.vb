' Composes a two-page spread from a list of template elements on one white canvas, then saves the
' whole spread and each half page as JPEG files with optional thumbnails. DoublePagePaste sets the
' canvas size from template entries 0 and 1. It draws every element in list order through
' DrawTemplateShape, PasteBitMap or PasteAndRotateBitMap plus the effect helpers, and
' AddWidthToStandard pads the page halves afterwards. The spread output is built from a clone
' before the right half is cropped out of the canvas itself, so that order of steps must be kept.
' UniteTwoPictures does the reverse join: it places two saved images side by side on a
' double-width canvas and then deletes the two source files.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

Partial Module ImageFunctions
    ''' <summary>
    ''' Делает двухстраничную вставку к обложке книги
    ''' </summary>
    Public Sub DoublePagePaste(DestPathArray As ArrayList, Templates As ArrayList, ScaleCoef As Single, isAddMargin As Integer,
                               isStandardWidth As Boolean, BackCol As Color, ForeCol As Color, PageRotate As RotateFlipType, OrderID As String, LPageNum As String, RPageNum As String, isColCorrection As Boolean, SizeCodeIndx As Integer)
        ' Full spread canvas; after the spread and left-page outputs it is cropped in place and
        ' becomes the right page.
        Dim ImgBMP As Bitmap
        ' Holds the loaded element image inside the loop, then the clones used for the spread and
        ' left-page outputs.
        Dim ImgForeG As Bitmap
        Dim ImgForeBack As Bitmap
        Dim ImgThumb As Bitmap
        ' True for any loaded pixel format other than 24bpp RGB; passed to the glow and shadow
        ' helpers.
        Dim isTransparent As Boolean
        ' Declared As Object, so members such as ID, Width and CropX are resolved at run time.
        Dim ImgTemplate As Object
        Dim DestColor As Color
        Dim gr_dest As Graphics

        ' Entries 0 and 1 are read unconditionally below, so Templates must hold at least two
        ' entries or the ArrayList indexer throws.
        Dim cntP As Integer = Templates.Count
        If cntP = 0 Or DestPathArray.Count = 0 Then Exit Sub

        ' Rows are chosen by SizeCodeIndx and only column 1 is read, as a target height in pixels;
        ' for example, index 2 with OnePageH 1200 gives a scale of 2402 / 1200 ≈ 2.0017.
        Dim StdSizes(,) As Integer = {{3197, 1598}, {3969, 1598}, {6000, 2402},
                    {6000, 3000}, {6299, 2362}, {4724, 3150},
                    {4803, 2402}, {7874, 3150}, {7874, 3937},
                    {6299, 4724}, {7559, 5669}, {4724, 1890}}
        'индекс:            0                   1                       2                   3           4                   5                   6                           7           8                   9                               10                      11        

        Dim OnePageW As Single
        Dim OnePageH As Single
        Dim IsZoomed As Boolean
        Dim cnt As Integer
        Dim DestWidth As Integer
        Dim DestHeight As Integer
        Dim DestLeft As Integer
        Dim DestTop As Integer
        Dim ShadowOffsetNumber As Integer
        ' Keeps the caller's ScaleCoef unless a spread file with an order ID and a non-negative
        ' SizeCodeIndx is requested.
        Dim FScaleCoef As Single = ScaleCoef
        ' Thumbnails are 60% of the saved image, so 3000×1500 gives 1800×900.
        Dim ThScaleCoef As Single = 0.6
        Dim left_dest_path As String
        ' Paths are positional (0 left, 1 right, 2 spread, 3 to 5 their thumbnails); missing
        ' entries stay Nothing, which compares equal to "" in VB, so those outputs are skipped.
        If DestPathArray.Count > 0 Then left_dest_path = DestPathArray(0)
        Dim right_dest_path As String
        If DestPathArray.Count > 1 Then right_dest_path = DestPathArray(1)
        Dim cover_dest_path As String
        If DestPathArray.Count > 2 Then cover_dest_path = DestPathArray(2)
        Dim left_thumbnail_path As String
        If DestPathArray.Count > 3 Then left_thumbnail_path = DestPathArray(3)
        Dim right_thumbnail_path As String
        If DestPathArray.Count > 4 Then right_thumbnail_path = DestPathArray(4)
        Dim cover_thumbnail_path As String
        If DestPathArray.Count > 5 Then cover_thumbnail_path = DestPathArray(5)

        ' When both entries 0 and 1 exist, entry 1 sets the page size; IsZoomed is set when entry
        ' 0 is wider, and entry 1 is then not drawn in the loop.
        If Templates(0) IsNot Nothing Then
            OnePageW = Templates(0).Width
            OnePageH = Templates(0).Height
        End If
        If Templates(1) IsNot Nothing Then
            If OnePageW > Templates(1).Width Then IsZoomed = True
            OnePageW = Templates(1).Width
            OnePageH = Templates(1).Height
        End If

        If cover_dest_path <> "" AndAlso OrderID.Length > 0 Then
            If SizeCodeIndx >= 0 Then FScaleCoef = StdSizes(SizeCodeIndx, 1) / OnePageH
        End If
        ' Width is rounded per page and then doubled, so both halves match: OnePageW 1000 at scale
        ' 1.5 gives 1500 × 2 = 3000.
        DestWidth = Math.Round(FScaleCoef * OnePageW) * 2
        DestHeight = FScaleCoef * OnePageH
        ' Cleared to opaque white so any area no element covers comes out white.
        ImgBMP = New Bitmap(DestWidth, DestHeight, PixelFormat.Format32bppPArgb)
        gr_dest = Graphics.FromImage(ImgBMP)
        DestColor = Color.FromArgb(255, 255, 255, 255)
        gr_dest.Clear(DestColor)
        gr_dest.Dispose()

        ' Elements are drawn in list order, so later entries cover earlier ones.
        For cnt = 0 To cntP - 1
            If Templates(cnt) IsNot Nothing And Not (cnt = 1 And IsZoomed) Then
                ImgTemplate = Templates(cnt)
                ' Text elements are drawn straight onto the canvas; all other elements get a
                ' filled shape plus an optional image file.
                If ImgTemplate.ID = PageElementsType.TextType Then
                    DoPasteText(ImgBMP, ImgTemplate, FScaleCoef)
                Else
                    ' The offset is 1/50 of the larger scaled page side (1000×700 at scale 2 gives
                    ' 40); elements without shadow or glow keep the previous value.
                    If ImgTemplate.ShadowType <> TemplatesShadow.None Or ImgTemplate.GlowColor.A > 0 Then
                        If OnePageW > OnePageH Then
                            ShadowOffsetNumber = OnePageW * FScaleCoef / 50
                        Else
                            ShadowOffsetNumber = OnePageH * FScaleCoef / 50
                        End If
                    End If
                    ' The background shape is drawn at the origin of its own bitmap and then
                    ' pasted at the element's scaled X and Y.
                    ImgForeBack = New Bitmap(CInt(ImgTemplate.Width * FScaleCoef), CInt(ImgTemplate.Height * FScaleCoef))
                    DestWidth = ImgTemplate.Width * FScaleCoef
                    DestHeight = ImgTemplate.Height * FScaleCoef
                    DestTop = 0
                    DestLeft = 0
                    DrawTemplateShape(ImgForeBack, DestTop, DestLeft, DestWidth, DestHeight, ImgTemplate)
                    DestWidth = ImgForeBack.Width
                    DestHeight = ImgForeBack.Height
                    DestLeft = Math.Round(ImgTemplate.X * FScaleCoef)
                    DestTop = Math.Round(ImgTemplate.Y * FScaleCoef)
                    If ImgTemplate.RotateAngle <> 0 Then
                        PasteAndRotateBitMap(ImgForeBack, ImgBMP, New Drawing.Point(DestLeft, DestTop), New Drawing.Size(DestWidth, DestHeight), ImgTemplate.RotateAngle)
                    Else
                        PasteBitMap(ImgForeBack, ImgBMP, DestTop, DestLeft, DestWidth, DestHeight)
                    End If
                    ImgForeBack.Dispose()
                    ImgForeBack = Nothing
                    GC.Collect()
                    ' The image file is optional; when it is absent only the shape is drawn.
                    ' Backslashes become the platform separator so stored Windows-style paths
                    ' still open.
                    If File.Exists(ImgTemplate.FileName) Then
                        ImgForeG = New Bitmap(CStr(ImgTemplate.FileName).Replace("\", IO.Path.DirectorySeparatorChar))
                        isTransparent = If(ImgForeG.PixelFormat <> PixelFormat.Format24bppRgb, True, False)
                    Else
                        ImgForeG = Nothing
                    End If
                    If ImgForeG IsNot Nothing Then
                        DestWidth = Math.Round(ImgTemplate.CropWidth * FScaleCoef)
                        DestHeight = Math.Round(ImgTemplate.CropHeight * FScaleCoef)
                        ' Steps run in this order: crop, effect, colour correction, glow under the
                        ' image, glow frame, shadow, paste, then the frame on top.
                        ImgForeBack = ImgForeG
                        TemplateCrop(ImgForeBack, ImgTemplate, FScaleCoef)
                        MakeEffect(ImgForeBack, ImgTemplate.EffectsType)
                        If isColCorrection Then
                            If ImgTemplate.ColCorData.isChanged Then
                                ImplementColorCorrect(ImgForeBack, ImgTemplate.ColCorData)
                            End If
                        End If
                        ' Glow and shadow go onto the canvas before the image is pasted, so the
                        ' image sits above them.
                        If ImgTemplate.GlowColor.A > 0 Then
                            GlowPaste(ImgBMP, ImgForeBack, ImgTemplate, ShadowOffsetNumber, FScaleCoef, isTransparent)
                        End If
                        If ImgTemplate.GlowFrame.A > 0 Then AddGlowFrame(ImgForeBack, ImgTemplate.GlowFrame)
                        If ImgTemplate.ShadowType <> TemplatesShadow.None Then ShadowPaste(ImgBMP, ImgForeBack, ImgTemplate, ShadowOffsetNumber, FScaleCoef, isTransparent)
                        DestWidth = ImgForeBack.Width
                        DestHeight = ImgForeBack.Height
                        ' A positive crop origin shifts the paste position: X 100 with CropX 20 at
                        ' scale 2 gives 240.
                        DestLeft = Math.Round(IIf(ImgTemplate.CropX > 0, ImgTemplate.X + ImgTemplate.CropX, ImgTemplate.X) * FScaleCoef)
                        DestTop = Math.Round(IIf(ImgTemplate.CropY > 0, ImgTemplate.Y + ImgTemplate.CropY, ImgTemplate.Y) * FScaleCoef)
                        ' A flip without rotation also goes through the rotating paste, which
                        ' applies the flip matrix.
                        If ImgTemplate.RotateAngle <> 0 Or ImgTemplate.Flip <> TemplatesImageFlip.None Then
                            PasteAndRotateBitMap(ImgForeBack, ImgBMP, New Drawing.Point(DestLeft, DestTop), New Drawing.Size(DestWidth, DestHeight), ImgTemplate.RotateAngle, ImgTemplate.Flip)
                        Else
                            PasteBitMap(ImgForeBack, ImgBMP, DestTop, DestLeft, DestWidth, DestHeight)
                        End If
                        AddFrame(ImgBMP, ImgTemplate, FScaleCoef)
                        ImgForeG.Dispose()
                        ImgForeG = Nothing
                        GC.Collect()
                    End If
                End If
            End If
        Next

        ' The spread output uses a clone, so the strip and rotation leave ImgBMP intact for the
        ' page crops that follow.
        ImgForeG = CType(ImgBMP.Clone(), Bitmap)
        If cover_dest_path <> "" Then
            If OrderID.Length > 0 Then
                Dim TextFirst As String = "ORDER: " & OrderID & "     PAGE: " & LPageNum
                Dim TextSecond As String = "ORDER: " & OrderID & "     PAGE: " & RPageNum
                AddBottomStrip(ImgForeG, 39, BackCol, ForeCol, TextFirst, TextSecond)
            End If
            ' Rotation is applied before saving, so the thumbnail below is rotated too.
            If PageRotate <> RotateFlipType.RotateNoneFlipNone Then ImgForeG.RotateFlip(PageRotate)
            SaveImageJPG(cover_dest_path, ImgForeG, 100)
        End If
        ' The thumbnail is taken from ImgForeG even when no spread file was saved; in that case it
        ' is the clean, unrotated clone.
        If cover_thumbnail_path <> "" Then
            DestWidth = ImgForeG.Width * ThScaleCoef
            DestHeight = ImgForeG.Height * ThScaleCoef
            ImgThumb = CType(ImgForeG.GetThumbnailImage(DestWidth, DestHeight, Nothing, IntPtr.Zero), Bitmap)
            SaveImageJPG(cover_thumbnail_path, ImgThumb, 100)
            ImgThumb.Dispose()
            ImgThumb = Nothing
        End If
        ImgForeG.Dispose()
        ImgForeG = Nothing
        GC.Collect()

        ' The left page keeps the first FScaleCoef × OnePageW columns of a fresh clone.
        If Templates(0) IsNot Nothing Then
            ImgForeG = CType(ImgBMP.Clone(), Bitmap)
            DestLeft = 0
            DestTop = 0
            DestWidth = FScaleCoef * OnePageW
            DestHeight = ImgBMP.Height
            ' isAddMargin 1 widens the slice past the middle by 25.4 scaled units and later paints
            ' that strip in BackCol, while -1 narrows it; at scale 2 the strip is 51 px. Other
            ' values leave the width as is.
            If isAddMargin = 1 Then
                DestWidth += Math.Round(FScaleCoef * 25.4F)
            ElseIf isAddMargin = -1 Then
                DestWidth -= Math.Round(FScaleCoef * 25.4F)
            End If
            DoCrop(ImgForeG, DestLeft, DestWidth - 1, DestTop, DestHeight)
            If isAddMargin = 1 Then
                DestTop = 0
                ' Paints over the rightmost strip, which is the part taken from the right page.
                DestLeft = ImgForeG.Width - Math.Round(FScaleCoef * 25.4F)
                DestWidth = ImgForeG.Width
                FillColorMargin(ImgForeG, DestTop, DestLeft, DestWidth, DestHeight, BackCol)
            End If
            ' PageSide.Left right-aligns the page and adds white on its left, up to CInt(scale ×
            ' 406.4), for example 813 at scale 2; wider pages are left unchanged.
            If isStandardWidth Then AddWidthToStandard(ImgForeG, CInt(FScaleCoef * 406.4F), PageSide.Left)
            If PageRotate <> RotateFlipType.RotateNoneFlipNone Then ImgForeG.RotateFlip(PageRotate)
            If left_dest_path <> "" Then SaveImageJPG(left_dest_path, ImgForeG, 100)
            If left_thumbnail_path <> "" Then
                DestWidth = ImgForeG.Width * ThScaleCoef
                DestHeight = ImgForeG.Height * ThScaleCoef
                ImgThumb = CType(ImgForeG.GetThumbnailImage(DestWidth, DestHeight, Nothing, IntPtr.Zero), Bitmap)
                SaveImageJPG(left_thumbnail_path, ImgThumb, 100)
                ImgThumb.Dispose()
                ImgThumb = Nothing
            End If
            ImgForeG.Dispose()
            ImgForeG = Nothing
        End If

        ' The right page is cropped from ImgBMP itself, because the canvas is not needed again.
        If Templates(1) IsNot Nothing Then
            ' Starts at the middle of the spread; isAddMargin 1 moves the start left by the strip,
            ' which is then painted over on the left edge.
            DestLeft = FScaleCoef * OnePageW
            DestTop = 0
            DestWidth = ImgBMP.Width
            DestHeight = ImgBMP.Height
            If isAddMargin = 1 Then
                DestLeft -= Math.Round(FScaleCoef * 25.4F)
            ElseIf isAddMargin = -1 Then
                DestLeft += Math.Round(FScaleCoef * 25.4F)
            End If
            DoCrop(ImgBMP, DestLeft, DestWidth - 1, DestTop, DestHeight)
            If isAddMargin = 1 Then
                DestTop = 0
                DestLeft = 0
                DestWidth = FScaleCoef * 25.4F
                FillColorMargin(ImgBMP, DestTop, DestLeft, DestWidth, DestHeight, BackCol)
            End If
            ' PageSide.Right keeps the page at the left and adds white padding on its right.
            If isStandardWidth Then AddWidthToStandard(ImgBMP, CInt(FScaleCoef * 406.4F), PageSide.Right)
            If PageRotate <> RotateFlipType.RotateNoneFlipNone Then ImgBMP.RotateFlip(PageRotate)
            If right_dest_path <> "" Then SaveImageJPG(right_dest_path, ImgBMP, 100)
            If right_thumbnail_path <> "" Then
                DestWidth = ImgBMP.Width * ThScaleCoef
                DestHeight = ImgBMP.Height * ThScaleCoef
                ImgThumb = CType(ImgBMP.GetThumbnailImage(DestWidth, DestHeight, Nothing, IntPtr.Zero), Bitmap)
                SaveImageJPG(right_thumbnail_path, ImgThumb, 100)
                ImgThumb.Dispose()
                ImgThumb = Nothing
            End If
        End If
        ImgBMP.Dispose()
        ImgBMP = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Fills the shape from CreateShapePath with the element's BackColor. gp is unassigned here, so
    ''' CreateShapePath must create the path before FillPath uses it.
    ''' </summary>
    Private Sub DrawTemplateShape(ByRef BackGrndBitMap As Bitmap, iTop As Integer, iLeft As Integer, iWidth As Integer, iHeight As Integer, tmpProperty As TemplateProperty)
        Dim gr_dest As Graphics
        Dim gp As GraphicsPath
        Dim sBrush As SolidBrush = New SolidBrush(tmpProperty.BackColor)

        gr_dest = Graphics.FromImage(BackGrndBitMap)
        GraphicsSettings(gr_dest)
        CreateShapePath(gp, tmpProperty.ShapeType, iLeft, iTop, iWidth, iHeight)
        gr_dest.FillPath(sBrush, gp)

        gp.Dispose()
        gp = Nothing
        gr_dest.Dispose()
        sBrush.Dispose()
        sBrush = Nothing
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Draws the foreground scaled into the given rectangle; any exception is caught and ignored,
    ''' so the background keeps whatever was drawn up to that point.
    ''' </summary>
    Public Sub PasteBitMap(ByRef ForeGrndBitMap As Bitmap, ByRef BackGrndBitMap As Bitmap, iTop As Integer, iLeft As Integer, iWidth As Integer, iHeight As Integer)
        Dim TmpGraph As Graphics
        Try
            TmpGraph = Graphics.FromImage(BackGrndBitMap)
            GraphicsSettings(TmpGraph)
            TmpGraph.DrawImage(ForeGrndBitMap, iLeft, iTop, iWidth, iHeight)
            Application.DoEvents()
            TmpGraph.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' All three paths must be non-blank. Nothing happens when neither source exists, and if only
    ''' one exists its side of the result stays the default transparent bitmap colour.
    ''' </summary>
    Public Sub UniteTwoPictures(leftPicPath As String, rightPicPath As String, destPicPath As String, isPng As Boolean, Optional qualityPercent As Integer = 100)
        If Not String.IsNullOrWhiteSpace(leftPicPath) AndAlso Not String.IsNullOrWhiteSpace(rightPicPath) AndAlso Not String.IsNullOrWhiteSpace(destPicPath) Then
            If Not File.Exists(leftPicPath) AndAlso Not File.Exists(rightPicPath) Then
                Return
            End If
            Dim leftPic, rightPic As Bitmap
            If File.Exists(leftPicPath) Then
                ReadImage(leftPic, leftPicPath)
            End If
            If File.Exists(rightPicPath) Then
                ReadImage(rightPic, rightPicPath)
            End If
            ' ReadImage may leave a picture as Nothing even when its file exists, so this is
            ' checked again after reading.
            If leftPic Is Nothing AndAlso rightPic Is Nothing Then
                Return
            End If
            ' The canvas is twice the width of the left picture, or of the right one when the left
            ' is missing; both are assumed to share one size.
            Dim destW, destH As Integer
            If leftPic IsNot Nothing Then
                destW = leftPic.Width * 2
                destH = leftPic.Height
            Else
                destW = rightPic.Width * 2
                destH = rightPic.Height
            End If
            If Not Directory.Exists(Path.GetDirectoryName(destPicPath)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(destPicPath))
            End If
            Dim destPic As New Bitmap(destW, destH)
            If leftPic IsNot Nothing Then PasteBitMap(leftPic, destPic, 0, 0, leftPic.Width, leftPic.Height)
            ' The right picture is placed at x equal to its own width, directly after the left
            ' half.
            If rightPic IsNot Nothing Then PasteBitMap(rightPic, destPic, 0, rightPic.Width, rightPic.Width, rightPic.Height)
            If isPng Then
                SaveImagePNG(destPicPath, destPic)
            Else
                ' JPEG output is set to 72 dpi; PNG output keeps the bitmap's default resolution.
                destPic.SetResolution(72, 72)
                SaveImageJPG(destPicPath, destPic, qualityPercent)
            End If
            If leftPic IsNot Nothing Then
                leftPic.Dispose()
            End If
            leftPic = Nothing
            If rightPic IsNot Nothing Then
                rightPic.Dispose()
            End If
            rightPic = Nothing
            destPic.Dispose()
            destPic = Nothing
            GC.Collect()

            ' Both sources are deleted once the result is saved, even when only one of them
            ' existed.
            CommonUtil.TryDeleteFile(leftPicPath)
            CommonUtil.TryDeleteFile(rightPicPath)
        End If
    End Sub

    ''' <summary>
    ''' Rotates about the centre of the foreground bitmap placed at iLocation, then applies the flip
    ''' matrix.
    ''' </summary>
    Private Sub PasteAndRotateBitMap(ByRef ForeGrndBitMap As Bitmap, ByRef BackGrndBitMap As Bitmap, iLocation As Point, iSize As Size, rAngle As Integer, Optional ByVal m_flip As TemplatesImageFlip = TemplatesImageFlip.None)
        Dim TmpMatrix As New Matrix()
        Dim TmpGraph As Graphics
        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer
        iLeft = iLocation.X
        iTop = iLocation.Y
        iWidth = iSize.Width
        iHeight = iSize.Height
        TmpGraph = Graphics.FromImage(BackGrndBitMap)
        GraphicsSettings(TmpGraph)
        If rAngle <> 0 Then
            ' The centre uses the bitmap's size rather than iSize; the two match when callers pass
            ' the bitmap's own size.
            TmpMatrix.RotateAt(rAngle, New PointF(iLeft + (ForeGrndBitMap.Width / 2), iTop + (ForeGrndBitMap.Height / 2)))
            TmpGraph.Transform = TmpMatrix
        End If
        If m_flip <> TemplatesImageFlip.None Then
            Select Case m_flip
                Case TemplatesImageFlip.FlipX
                    ' Multiply prepends by default, so the flip acts in the element's own
                    ' coordinates before the rotation. x' = 2·iLeft + iWidth − x mirrors the
                    ' rectangle about its centre, so with iLeft 100 and iWidth 50, x 100 maps to
                    ' 150.
                    TmpMatrix.Multiply(New Matrix(-1, 0, 0, 1, iLeft + iLeft + iWidth, 0))
                Case TemplatesImageFlip.FlipY
                    TmpMatrix.Multiply(New Matrix(1, 0, 0, -1, 0, iTop + iTop + iHeight))
                Case TemplatesImageFlip.FlipXY
                    TmpMatrix.Multiply(New Matrix(-1, 0, 0, -1, iLeft + iLeft + iWidth, iTop + iTop + iHeight))
            End Select
            TmpGraph.Transform = TmpMatrix
        End If
        TmpGraph.DrawImage(ForeGrndBitMap, iLeft, iTop, iWidth, iHeight)
        TmpGraph.Dispose()
        TmpMatrix.Dispose()
        TmpMatrix = Nothing
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns a new padded bitmap through ByRef and disposes the original; images already at least
    ''' StandardWidth wide are not touched.
    ''' </summary>
    Public Sub AddWidthToStandard(ByRef ImgBMP As Bitmap, StandardWidth As Integer, AddToSide As PageSide)
        Dim TmpBitMap As Bitmap
        Dim TmpGraph As Graphics
        Dim DestColor As Color
        Dim DestLeft As Integer
        Dim DestTop As Integer
        If ImgBMP.Width >= StandardWidth Then Exit Sub
        TmpBitMap = New Bitmap(StandardWidth, ImgBMP.Height, PixelFormat.Format32bppPArgb)
        TmpGraph = Graphics.FromImage(TmpBitMap)
        DestColor = Color.FromArgb(255, 255, 255, 255)
        TmpGraph.Clear(DestColor)
        TmpGraph.Dispose()
        If AddToSide = PageSide.Right Then
            DestLeft = 0
        ElseIf AddToSide = PageSide.Left Then
            ' Right-aligns the image so the white padding ends up on its left side.
            DestLeft = TmpBitMap.Width - ImgBMP.Width
        End If
        DestTop = 0
        PasteBitMap(ImgBMP, TmpBitMap, DestTop, DestLeft, ImgBMP.Width, ImgBMP.Height)
        ImgBMP.Dispose()
        ImgBMP = Nothing
        GC.Collect()
        ImgBMP = TmpBitMap
    End Sub
End Module
