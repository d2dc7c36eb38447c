' Loads images into bitmaps, cuts them to template shapes and crop rectangles, and splits one
' source photo into one cropped image per label template. DoCrop is the shared last step: each
' cropping path works out pixel bounds and passes a bitmap ByRef, and DoCrop normally replaces it
' with a new, cut bitmap and disposes the old one. TemplateCrop and AutoTemplateCrop draw the
' image into a canvas of the template size scaled by SCo, clipped to the template's shape, and
' then cut out the part the image covers. AutoSplitImageCrop centre-crops the source to the
' layout's width-to-height ratio with AutoCrop and gives each template a clone cropped to its
' share, while staggered, overlapping layouts go to AutoIntervalSplitImageCrop. Both split methods
' drive the shared mProgressForm and leave the destination paths in SavePathArray.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Module ImageFunctions

    ''' <summary>
    ''' Both split methods set this to the very array they were given as destination paths, so it
    ''' holds the paths of the last split.
    ''' </summary>
    Public SavePathArray() As String
    ''' <summary>
    ''' Shared progress window. Each split method sizes its bar to 5 plus the template count, which
    ''' matches the number of IncreaseProgressBar calls that method makes.
    ''' </summary>
    Public mProgressForm As New ProgressForm()
    Public Event ProgressPercentageChanged As ProgressPercentageChangedEventHandler

#Region "FUNCTION DECLARATIONS"
    Private GlbMskArray As New ArrayList
    Private MskDirPath As String = GetSaveAppDir() & "\EffectsProg\ResizeMasks\"


#End Region

#Region "GENERAL"

    ''' <summary>
    ''' Replaces pictureBitMap with the image at imgSrcPath. A missing file leaves the passed bitmap
    ''' untouched, but once the file exists the old bitmap is disposed first, so if both load
    ''' attempts fail the caller gets Nothing back.
    ''' </summary>
    Public Sub ReadImage(ByRef pictureBitMap As Bitmap, ByVal imgSrcPath As String)

        If Not File.Exists(imgSrcPath) Then
            Exit Sub
        End If

        If Not pictureBitMap Is Nothing Then
            pictureBitMap.Dispose()
            pictureBitMap = Nothing
        End If

        GC.Collect()

        Try

            Dim BitmapStream As Stream = New FileStream(imgSrcPath, FileMode.Open, FileAccess.Read)
            ' Wrapping the decoded image in a new Bitmap copies its pixels, so unlike in
            ' AutoTemplateCrop the stream can be closed right after this line.
            pictureBitMap = New Bitmap(System.Drawing.Image.FromStream(BitmapStream))
            BitmapStream.Close()
            BitmapStream.Dispose()
            BitmapStream = Nothing
        Catch ex As Exception
            Try
                ' The second attempt loads by file name, with backslashes swapped for the platform
                ' separator, and its failure is swallowed.
                pictureBitMap = New Bitmap(System.Drawing.Image.FromFile(imgSrcPath.Replace("\", IO.Path.DirectorySeparatorChar)))
            Catch ex3 As Exception

            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Loads the template's own file and crops it to the template's shape at scale 10, the same
    ''' scale CreateEmptyImage uses, so both give bitmaps of the template size times 10. There is no
    ''' Try here, so a file that exists but cannot be opened or decoded throws to the caller.
    ''' </summary>
    Public Sub ReadImage(ByRef PictureBitMap As Bitmap, ByVal tmpProperty As TemplateProperty)
        Dim _ImageSrcPath As String
        _ImageSrcPath = tmpProperty.FileName

        If Not File.Exists(_ImageSrcPath) Then
            Exit Sub
        End If
        If Not PictureBitMap Is Nothing Then PictureBitMap.Dispose()

        Dim BitmapStream As Stream = New FileStream(_ImageSrcPath, FileMode.Open, FileAccess.Read)
        PictureBitMap = New Bitmap(System.Drawing.Image.FromStream(BitmapStream))
        BitmapStream.Close()
        BitmapStream.Dispose()
        BitmapStream = Nothing

        TemplateCrop(PictureBitMap, tmpProperty, 10)

    End Sub

    ''' <summary>
    ''' Blank canvas at scale 10: a 50 × 30 template gives 500 × 300 pixels. The previous bitmap is
    ''' disposed first.
    ''' </summary>
    Public Sub CreateEmptyImage(ByRef PictureBitMap As Bitmap, ByVal tmpProperty As TemplateProperty)
        Dim ImgWidth As Integer = tmpProperty.Width * 10
        Dim ImgHeight As Integer = tmpProperty.Height * 10

        If Not PictureBitMap Is Nothing Then PictureBitMap.Dispose()

        PictureBitMap = New Bitmap(ImgWidth, ImgHeight)
    End Sub

    ''' <summary>
    ''' Reads the file's horizontal and vertical DPI. Any failure is swallowed, and resX and resY
    ''' then keep the values the caller passed in.
    ''' </summary>
    Public Sub GetResolution(ByRef resX As Single, ByRef resY As Single, ByVal imgSrcPath As String)
        Try
            Dim BitmapStream As System.IO.StreamReader = New StreamReader(imgSrcPath)
            Dim PictureBitMap As Bitmap = New Bitmap(BitmapStream.BaseStream)
            BitmapStream.Close()

            resX = PictureBitMap.HorizontalResolution
            resY = PictureBitMap.VerticalResolution

            PictureBitMap.Dispose()
            PictureBitMap = Nothing

            GC.Collect()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Centre-crops to width/height = CropProp_WxH, keeping the full side that is relatively too
    ''' short. Example: 400 × 300 with ratio 1 gives 1.33 ≥ 1, so the height stays 300, the width
    ''' becomes 300 and CropX = 50. A 300 × 400 image instead keeps its width of 300 and gets CropY
    ''' = 50.
    ''' </summary>
    Private Sub AutoCrop(ByRef PictureBitMap As Bitmap, ByVal CropProp_WxH As Double)
        Dim CropWidth As Integer
        Dim CropHeight As Integer
        Dim CropX As Integer
        Dim CropY As Integer

        Dim CropMinX As Integer
        Dim CropMaxX As Integer
        Dim CropMinY As Integer
        Dim CropMaxY As Integer
        Dim Proportion_WxH As Double

        Proportion_WxH = PictureBitMap.Width / PictureBitMap.Height

        If Proportion_WxH < CropProp_WxH Then
            'Crop od gore do dolja
            CropWidth = PictureBitMap.Width
            ' Assigning to an Integer rounds the Double quotient, so the crop size can differ from
            ' the exact ratio by a pixel.
            CropHeight = CropWidth / CropProp_WxH
        Else
            'Crop od vo strani
            CropHeight = PictureBitMap.Height
            CropWidth = PictureBitMap.Height * CropProp_WxH
        End If

        CropX = (PictureBitMap.Width - CropWidth) / 2
        CropY = (PictureBitMap.Height - CropHeight) / 2

        CropMinX = CropX
        ' Each max bound is its min plus the size, and DoCrop clamps it to the last pixel, so in
        ' the 400 × 300 example MaxY = 300 becomes 299.
        CropMaxX = CropMinX + CropWidth
        CropMinY = CropY
        CropMaxY = CropMinY + CropHeight

        DoCrop(PictureBitMap, CropMinX, CropMaxX, CropMinY, CropMaxY)

    End Sub

    ''' <summary>
    ''' Does the same shape clip and crop as TemplateCrop, but reads the source from ImagePath and
    ''' hands the result to SaveCrop with that path instead of returning it.
    ''' </summary>
    Public Sub AutoTemplateCrop(ByVal ImagePath As String, ByVal tmpProperty As TemplateProperty, ByVal SCo As Single)

        Dim CropMinX As Integer
        Dim CropMaxX As Integer
        Dim CropMinY As Integer
        Dim CropMaxY As Integer

        Dim ShapePath As GraphicsPath

        Dim X As Integer
        Dim Y As Integer
        Dim W As Integer
        Dim H As Integer

        Dim tmpBitMap As Bitmap
        Dim tmpGFX As Graphics

        X = 0
        Y = 0
        ' The canvas is the template size scaled by SCo, and the shape path spans the whole
        ' canvas, so pixels outside the shape are never painted.
        W = tmpProperty.Width * SCo
        H = tmpProperty.Height * SCo

        tmpBitMap = New Bitmap(W, H)

        CreateShapePath(ShapePath, tmpProperty.ShapeType, X, Y, W, H)

        tmpGFX = Graphics.FromImage(tmpBitMap)
        GraphicsSettings(tmpGFX)

        tmpGFX.SetClip(ShapePath)

        ' The image is drawn at the crop rectangle, which may lie partly outside the canvas. With
        ' SCo 10, CropX = -5 and CropWidth = 60, it is drawn at x = -50 and 600 wide, and only the
        ' part inside the canvas survives.
        X = tmpProperty.CropX * SCo
        Y = tmpProperty.CropY * SCo
        W = tmpProperty.CropWidth * SCo
        H = tmpProperty.CropHeight * SCo

        Dim PictureBitMap As Bitmap

        Dim BitmapStream As System.IO.StreamReader
        BitmapStream = New StreamReader(ImagePath)
        PictureBitMap = New Bitmap(BitmapStream.BaseStream)
        ' A bitmap reads its stream while it is drawn, so the stream closes after the drawing.
        tmpGFX.DrawImage(PictureBitMap, X, Y, W, H)
        BitmapStream.Close()
        BitmapStream.Dispose()
        BitmapStream = Nothing

        tmpGFX.ResetClip()

        ShapePath.Dispose()
        ShapePath = Nothing

        ' The cut bounds equal the drawn image rectangle, and DoCrop clamps them to the canvas: in
        ' the example above, MinX -50 becomes 0 and MaxX 550 becomes 499 on a 500-wide canvas.
        CropMinX = tmpProperty.CropX * SCo
        CropMinY = tmpProperty.CropY * SCo
        CropMaxX = (tmpProperty.CropX + tmpProperty.CropWidth) * SCo
        CropMaxY = (tmpProperty.CropY + tmpProperty.CropHeight) * SCo

        DoCrop(tmpBitMap, CropMinX, CropMaxX, CropMinY, CropMaxY)

        PictureBitMap.Dispose()
        PictureBitMap = Nothing

        GC.Collect()

        SaveCrop(ImagePath, tmpBitMap)

        tmpBitMap.Dispose()
        tmpBitMap = Nothing

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Replaces ImgBitMap with its content drawn into a canvas of the template size times SCo,
    ''' clipped to the template shape, then cut to where the image landed. The input bitmap is
    ''' disposed, so any other reference to it becomes unusable.
    ''' </summary>
    Public Sub TemplateCrop(ByRef ImgBitMap As Bitmap, ByVal TmpProperty As TemplateProperty, ByVal SCo As Single)
        Dim CropMinX As Integer
        Dim CropMaxX As Integer
        Dim CropMinY As Integer
        Dim CropMaxY As Integer

        Dim ShapePath As GraphicsPath

        Dim X As Integer
        Dim Y As Integer
        Dim W As Integer
        Dim H As Integer

        Dim tmpBitMap As Bitmap
        Dim tmpGFX As Graphics

        X = 0
        Y = 0
        W = TmpProperty.Width * SCo
        H = TmpProperty.Height * SCo

        tmpBitMap = New Bitmap(W, H)

        CreateShapePath(ShapePath, TmpProperty.ShapeType, X, Y, W, H)

        tmpGFX = Graphics.FromImage(tmpBitMap)
        GraphicsSettings(tmpGFX)

        tmpGFX.SetClip(ShapePath)

        X = TmpProperty.CropX * SCo
        Y = TmpProperty.CropY * SCo
        W = TmpProperty.CropWidth * SCo
        H = TmpProperty.CropHeight * SCo

        ' The drawing happens while the shape clip is active, and the graphics and the path are
        ' released only afterwards.
        tmpGFX.DrawImage(ImgBitMap, X, Y, W, H)

        tmpGFX.Dispose()
        tmpGFX = Nothing

        ShapePath.Dispose()
        ShapePath = Nothing

        ' Processes pending window messages so the UI keeps responding between the drawing and the
        ' crop.
        Windows.Forms.Application.DoEvents()

        CropMinX = TmpProperty.CropX * SCo
        CropMinY = TmpProperty.CropY * SCo
        CropMaxX = (TmpProperty.CropX + TmpProperty.CropWidth) * SCo
        CropMaxY = (TmpProperty.CropY + TmpProperty.CropHeight) * SCo

        DoCrop(tmpBitMap, CropMinX, CropMaxX, CropMinY, CropMaxY)

        ' The old bitmap is freed before the ByRef parameter is pointed at the new canvas.
        ImgBitMap.Dispose()
        ImgBitMap = Nothing

        GC.Collect()

        ImgBitMap = tmpBitMap
    End Sub

    ''' <summary>
    ''' Cuts the inclusive pixel rectangle MinX..MaxX × MinY..MaxY into a new premultiplied-ARGB
    ''' bitmap, swaps it into the ByRef parameter and disposes the original. Bounds are clamped
    ''' first: on a 100 × 50 image, MinX 10, MaxX 19, MinY -5 and MaxY 80 become 10..19 and 0..49,
    ''' giving 10 × 50.
    ''' </summary>
    Public Sub DoCrop(ByRef ImgBmp As Bitmap, ByVal MinX As Integer, ByVal MaxX As Integer, ByVal MinY As Integer, ByVal MaxY As Integer)

        If MinX < 0 Then MinX = 0
        If MinY < 0 Then MinY = 0
        If MaxX >= ImgBmp.Width Then MaxX = ImgBmp.Width - 1
        If MaxY >= ImgBmp.Height Then MaxY = ImgBmp.Height - 1

        Dim GFXCrop As Graphics

        Dim CutHeight As Integer
        Dim CutWidth As Integer

        Dim NewBitMap As Bitmap

        CutHeight = MaxY - MinY + 1
        CutWidth = MaxX - MinX + 1

        ' An empty or inverted rectangle after clamping leaves the bitmap as it was, not replaced.
        If (CutWidth <= 0 Or CutHeight <= 0) Then
        Else
            NewBitMap = New Bitmap(CutWidth, CutHeight, PixelFormat.Format32bppPArgb)

            GFXCrop = Graphics.FromImage(NewBitMap)
            GraphicsSettings(GFXCrop)

            Dim SourceRegion As Rectangle
            Dim DestinationRegion As Rectangle

            DestinationRegion = New Rectangle(0, 0, NewBitMap.Width, NewBitMap.Height)
            ' Source and destination rectangles are the same size, so the copy is 1:1 with no
            ' scaling.
            SourceRegion = New Rectangle(MinX, MinY, NewBitMap.Width, NewBitMap.Height)

            GFXCrop.DrawImage(ImgBmp, DestinationRegion, SourceRegion, GraphicsUnit.Pixel)

            ImgBmp.Dispose()
            ImgBmp = Nothing

            GC.Collect()

            ImgBmp = NewBitMap
        End If
    End Sub

    ''' <summary>
    ''' TemplateLocation and TemplateSize are in template units and share their indexes with
    ''' DestPath. The method groups templates into rows of equal Y sorted by X, sizes the layout
    ''' from the first row and the first column, and places each crop beside or below its neighbours
    ''' in pixel space.
    ''' </summary>
    Public Sub AutoSplitImageCrop(ByVal SrcPath As String, ByRef DestPath() As String, ByVal TemplateSize() As SizeF, ByVal TemplateLocation() As PointF)
        Dim iCount As Integer = DestPath.Length
        ' Arrays declared with upper bound iCount have one slot more than there are templates, and
        ' only 0..iCount-1 are used.
        Dim tmpBM(iCount) As Bitmap
        Dim tmpArr(iCount, iCount) As Integer
        Dim CroppedY(iCount) As Single
        Dim CroppedX(iCount) As Single
        Dim KofX As Double
        Dim KofY As Double
        Dim RateX As Double
        Dim MaxLabelWidth As Single
        Dim MaxLabelHeight As Single
        Dim ProgBarStep As Integer = 5 + iCount
        ' Edges closer than 3 units count as touching in the stagger test below, because its
        ' differences only have to exceed -3.
        Dim AllowSpace As Integer = -3
        Dim tmpFS As Stream

        ' Both start at -1, as Y3 and ChkLabelLoc1 do below, so a first row at Y = 0 still counts
        ' as found.
        Dim toDelta As Single = -1
        Dim X1 As Single = -1
        Dim X2 As Single
        Dim Y3 As Single
        Dim CurrLabel As Single
        Dim ChkLabel As Boolean
        Dim ChkLabelLoc1 As Single
        Dim HNo As Single
        Dim WNo As Single

        For HNo = 0 To iCount - 1
            For WNo = 0 To iCount - 1
                ' True when template HNo starts below and to one side of WNo (strict comparisons),
                ' yet the two rectangles overlap or come within 3 units. Such layouts have no
                ' row/column grid. Templates that share an X or a Y with each other never match
                ' this test.
                If (TemplateLocation(HNo).X > TemplateLocation(WNo).X AndAlso TemplateLocation(HNo).Y > TemplateLocation(WNo).Y AndAlso TemplateLocation(WNo).X + TemplateSize(WNo).Width - TemplateLocation(HNo).X > AllowSpace AndAlso TemplateLocation(WNo).Y + TemplateSize(WNo).Height - TemplateLocation(HNo).Y > AllowSpace) _
                    OrElse (TemplateLocation(HNo).X < TemplateLocation(WNo).X AndAlso TemplateLocation(HNo).Y > TemplateLocation(WNo).Y AndAlso TemplateLocation(HNo).X + TemplateSize(HNo).Width - TemplateLocation(WNo).X > AllowSpace AndAlso TemplateLocation(WNo).Y + TemplateSize(WNo).Height - TemplateLocation(HNo).Y > AllowSpace) Then
                    ' The return right after this call means this method's own progress bar is
                    ' never shown on that path.
                    AutoIntervalSplitImageCrop(SrcPath, DestPath, TemplateSize, TemplateLocation)
                    Exit Sub
                End If
            Next WNo
        Next HNo

        mProgressForm.SetProgressBarVisible(ProgBarStep, False)

        For i = 0 To iCount - 1
            For j = 0 To iCount - 1
                ' tmpArr(column, row) holds a template index, or -1 for an empty cell.
                tmpArr(j, i) = -1
            Next j
        Next i

        ' Builds the rows: each pass sets X1 to the smallest Y larger than the previous row's Y,
        ' held in toDelta, and the first pass takes the smallest Y overall. When no larger Y
        ' exists, X1 stays equal to toDelta and the loop ends.
        For HNo = 0 To iCount - 1
            For WNo = 0 To iCount - 1
                If (HNo = 0) Or (TemplateLocation(WNo).Y > toDelta) Then
                    If (toDelta = X1) Or (TemplateLocation(WNo).Y < X1) Then
                        X1 = TemplateLocation(WNo).Y
                        ChkLabelLoc1 = TemplateLocation(WNo).X
                    End If
                End If
            Next WNo
            If (HNo > 0) And (toDelta = X1) Then Exit For
            Y3 = -1
            ChkLabelLoc1 = -1
            ' Fills the row from left to right: each column takes the smallest X greater than the
            ' previous column's X held in Y3, starting from the row's smallest X. A template with
            ' the same X and Y as a lower-indexed one gets no cell.
            For j = 0 To iCount - 1
                For i = 0 To iCount - 1
                    If (TemplateLocation(i).Y = X1) Then
                        If (ChkLabelLoc1 = -1) Or (TemplateLocation(i).X > Y3) Then
                            If (TemplateLocation(i).X < ChkLabelLoc1) Or (Y3 = ChkLabelLoc1) Then
                                ChkLabelLoc1 = TemplateLocation(i).X
                                tmpArr(j, HNo) = i
                            End If
                        End If
                    End If
                Next i
                ' If no larger X was found, ChkLabelLoc1 still equals Y3, so the row is complete.
                If (j > 0) And (Y3 = ChkLabelLoc1) Then Exit For
                Y3 = ChkLabelLoc1
            Next j
            toDelta = X1
        Next HNo

        WNo = 0
        HNo = 0
        ' Layout size in template units: WNo sums the widths of the first row, and HNo sums the
        ' heights of each row's first template that shares the top-left template's X. Two 40 × 30
        ' templates at (0,0) and (40,0) give 80 × 30.
        ChkLabelLoc1 = TemplateLocation(tmpArr(0, 0)).X
        For i = 0 To iCount - 1
            If tmpArr(i, 0) <> -1 Then
                WNo = WNo + TemplateSize(tmpArr(i, 0)).Width
            End If
            If (tmpArr(0, i) <> -1 AndAlso TemplateLocation(tmpArr(0, i)).X = ChkLabelLoc1) Then
                HNo = HNo + TemplateSize(tmpArr(0, i)).Height
            End If
        Next i
        ' Caps every template at the layout size. The array is passed ByVal but is still the
        ' caller's array, so the caller sees these new sizes.
        For i = 0 To iCount - 1
            If TemplateSize(i).Width > WNo Then TemplateSize(i).Width = WNo
            If TemplateSize(i).Height > HNo Then TemplateSize(i).Height = HNo
        Next i


        mProgressForm.IncreaseProgressBar()
        tmpFS = New FileStream(SrcPath, FileMode.Open, FileAccess.Read)
        Dim tmpBMP As Bitmap = New Bitmap(System.Drawing.Image.FromStream(tmpFS))
        tmpFS.Close()
        tmpFS = Nothing
        ' Centre-crops the source to the layout ratio, 80/30 in the example above.
        AutoCrop(tmpBMP, WNo / HNo)

        mProgressForm.IncreaseProgressBar()
        For k = 0 To iCount - 1
            tmpBM(k) = CType(tmpBMP.Clone(), Bitmap)
        Next k
        mProgressForm.IncreaseProgressBar()
        ' Pixels per template unit: in the example, an 800 × 300 crop gives RateX = 10
        ' horizontally and KofX = 10 vertically.
        RateX = tmpBMP.Width / WNo
        KofX = tmpBMP.Height / HNo

        For CurrLabel = 0 To iCount - 1
            CroppedY(CurrLabel) = 0
            CroppedX(CurrLabel) = 0
        Next CurrLabel
        X1 = 0
        X2 = 0

        For HNo = 0 To iCount - 1
            For WNo = 0 To iCount - 1
                If tmpArr(WNo, HNo) <> -1 Then
                    ' First row: templates are laid edge to edge from x = 0 at y = 0, with X1
                    ' carrying the right edge over to the next one. The example yields columns
                    ' 0..400 and 400..800.
                    If HNo = 0 Then
                        CroppedX(tmpArr(WNo, HNo)) = X1
                        CroppedY(tmpArr(WNo, HNo)) = 0
                        X1 = CroppedX(tmpArr(WNo, HNo)) + RateX * TemplateSize(tmpArr(WNo, HNo)).Width
                        X2 = CroppedY(tmpArr(WNo, HNo)) + KofX * TemplateSize(tmpArr(WNo, HNo)).Height
                        DoCrop(tmpBM(tmpArr(WNo, HNo)), CroppedX(tmpArr(WNo, HNo)), CInt(X1), CroppedY(tmpArr(WNo, HNo)), CInt(X2))
                    Else
                        ' First column of a later row: the template goes directly under the
                        ' nearest template above with the same X, searching rows upward and each
                        ' row from the left. If none is found, the clone is never cropped and is
                        ' saved as the whole auto-cropped image.
                        If (WNo = 0) Then
                            ChkLabel = True
                            For i = HNo - 1 To 0 Step -1
                                For j = 0 To iCount - 1
                                    If tmpArr(j, i) <> -1 And ChkLabel Then
                                        If TemplateLocation(tmpArr(WNo, HNo)).X = TemplateLocation(tmpArr(j, i)).X Then
                                            CroppedX(tmpArr(WNo, HNo)) = CroppedX(tmpArr(j, i))
                                            CroppedY(tmpArr(WNo, HNo)) = CroppedY(tmpArr(j, i)) + KofX * TemplateSize(tmpArr(j, i)).Height
                                            X1 = CroppedX(tmpArr(WNo, HNo)) + RateX * TemplateSize(tmpArr(WNo, HNo)).Width
                                            X2 = CroppedY(tmpArr(WNo, HNo)) + KofX * TemplateSize(tmpArr(WNo, HNo)).Height
                                            DoCrop(tmpBM(tmpArr(WNo, HNo)), CroppedX(tmpArr(WNo, HNo)), CInt(X1), CroppedY(tmpArr(WNo, HNo)), CInt(X2))
                                            ChkLabel = False
                                        End If
                                    End If
                                Next j
                            Next i
                        Else
                            ' Later columns start right after the previous template in the row,
                            ' then snap to the right edge of whichever template in this or an
                            ' earlier row ends closest to this template's left edge in template
                            ' units. Ties keep the earlier choice, and Y is taken from the
                            ' previous template in the row.
                            toDelta = Math.Abs(TemplateLocation(tmpArr(WNo, HNo)).X - (TemplateLocation(tmpArr(WNo - 1, HNo)).X + TemplateSize(tmpArr(WNo - 1, HNo)).Width))
                            CroppedX(tmpArr(WNo, HNo)) = CroppedX(tmpArr(WNo - 1, HNo)) + RateX * TemplateSize(tmpArr(WNo - 1, HNo)).Width
                            For i = HNo To 0 Step -1
                                For j = 0 To iCount - 1
                                    If tmpArr(j, i) <> -1 Then
                                        If (Math.Abs(TemplateLocation(tmpArr(WNo, HNo)).X - (TemplateLocation(tmpArr(j, i)).X + TemplateSize(tmpArr(j, i)).Width)) < toDelta) Then
                                            toDelta = Math.Abs(TemplateLocation(tmpArr(WNo, HNo)).X - (TemplateLocation(tmpArr(j, i)).X + TemplateSize(tmpArr(j, i)).Width))
                                            CroppedX(tmpArr(WNo, HNo)) = CroppedX(tmpArr(j, i)) + RateX * TemplateSize(tmpArr(j, i)).Width
                                        End If
                                    End If
                                Next j
                            Next i
                            CroppedY(tmpArr(WNo, HNo)) = CroppedY(tmpArr(WNo - 1, HNo))
                            X1 = CroppedX(tmpArr(WNo, HNo)) + RateX * TemplateSize(tmpArr(WNo, HNo)).Width
                            X2 = CroppedY(tmpArr(WNo, HNo)) + KofX * TemplateSize(tmpArr(WNo, HNo)).Height
                            DoCrop(tmpBM(tmpArr(WNo, HNo)), CroppedX(tmpArr(WNo, HNo)), CInt(X1), CroppedY(tmpArr(WNo, HNo)), CInt(X2))
                        End If
                    End If
                End If
            Next WNo
            ' One step per row index, iCount steps in all, whether or not the row holds any
            ' templates.
            mProgressForm.IncreaseProgressBar()
        Next HNo
        mProgressForm.IncreaseProgressBar()
        For CurrLabel = 0 To iCount - 1
            ' Each clone is handed to SaveSplit with its matching path and then disposed.
            SaveSplit(DestPath(CurrLabel), tmpBM(CurrLabel))
            tmpBM(CurrLabel).Dispose()
            tmpBM(CurrLabel) = Nothing
        Next CurrLabel
        SavePathArray = DestPath
        mProgressForm.IncreaseProgressBar()
        mProgressForm.SetProgressBarUnvisible()
    End Sub

    ''' <summary>
    ''' Cuts each template's rectangle out of one frame. The bounding box of all templates sets the
    ''' AutoCrop ratio, and each template is cut at its offset from the box corner, scaled to
    ''' pixels. Templates 40 × 30 at (10,10) and (60,10) give a box of 91 × 31 units. An auto-crop
    ''' of 910 × 310 makes KofX = KofY = 10, and the second template is cut from x 500..900 and y
    ''' 0..300.
    ''' </summary>
    Public Sub AutoIntervalSplitImageCrop(ByVal SrcPath As String, ByRef DestPath() As String, ByVal TemplateSize() As SizeF, ByVal TemplateLocation() As PointF)

        Dim iCount As Integer
        iCount = DestPath.Length

        Dim tmpBM(iCount) As Bitmap

        Dim tmpFS As Stream
        Dim tmpBMP As Bitmap

        Dim MaxLabelHeight As Single
        Dim MaxLabelWidth As Single
        Dim MinLabelY As Single
        Dim MinLabelX As Single
        Dim RightLabel As Single
        Dim BottomLabel As Single

        Dim KofX As Double
        Dim KofY As Double

        Dim NewLeft As Single
        Dim NewTop As Single
        Dim NewRight As Single
        Dim NewBottom As Single
        Dim CropLeft As Single
        Dim CropTop As Single

        Dim HNo As Single
        Dim WNo As Single

        Dim ProgBarStep As Integer

        ProgBarStep = 5 + iCount
        mProgressForm.SetProgressBarVisible(ProgBarStep, False)

        ' The box starts from template 0 and widens to the smallest left and top edges and the
        ' largest right and bottom edges.
        MinLabelX = TemplateLocation(0).X
        MinLabelY = TemplateLocation(0).Y
        RightLabel = MinLabelX + TemplateSize(0).Width
        BottomLabel = MinLabelY + TemplateSize(0).Height

        For HNo = 0 To iCount - 1
            If (TemplateLocation(HNo).X < MinLabelX) Then
                MinLabelX = TemplateLocation(HNo).X
            End If
            If (TemplateLocation(HNo).Y < MinLabelY) Then
                MinLabelY = TemplateLocation(HNo).Y
            End If
        Next HNo

        For HNo = 0 To iCount - 1
            If (TemplateLocation(HNo).X + TemplateSize(HNo).Width > RightLabel) Then
                RightLabel = TemplateLocation(HNo).X + TemplateSize(HNo).Width
            End If
            If (TemplateLocation(HNo).Y + TemplateSize(HNo).Height > BottomLabel) Then
                BottomLabel = TemplateLocation(HNo).Y + TemplateSize(HNo).Height
            End If
        Next HNo

        MaxLabelWidth = RightLabel - MinLabelX + 1
        MaxLabelHeight = BottomLabel - MinLabelY + 1

        mProgressForm.IncreaseProgressBar()
        tmpFS = New FileStream(SrcPath, FileMode.Open, FileAccess.Read)
        tmpBMP = New Bitmap(System.Drawing.Image.FromStream(tmpFS))
        tmpFS.Close()
        tmpFS = Nothing

        AutoCrop(tmpBMP, MaxLabelWidth / MaxLabelHeight)
        KofX = tmpBMP.Width / MaxLabelWidth
        KofY = tmpBMP.Height / MaxLabelHeight

        mProgressForm.IncreaseProgressBar()

        ' NewLeft and NewTop recompute the same minimum X and Y as MinLabelX and MinLabelY while
        ' the clones are made.
        NewLeft = TemplateLocation(0).X
        NewTop = TemplateLocation(0).Y

        For HNo = 0 To iCount - 1
            tmpBM(HNo) = CType(tmpBMP.Clone(), Bitmap)
            If TemplateLocation(HNo).X < NewLeft Then NewLeft = TemplateLocation(HNo).X
            If TemplateLocation(HNo).Y < NewTop Then NewTop = TemplateLocation(HNo).Y
        Next HNo

        mProgressForm.IncreaseProgressBar()

        For HNo = 0 To iCount - 1
            CropLeft = (TemplateLocation(HNo).X - NewLeft) * KofX
            CropTop = (TemplateLocation(HNo).Y - NewTop) * KofY
            NewRight = (TemplateLocation(HNo).X - NewLeft + TemplateSize(HNo).Width) * KofX
            NewBottom = (TemplateLocation(HNo).Y - NewTop + TemplateSize(HNo).Height) * KofY
            ' The crop bounds are Single values, which are rounded to Integer pixels when passed
            ' to DoCrop's parameters.
            DoCrop(tmpBM(HNo), CropLeft, NewRight, CropTop, NewBottom)
            mProgressForm.IncreaseProgressBar()
        Next HNo

        mProgressForm.IncreaseProgressBar()
        For HNo = 0 To iCount - 1
            SaveSplit(DestPath(HNo), tmpBM(HNo))
            tmpBM(HNo).Dispose()
            tmpBM(HNo) = Nothing
        Next HNo
        SavePathArray = DestPath
        mProgressForm.IncreaseProgressBar()
        mProgressForm.SetProgressBarUnvisible()
    End Sub

    ''' <summary>
    ''' Rebuilds _ImgBMP as a 5 × 80 grey strip with white bars a tenth of the height tall, one
    ''' starting every fifth of the height: rows 8–15, 24–31, 40–47, 56–63 and 72–79.
    ''' </summary>
    Public Sub CreateFrameOutlineVerticalPart(ByRef _ImgBMP As Bitmap)
        Dim I As Integer

        Dim _Graphics As Graphics

        If Not _ImgBMP Is Nothing Then
            _ImgBMP.Dispose()
            _ImgBMP = Nothing
        End If

        _ImgBMP = New Bitmap(5, 80)

        _Graphics = Graphics.FromImage(_ImgBMP)
        GraphicsSettings(_Graphics)

        _Graphics.Clear(Color.FromArgb(255, 128, 128, 128))

        For I = CInt(_ImgBMP.Height / 10) To _ImgBMP.Height - 1 Step _ImgBMP.Height / 5
            _Graphics.FillRectangle(Brushes.White, 0, I, _ImgBMP.Width, CInt(_ImgBMP.Height / 10))
        Next I

        _Graphics.Dispose()
        _Graphics = Nothing

        GC.Collect()
    End Sub

#End Region

    ''' <summary>
    ''' Gives a menu item a new image and frees the one it held, as the colour menus redraw their
    ''' swatches on each opening.
    ''' </summary>
    Public Sub ReplaceSwatch(ByVal item As ToolStripItem, ByVal newImage As Image)
        Dim oldImage As Image = item.Image
        item.Image = newImage
        ' Disposing only after the new image is assigned means the item never refers to a disposed
        ' image.
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

End Module
