' Builds small frame bitmaps, splits a picture into the two halves of a spread, paints tiled
' frames or stretched overlays onto template images, and saves each result under a free numbered
' name. AutoSpread crops the source twice and passes each half to SaveSpread. FramePaste loads
' each template, sends it to DrawFrame (which may build a tile with LoadSelfCreateSettings and
' CreateFrameBMP, then calls DoDrawFrame and CreateFrameElements) or to DrawEffect (which calls
' DoDrawEffect), and then calls SaveFramed. The module-level SavePathArray collects saved paths
' and mProgressForm tracks progress. Option Compare Text makes string "=" ignore case, so ".BMP"
' matches ".bmp".
Option Compare Text

Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic

Partial Module ImageFunctions

#Region "Enums"

#End Region

#Region "Structure"

#End Region

#Region "Variables"

#End Region

#Region "Functions"

#Region "CreateFrameOutlineHorizontalPart"

    ''' <summary>
    ''' Disposes whatever bitmap the caller passes and replaces it with an 80×5 strip: a mid-gray
    ''' background with five white 8-pixel bars, so bars and gaps alternate at equal width.
    ''' </summary>
    Public Sub CreateFrameOutlineHorizontalPart(ByRef _ImgBMP As Bitmap)
        Dim i As Integer
        Dim objgraphic As Graphics

        If _ImgBMP IsNot Nothing Then
            _ImgBMP.Dispose()
            _ImgBMP = Nothing
        End If

        _ImgBMP = New Bitmap(80, 5)
        objgraphic = Graphics.FromImage(_ImgBMP)
        GraphicsSettings(objgraphic)
        objgraphic.Clear(Color.FromArgb(255, 128, 128, 128))
        ' Width/10 = 8 gives both the bar width and the first start, and Width/5 = 16 gives the
        ' period, so bars start at x = 8, 24, 40, 56 and 72 and the last one ends at the right
        ' edge.
        For i = CInt(_ImgBMP.Width / 10) To _ImgBMP.Width - 1 Step CInt(_ImgBMP.Width / 5)
            objgraphic.FillRectangle(Brushes.White, i, 0, CInt(_ImgBMP.Width / 10), _ImgBMP.Height)
        Next i
        objgraphic.Dispose()
        objgraphic = Nothing
        GC.Collect()
    End Sub

#End Region

#Region "CreateFrameVerticalPart"

    ''' <summary>
    ''' Vertical counterpart of the strips above: a 5×80 black bitmap with yellow 8-pixel bars
    ''' starting at y = 8, 24, 40, 56 and 72. The caller's old bitmap is disposed first, so no other
    ''' reference to it may still be in use.
    ''' </summary>
    Public Sub CreateFrameVerticalPart(ByRef _ImgBMP As Bitmap)
        Dim i As Integer
        Dim objgraphic As Graphics

        If _ImgBMP IsNot Nothing Then
            _ImgBMP.Dispose()
            _ImgBMP = Nothing
        End If

        _ImgBMP = New Bitmap(5, 80)
        objgraphic = Graphics.FromImage(_ImgBMP)
        GraphicsSettings(objgraphic)
        objgraphic.Clear(Color.Black)
        For i = CInt(_ImgBMP.Height / 10) To _ImgBMP.Height - 1 Step CInt(_ImgBMP.Height / 5)
            objgraphic.FillRectangle(Brushes.Yellow, 0, i, _ImgBMP.Width, CInt(_ImgBMP.Height / 10))
        Next i

        objgraphic.Dispose()
        objgraphic = Nothing
        GC.Collect()
    End Sub

#End Region

#Region "CreateFrameHorizontalPart"

    ''' <summary>
    ''' Same layout as the outline strip, but black with yellow bars. The bars sit at x = 8, 24, 40,
    ''' 56 and 72, so the two horizontal strips line up bar for bar.
    ''' </summary>
    Public Sub CreateFrameHorizontalPart(ByRef _ImgBMP As Bitmap)
        Dim i As Integer
        Dim objgraphic As Graphics

        If _ImgBMP IsNot Nothing Then
            _ImgBMP.Dispose()
            _ImgBMP = Nothing
        End If

        _ImgBMP = New Bitmap(80, 5)
        objgraphic = Graphics.FromImage(_ImgBMP)
        GraphicsSettings(objgraphic)
        objgraphic.Clear(Color.Black)
        For i = CInt(_ImgBMP.Width / 10) To _ImgBMP.Width - 1 Step CInt(_ImgBMP.Width / 5)
            objgraphic.FillRectangle(Brushes.Yellow, i, 0, CInt(_ImgBMP.Width / 10), _ImgBMP.Height)
        Next i

        objgraphic.Dispose()
        objgraphic = Nothing
        GC.Collect()
    End Sub

#End Region

#Region "AutoSpread"

    ''' <summary>
    ''' Cuts one centred crop from the image file, with the aspect ratio of the chosen spread,
    ''' splits it at fraction pos into a left and a right half, and saves both. The two saved paths
    ''' become SavePathArray.
    ''' </summary>
    Public Sub AutoSpread(SrcPath As String, _PageSize As SizeF, _TemplateSize As SizeF, _Spread As Spread,
                          Optional _PageMargin As Single = 2.54)
        ' Five steps are announced, and IncreaseProgressBar is called five times below, so the bar
        ' ends full.
        mProgressForm.SetProgressBarVisible(5, False)
        Dim objstream As System.IO.Stream
        ' The image is copied into a new Bitmap so the stream can be closed at once. A bitmap
        ' built straight from a stream needs that stream to stay open.
        objstream = New System.IO.FileStream(SrcPath, IO.FileMode.Open, IO.FileAccess.Read)
        Dim SrcBMP As New Bitmap(Image.FromStream(objstream))
        objstream.Close()
        objstream = Nothing
        mProgressForm.IncreaseProgressBar()

        Dim obmp1 As Bitmap
        Dim obmp2 As Bitmap
        Dim mPath1 As String
        Dim mPath2 As String
        Dim left1 As Integer, right1 As Integer, top1 As Integer, bottom1 As Integer
        Dim left2 As Integer, right2 As Integer, top2 As Integer, bottom2 As Integer
        Dim newX As Double, pos As Double

        Dim CropTop As Integer, CropLeft As Integer
        Dim CropHeight As Integer, CropWidth As Integer

        ' The margin is scaled by ten, so the default 2.54 becomes 25.4, and is then taken off the
        ' page width. _PageSize is a SizeF structure passed ByVal, so the caller's value does not
        ' change.
        _PageMargin = _PageMargin * 10
        _PageSize.Width -= _PageMargin

        ' newX is the width/height ratio of the whole crop, and pos is the fraction of its width
        ' where the left half ends. For example, a 210×297 page loses 25.4 and becomes 184.6 wide,
        ' so a double spread gives newX = 369.2 / 297 ≈ 1.243. Right spread puts the page on the
        ' left and the template on the right, and left spread does the reverse.
        If _Spread = Spread.DoubleSpread Then
            newX = _PageSize.Width * 2 / _PageSize.Height
            pos = 0.5
        ElseIf _Spread = Spread.MiddleSpread Then
            newX = _TemplateSize.Width * 2 / _TemplateSize.Height
            pos = 0.5
        ElseIf _Spread = Spread.RightSpread Then
            newX = (_PageSize.Width + _TemplateSize.Width) / _TemplateSize.Height
            pos = _PageSize.Width / (_PageSize.Width + _TemplateSize.Width)
        ElseIf _Spread = Spread.LeftSpread Then
            newX = (_PageSize.Width + _TemplateSize.Width) / _TemplateSize.Height
            pos = _TemplateSize.Width / (_PageSize.Width + _TemplateSize.Width)
        End If

        ' The crop takes the full width and derives its height. If that is too tall, it takes the
        ' full height and derives the width, then centres the crop. A 4000×3000 source with newX
        ' 1.243 first gets height 3218, which is at least 3000, so the crop becomes 3729×3000 with
        ' CropLeft = CInt(135.5) = 136.
        CropWidth = SrcBMP.Width
        CropHeight = CInt(CropWidth / newX)

        If CropHeight >= SrcBMP.Height Then
            CropHeight = SrcBMP.Height
            CropWidth = CInt(CropHeight * newX)
        End If

        CropTop = CInt((SrcBMP.Height - CropHeight) / 2)
        CropLeft = CInt((SrcBMP.Width - CropWidth) / 2)


        obmp1 = SrcBMP.Clone
        left1 = CropLeft
        ' The Double result is rounded when stored in an Integer. In the example, 136 + 1864.5
        ' rounds to even and gives 2000.
        right1 = CropLeft + CropWidth * pos
        top1 = CropTop
        bottom1 = CropTop + CropHeight

        ' When the left half is page-sized, its right edge moves right by its width × margin /
        ' page width, which keeps the margin strip at the spine. In the example, 1864 × 25.4 /
        ' 184.6 ≈ 256.5 rounds to 256, so right1 becomes 2256.
        If _Spread = Spread.DoubleSpread Or _Spread = Spread.RightSpread Then
            right1 = right1 + Math.Round((right1 - left1) * (_PageMargin / _PageSize.Width))
        End If

        DoCrop(obmp1, left1, right1, top1, bottom1)
        mProgressForm.IncreaseProgressBar()
        obmp2 = SrcBMP.Clone

        ' The second half starts one pixel left of the split, so the halves share a column. In the
        ' example, Math.Round(2000.5) is 2000 and the start is 1999.
        left2 = Math.Round(CropLeft + CropWidth * pos) - 1
        right2 = CropLeft + CropWidth
        top2 = CropTop
        bottom2 = CropTop + CropHeight

        ' Mirror of the step above: when the right half is page-sized, its left edge moves left by
        ' the same proportion. In the example, 1866 × 25.4 / 184.6 ≈ 256.8 gives 257, so left2
        ' becomes 1742.
        If _Spread = Spread.DoubleSpread Or _Spread = Spread.LeftSpread Then
            left2 = left2 - Math.Round((right2 - left2) * (_PageMargin / _PageSize.Width))
        End If

        DoCrop(obmp2, left2, right2, top2, bottom2)
        mProgressForm.IncreaseProgressBar()

        ' Both halves are named from the same source path. Once the first file is on disk, its
        ' number is taken, so the second save gets the next number.
        mPath1 = SaveSpread(SrcPath, obmp1)
        mProgressForm.IncreaseProgressBar()
        mPath2 = SaveSpread(SrcPath, obmp2)

        SrcBMP.Dispose()
        SrcBMP = Nothing
        obmp1.Dispose()
        obmp1 = Nothing
        obmp2.Dispose()
        obmp2 = Nothing

        ' SavePathArray is replaced with exactly two entries: the left half, then the right half.
        ReDim SavePathArray(1)
        SavePathArray(0) = mPath1
        SavePathArray(1) = mPath2

        mProgressForm.IncreaseProgressBar()
        mProgressForm.SetProgressBarUnvisible()
    End Sub

#End Region

#Region "FramePaste"

    ''' <summary>
    ''' Frames or overlays each template image whose file exists, then saves it under a new name.
    ''' Entries of SavePathArray match template indexes, and a missing file leaves its entry
    ''' Nothing. Progress advances once per template either way.
    ''' </summary>
    Public Sub FramePaste(Templates As ArrayList, FramePath As String, FrameRatio As Single, RotateAngle As Integer)
        ReDim SavePathArray(Templates.Count - 1)
        mProgressForm.SetProgressBarVisible(Templates.Count, False)
        Application.DoEvents()
        Dim i As Integer
        Dim mTmplBMP As Bitmap
        Dim mTmplProp As TemplateProperty

        For i = 0 To Templates.Count - 1
            mTmplProp = CType(Templates(i), TemplateProperty)
            If System.IO.File.Exists(mTmplProp.FileName) Then
                ReadImage(mTmplBMP, mTmplProp)
                ' .bmp and .ini lead to a tiled frame and .png to a stretched overlay. Any other
                ' extension is saved without change.
                If IO.Path.GetExtension(FramePath) = ".bmp" Or IO.Path.GetExtension(FramePath) = ".ini" Then
                    DrawFrame(mTmplBMP, FramePath, FrameRatio, mTmplProp)
                ElseIf IO.Path.GetExtension(FramePath) = ".png" Then
                    ' FrameRatio is a Single but DrawEffect takes an Integer, so the value is
                    ' rounded on the way in; 1.4 arrives as 1.
                    DrawEffect(mTmplBMP, FramePath, FrameRatio, RotateAngle)
                End If
                SavePathArray(i) = SaveFramed(mTmplProp.FileName, mTmplBMP)
                ' The template bitmap is disposed on every pass, so only one template image is
                ' held at a time.
                mTmplBMP.Dispose()
                mTmplBMP = Nothing
                GC.Collect()
            End If
            mProgressForm.IncreaseProgressBar()
        Next i

        mProgressForm.SetProgressBarUnvisible()
    End Sub

#Region "DrawFrame"

    ''' <summary>
    ''' Draws a border around PictureBitMap, using either a frame bitmap loaded from disk or one
    ''' built from a settings file. Its thickness depends on FrameRatio, on the template size and on
    ''' the picture's longer side.
    ''' </summary>
    Private Sub DrawFrame(ByRef PictureBitMap As Bitmap, FramePath As String, FrameRatio As Single,
                          mTemplate As TemplateProperty)
        Dim obmp As Bitmap
        Dim objgraphic As Graphics
        Dim FrameColor As Color, OuterColor As Color, InnerColor As Color
        Dim IsOuterLine As Boolean, IsInnerLine As Boolean

        If System.IO.File.Exists(FramePath) = False Then
            Exit Sub
        End If

        obmp = Nothing
        ' A .bmp frame is loaded after backslashes are turned into the platform separator. An .ini
        ' file is read into colours and made into a 75×25 tile.
        If IO.Path.GetExtension(FramePath) = ".bmp" Then
            obmp = New Bitmap(FramePath.Replace("\", IO.Path.DirectorySeparatorChar))
        ElseIf IO.Path.GetExtension(FramePath) = ".ini" Then
            LoadSelfCreateSettings(FramePath, FrameColor, OuterColor, InnerColor, IsOuterLine, IsInnerLine)
            obmp = CreateFrameBMP(FrameColor, OuterColor, InnerColor, IsOuterLine, IsInnerLine)
        Else : Exit Sub
        End If

        ' FrameSize is the side of each square frame piece in pixels. For a 3000×2000 picture and
        ' a 150×100 template, the helper returns 300/150 = 2, so the size is 60 × FrameRatio.
        ' Scaled by 3000/650 ≈ 4.615, a ratio of 1 gives 276.9, and CInt makes that 277.
        Dim FrameSize As Single = FrameRatio * 30 * DoCalculateTemplatePropSize(PictureBitMap, _
                                New SizeF(mTemplate.Width, mTemplate.Height))

        If PictureBitMap.Width > PictureBitMap.Height Then
            FrameSize = FrameSize * (PictureBitMap.Width / 650)
        Else : FrameSize = FrameSize * (PictureBitMap.Height / 650)
        End If

        objgraphic = Graphics.FromImage(PictureBitMap)
        ' DoDrawFrame disposes the bitmap it receives, which is the same object as obmp, so obmp
        ' must not be drawn after this call.
        DoDrawFrame(objgraphic, obmp, New Size(PictureBitMap.Width, PictureBitMap.Height), CInt(FrameSize))
        objgraphic.Dispose()
        objgraphic = Nothing

        If obmp IsNot Nothing Then
            obmp.Dispose()
            obmp = Nothing
        End If
        GC.Collect()
    End Sub

#End Region

    ''' <summary>
    ''' Cuts the frame bitmap into a corner tile (its left third) and a top side tile (from two
    ''' thirds to the right edge), scales both to FrameSize squares and derives the other six
    ''' pieces. It then tiles the pieces along the edges of BckgrndSize. On each edge the sides are
    ''' drawn before the corners, so the corners cover the tile ends. It disposes FrameBMP and every
    ''' piece it creates.
    ''' </summary>
    Sub DoDrawFrame(ByRef g As Graphics, FrameBMP As Bitmap, BckgrndSize As Size, FrameSize As Integer)
        GraphicsSettings(g)

        Dim LeftDownCorner As Bitmap
        Dim RightUpCorner As Bitmap
        Dim RightDownCorner As Bitmap
        Dim RightPart As Bitmap
        Dim LeftPart As Bitmap
        Dim DownPart As Bitmap

        Dim i As Integer
        Dim j As Integer
        Dim obmp As Bitmap
        Dim obmp2 As Bitmap

        ' Both clones are taken before the original is disposed. FrameBMP is then reused as a
        ' scratch variable for each thumbnail.
        obmp2 = CType(FrameBMP.Clone, Bitmap)
        obmp = CType(FrameBMP.Clone, Bitmap)
        FrameBMP.Dispose()
        FrameBMP = Nothing

        ' For a 75-pixel-wide frame, the corner crop gets bounds 0 to 24 and the side crop gets 50
        ' to 75.
        DoCrop(obmp2, 0, CInt(obmp2.Width / 3 - 1), 0, obmp2.Height)
        DoCrop(obmp, CInt(2 * obmp.Width / 3), obmp.Width, 0, obmp.Height)

        ' Each piece is scaled to FrameSize×FrameSize, cloned into its own variable, and the
        ' thumbnail is disposed so FrameBMP is free for the next piece.
        FrameBMP = CType(obmp2.GetThumbnailImage(FrameSize, FrameSize, Nothing, New System.IntPtr),
                         Bitmap)

        obmp2.Dispose()
        obmp2 = Nothing
        obmp2 = CType(FrameBMP.Clone, Bitmap)
        FrameBMP.Dispose()
        FrameBMP = Nothing

        FrameBMP = CType(obmp.GetThumbnailImage(FrameSize, FrameSize, Nothing, New System.IntPtr),
                         Bitmap)

        obmp.Dispose()
        obmp = Nothing
        obmp = CType(FrameBMP.Clone, Bitmap)
        FrameBMP.Dispose()
        FrameBMP = Nothing

        ' Both sources are square, so every flipped or rotated piece is FrameSize on each side.
        ' That is why the loops below step by Width or Height interchangeably.
        CreateFrameElements(obmp2, RightUpCorner, LeftDownCorner, RightDownCorner,
        obmp, DownPart, LeftPart, RightPart)

        ' The top side is tiled from x = 0, and a last tile that runs past the right edge is
        ' clipped by the bitmap bounds. The top corners are drawn over the tile ends afterwards.
        For i = 0 To BckgrndSize.Width - 1 Step obmp.Width
            g.DrawImage(obmp, New Rectangle(i, 0, obmp.Width, obmp.Height),
                        New Rectangle(0, 0, obmp.Width, obmp.Height), GraphicsUnit.Pixel)
        Next i

        g.DrawImage(obmp2, New Rectangle(0, 0, obmp2.Width, obmp2.Height),
                    New Rectangle(0, 0, obmp2.Width, obmp2.Height), GraphicsUnit.Pixel)
        g.DrawImage(RightUpCorner, New Rectangle((BckgrndSize.Width - RightUpCorner.Width), 0,
        RightUpCorner.Width,
        RightUpCorner.Height), New Rectangle(0, 0, RightUpCorner.Width, RightUpCorner.Height),
        GraphicsUnit.Pixel)

        ' The tiles start one tile down so the top-left corner is not painted over. Overlap at the
        ' bottom is covered by the bottom row and corners drawn later.
        For j = LeftPart.Height To BckgrndSize.Height - 1 Step LeftPart.Height
            g.DrawImage(LeftPart, New Rectangle(0, j, LeftPart.Width, LeftPart.Height),
                        New Rectangle(0, 0, LeftPart.Width, LeftPart.Height), GraphicsUnit.Pixel)
        Next j

        For j = RightPart.Height To BckgrndSize.Height - 1 Step RightPart.Height

            g.DrawImage(RightPart, New Rectangle(BckgrndSize.Width - RightPart.Width, j, RightPart.Width,
            RightPart.Height), New Rectangle(0, 0, RightPart.Width, RightPart.Height), GraphicsUnit.Pixel)
        Next j

        ' This steps by obmp.Width, which equals DownPart.Width because both come from the same
        ' square.
        For i = 0 To BckgrndSize.Width - 1 Step obmp.Width
            g.DrawImage(DownPart, New Rectangle(i, (BckgrndSize.Height - DownPart.Height),
            DownPart.Width,
            DownPart.Height), New Rectangle(0, 0, DownPart.Width, DownPart.Height), GraphicsUnit.Pixel)
        Next i

        ' The bottom corners are drawn last, so they sit over the ends of the side and bottom
        ' tiles.
        g.DrawImage(LeftDownCorner, New Rectangle(0, BckgrndSize.Height - LeftDownCorner.Height, LeftDownCorner.Width,
        LeftDownCorner.Height),
                    New Rectangle(0, 0, LeftDownCorner.Width, LeftDownCorner.Height), GraphicsUnit.Pixel)
        g.DrawImage(RightDownCorner, New Rectangle((BckgrndSize.Width - RightDownCorner.Width),
                                                 (BckgrndSize.Height - RightDownCorner.Height),
                                                 RightDownCorner.Width, RightDownCorner.Height),
                    New Rectangle(0, 0, RightDownCorner.Width, RightDownCorner.Height), GraphicsUnit.Pixel)

        obmp2.Dispose()
        obmp2 = Nothing
        LeftDownCorner.Dispose()
        LeftDownCorner = Nothing
        RightUpCorner.Dispose()
        RightUpCorner = Nothing
        RightDownCorner.Dispose()
        RightDownCorner = Nothing
        obmp.Dispose()
        obmp = Nothing
        DownPart.Dispose()
        DownPart = Nothing
        LeftPart.Dispose()
        LeftPart = Nothing
        RightPart.Dispose()
        RightPart = Nothing

        GC.Collect()
    End Sub

    ''' <summary>
    ''' The two sources are only cloned, so they are left unchanged. The top-right corner mirrors
    ''' the top-left one, and the bottom-right corner mirrors the bottom-left one, so it is the
    ''' source turned 180°.
    ''' </summary>
    Private Sub CreateFrameElements(ByVal Src_frmTopLeft_crn As Bitmap,
                                    ByRef frmTopRight_crn As Bitmap,
                                    ByRef frmBottomLeft_crn As Bitmap,
                                    ByRef frmBottomRight_crn As Bitmap,
                                    ByVal Src_frmTopSide As Bitmap,
                                    ByRef frmBottomSide As Bitmap,
                                    ByRef frmLeftSide As Bitmap,
                                    ByRef frmRightSide As Bitmap)


        'Create the frame's four corners 
        frmTopRight_crn = CType(Src_frmTopLeft_crn.Clone(), Bitmap)
        frmTopRight_crn.RotateFlip(RotateFlipType.RotateNoneFlipX)
        frmBottomLeft_crn = CType(Src_frmTopLeft_crn.Clone(), Bitmap)
        frmBottomLeft_crn.RotateFlip(RotateFlipType.RotateNoneFlipY)
        frmBottomRight_crn = CType(frmBottomLeft_crn.Clone(), Bitmap)
        frmBottomRight_crn.RotateFlip(RotateFlipType.RotateNoneFlipX)

        'Create the frame's four sides 
        frmBottomSide = CType(Src_frmTopSide.Clone(), Bitmap)
        frmBottomSide.RotateFlip(RotateFlipType.RotateNoneFlipY)
        frmLeftSide = CType(Src_frmTopSide.Clone(), Bitmap)
        ' Rotate270 brings the side tile's top row to its left column, and Rotate90 brings it to
        ' the right column. So the edge that faces outward at the top also faces outward on the
        ' left and right, as FlipY does for the bottom.
        frmLeftSide.RotateFlip(RotateFlipType.Rotate270FlipNone)
        frmRightSide = CType(Src_frmTopSide.Clone(), Bitmap)
        frmRightSide.RotateFlip(RotateFlipType.Rotate90FlipNone)

    End Sub

#End Region

#Region "DrawEffect"

    ''' <summary>
    ''' Stretches a PNG overlay over a rectangle centred on the picture, grown by (1.2 − FrameSize)
    ''' × 10% of each dimension. For a width of 1000 and FrameSize 1, the overlay is 1020 wide with
    ''' EffectLeft = −10, so it overhangs 10 pixels on each side. FrameSize 2 would give 920, which
    ''' the clamp raises to 1000.
    ''' </summary>
    Private Sub DrawEffect(ByRef PictureBitMap As Bitmap, FramePath As String, FrameSize As Integer,
                           RotateAngle As Integer)
        Dim objgraphic As Graphics
        Dim EffectBMP As Bitmap
        Dim EffectWidth As Integer
        Dim EffectHeight As Integer
        Dim EffectLeft As Integer
        Dim EffectTop As Integer

        If System.IO.File.Exists(FramePath) = False Then
            Exit Sub
        End If

        EffectBMP = Nothing
        EffectWidth = CInt(PictureBitMap.Width +
                           ((1.2 - FrameSize) * (0.1 * PictureBitMap.Width)))
        EffectHeight = CInt(PictureBitMap.Height +
                             ((1.2 - FrameSize) * (0.1 * PictureBitMap.Height)))
        ' These clamps keep the overlay at least as large as the picture, so no border of the
        ' picture is left uncovered.
        If EffectWidth < PictureBitMap.Width Then EffectWidth = PictureBitMap.Width
        If EffectHeight < PictureBitMap.Height Then EffectHeight = PictureBitMap.Height
        EffectTop = CInt((PictureBitMap.Height - EffectHeight) / 2)
        EffectLeft = CInt((PictureBitMap.Width - EffectWidth) / 2)
        ' The path is loaded with backslashes turned into the platform separator, as in DrawFrame.
        EffectBMP = New Bitmap(FramePath.Replace("\", IO.Path.DirectorySeparatorChar))

        objgraphic = Graphics.FromImage(PictureBitMap)
        DoDrawEffect(objgraphic, EffectBMP, EffectLeft, EffectTop, EffectWidth, EffectHeight,
                      RotateAngle)
        objgraphic.Dispose()
        objgraphic = Nothing

        If EffectBMP IsNot Nothing Then
            EffectBMP.Dispose()
            EffectBMP = Nothing
        End If
        GC.Collect()
    End Sub

#End Region

    ''' <summary>
    ''' Turns the angle into a value from 0 to 359: −90 gives 270, and 450 gives 810 Mod 360 = 90.
    ''' Only 90, 180 and 270 cause a rotation, and any other value is drawn as it is. The rotation
    ''' changes EffectBMP in place, and the bitmap is disposed here, so the caller's reference is
    ''' unusable afterwards. The image is stretched to eWidth×eHeight whatever its aspect ratio.
    ''' </summary>
    Sub DoDrawEffect(ByRef g As Graphics, EffectBMP As Bitmap, eLeft As Integer, eTop As Integer, eWidth As Integer, eHeight As Integer, RotateAngle As Integer)
        GraphicsSettings(g)

        RotateAngle = Math.Abs((RotateAngle + 360)) Mod 360

        If RotateAngle = 90 Then
            EffectBMP.RotateFlip(RotateFlipType.Rotate90FlipNone)
        ElseIf RotateAngle = 180 Then
            EffectBMP.RotateFlip(RotateFlipType.Rotate180FlipNone)
        ElseIf RotateAngle = 270 Then
            EffectBMP.RotateFlip(RotateFlipType.Rotate270FlipNone)
        End If

        g.DrawImage(EffectBMP, New Rectangle(eLeft, eTop, eWidth, eHeight),
        New Rectangle(0, 0, EffectBMP.Width, EffectBMP.Height),
        GraphicsUnit.Pixel)

        EffectBMP.Dispose()
        EffectBMP = Nothing
        GC.Collect()

    End Sub

    Sub LoadSelfCreateSettings(ReadPath As String, ByRef FrameColor As Color, ByRef OuterColor As Color, ByRef InnerColor As Color, ByRef IsOuterLine As Boolean, ByRef IsInnerLine As Boolean)
        Dim octl() As Integer = New Integer(2) {}
        Dim icl() As Integer = New Integer(2) {}
        Dim frmcl() As Integer = New Integer(2) {}
        Dim objreader As System.IO.StreamReader

        If IO.File.Exists(ReadPath) = False Then
            Exit Sub
        End If

        objreader = New System.IO.StreamReader(ReadPath)
        objreader.ReadLine()

        frmcl(0) = CInt(objreader.ReadLine)
        frmcl(1) = CInt(objreader.ReadLine)
        frmcl(2) = CInt(objreader.ReadLine)
        FrameColor = Color.FromArgb(255, frmcl(0), frmcl(1), frmcl(2))

        objreader.ReadLine()

        octl(0) = CInt(objreader.ReadLine)
        octl(1) = CInt(objreader.ReadLine)
        octl(2) = CInt(objreader.ReadLine)
        OuterColor = Color.FromArgb(255, octl(0), octl(1), octl(2))

        objreader.ReadLine()

        IsOuterLine = CBool(objreader.ReadLine)

        objreader.ReadLine()

        icl(0) = CInt(objreader.ReadLine)
        icl(1) = CInt(objreader.ReadLine)
        icl(2) = CInt(objreader.ReadLine)
        InnerColor = Color.FromArgb(255, icl(0), icl(1), icl(2))

        objreader.ReadLine()

        IsInnerLine = CBool(objreader.ReadLine)

        objreader.Close()
        objreader.Dispose()

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Paints a 75×25 tile in three 25-pixel columns that match DoDrawFrame's crops: the left third
    ''' becomes the corner and the last third the top side. With both flags off, the tile is plain
    ''' FrameColor. Lines are LineThikness (2) pixels thick.
    ''' </summary>
    Function CreateFrameBMP(FrameColor As Color, OuterColor As Color, InnerColor As Color, IsOuterLine As Boolean, IsInnerLine As Boolean) As Bitmap
        Dim obmp As Bitmap
        Dim ogr As Graphics
        Dim obr As Brush
        Dim left As Integer, top As Integer, width As Integer, height As Integer
        Dim LineThikness As Integer = 2

        obmp = New Bitmap(75, 25)

        obr = New SolidBrush(FrameColor)
        ogr = Graphics.FromImage(obmp)
        GraphicsSettings(ogr)
        ogr.FillRectangle(obr, New Rectangle(0, 0, obmp.Width, obmp.Height))

        If IsOuterLine Then
            ' The previous brush is disposed before a new colour replaces it.
            obr.Dispose()
            obr = New SolidBrush(OuterColor)


            left = 0
            top = 0
            width = LineThikness
            height = obmp.Height

            ogr.FillRectangle(obr, New Rectangle(left, top, width, height))

            left = 0
            top = 0
            ' Width/3 is exactly 25 and Width*2/3 is 50, so storing them in Integers loses
            ' nothing.
            width = obmp.Width / 3
            height = LineThikness

            ogr.FillRectangle(obr, New Rectangle(left, top, width, height))

            left = obmp.Width * 2 / 3
            top = 0
            width = obmp.Width / 3
            height = LineThikness
            ogr.FillRectangle(obr, New Rectangle(left, top, width, height))

            left = obmp.Width / 3
            top = 0
            width = LineThikness
            height = obmp.Height
            ogr.FillRectangle(obr, New Rectangle(left, top, width, height))

            left = obmp.Width / 3
            top = obmp.Height - LineThikness
            width = obmp.Width / 3
            height = LineThikness
            ogr.FillRectangle(obr, New Rectangle(left, top, width, height))
        End If

        If IsInnerLine Then
            obr.Dispose()
            obr = New SolidBrush(InnerColor)

            ' Inner marks are 2×2 dots at (23,23) and (48,0), plus a line along the bottom of the
            ' last third. In the side tile, the outer line lies along rows 0–1 and the inner line
            ' along rows 23–24.
            left = obmp.Width / 3 - LineThikness
            top = obmp.Height - LineThikness
            width = LineThikness
            height = LineThikness
            ogr.FillRectangle(obr, New Rectangle(left, top, width, height))

            left = obmp.Width * 2 / 3 - LineThikness
            top = 0
            width = LineThikness
            height = LineThikness
            ogr.FillRectangle(obr, New Rectangle(left, top, width, height))

            left = obmp.Width * 2 / 3
            top = obmp.Height - LineThikness
            width = obmp.Width / 3
            height = LineThikness
            ogr.FillRectangle(obr, New Rectangle(left, top, width, height))
        End If

        ' The caller owns the returned bitmap. DrawFrame hands it to DoDrawFrame, which disposes
        ' it.
        obr.Dispose()
        ogr.Dispose()
        Return obmp
    End Function

    ''' <summary>
    ''' Fits the picture's aspect ratio inside the template box and returns 300 divided by the
    ''' longer fitted side. For a 2000×3000 picture (ratio 0.667) and a 150×100 template (ratio
    ''' 1.5), the else branch gives 66.7×100, so the result is 300/100 = 3.
    ''' </summary>
    Function DoCalculateTemplatePropSize(PictureBitMap As Bitmap, TempltSize As SizeF) As Double
        Dim Old_Width As Double, Old_Height As Double
        Dim Ratio As Double

        Old_Width = PictureBitMap.Width
        Old_Height = PictureBitMap.Height

        Ratio = Old_Width / Old_Height

        If Old_Width / Old_Height > TempltSize.Width / TempltSize.Height Then
            Old_Width = TempltSize.Width
            Old_Height = (TempltSize.Width / Ratio)
        Else
            Old_Height = TempltSize.Height
            Old_Width = (TempltSize.Height * Ratio)
        End If
        Dim bigside As Double = CDbl(IIf(Old_Width > Old_Height, Old_Width, Old_Height))

        Return (300 / bigside)
    End Function

#Region "Save"

    ''' <summary>
    ''' An empty source path returns without saving, and the array is untouched. A negative index
    ''' replaces the array with one entry. Otherwise the path goes into that slot, which the caller
    ''' must already have sized.
    ''' </summary>
    Public Sub Save(ByRef _SavePathArray() As String, _SrcPath As String, PicBMP As Bitmap,
                    Optional SaveArrayIndex As Integer = -1, Optional PermitOldName As Boolean = True)
        If _SrcPath = "" Then
            Exit Sub
        End If

        Dim mPath As String = FindNextFileName(_SrcPath, PermitOldName)
        SaveImage(mPath, PicBMP, 100)

        If SaveArrayIndex < 0 Then
            ReDim _SavePathArray(0)
            _SavePathArray(0) = mPath
        Else
            _SavePathArray(SaveArrayIndex) = mPath
        End If

        ' A LOWRES folder is made beside the saved file, with LOWRESRESIZE inside it. Both are
        ' created if missing before CreateLowresAndLowresresize receives the path in LOWRES.
        Dim LowresDir As String = IO.Path.GetDirectoryName(mPath) & "\LOWRES"
        Dim LowresPath As String = LowresDir & "\" & IO.Path.GetFileName(mPath)
        Dim LowresResizeDir As String = LowresDir & "\LOWRESRESIZE"
        If IO.Directory.Exists(LowresDir) = False Then IO.Directory.CreateDirectory(LowresDir)
        If IO.Directory.Exists(LowresResizeDir) = False Then IO.Directory.CreateDirectory(LowresResizeDir)
        CreateLowresAndLowresresize(LowresPath, PicBMP, 2000, 1000)
    End Sub

    ''' <summary>
    ''' PermitOldName is True, so the original name is kept when no file has that path, and a
    ''' numbered name is used otherwise. The chosen path is returned for FramePaste to record.
    ''' </summary>
    Private Function SaveFramed(ImagePath As String, PicBMP As Bitmap) As String
        ImagePath = FindNextFileName(ImagePath, True)
        SaveImage(ImagePath, PicBMP, 100)

        Dim LowresDir As String = IO.Path.GetDirectoryName(ImagePath) & "\LOWRES"
        Dim LowresPath As String = LowresDir & "\" & IO.Path.GetFileName(ImagePath)
        Dim LowresResizeDir As String = LowresDir & "\LOWRESRESIZE"
        If IO.Directory.Exists(LowresDir) = False Then IO.Directory.CreateDirectory(LowresDir)
        If IO.Directory.Exists(LowresResizeDir) = False Then IO.Directory.CreateDirectory(LowresResizeDir)
        CreateLowresAndLowresresize(LowresPath, PicBMP, 2000, 1000)

        Return ImagePath
    End Function

    ''' <summary>
    ''' Resets the module-level SavePathArray to the single new path before writing the image.
    ''' </summary>
    Private Sub SaveCrop(ImagePath As String, PicBMP As Bitmap)
        ImagePath = FindNextFileName(ImagePath, True)
        ReDim SavePathArray(0)
        SavePathArray(0) = ImagePath
        SaveImage(ImagePath, PicBMP, 100)

        Dim LowresDir As String = IO.Path.GetDirectoryName(ImagePath) & "\LOWRES"
        Dim LowresPath As String = LowresDir & "\" & IO.Path.GetFileName(ImagePath)
        Dim LowresResizeDir As String = LowresDir & "\LOWRESRESIZE"
        If IO.Directory.Exists(LowresDir) = False Then IO.Directory.CreateDirectory(LowresDir)
        If IO.Directory.Exists(LowresResizeDir) = False Then IO.Directory.CreateDirectory(LowresResizeDir)
        CreateLowresAndLowresresize(LowresPath, PicBMP, 2000, 1000)
    End Sub

    ''' <summary>
    ''' No FindNextFileName step happens here, so the file goes to the path exactly as given and the
    ''' caller chooses the final name.
    ''' </summary>
    Public Sub SaveSplit(ImagePath As String, PicBMP As Bitmap)
        SaveImage(ImagePath, PicBMP, 100)

        Dim LowresDir As String = IO.Path.GetDirectoryName(ImagePath) & "\LOWRES"
        Dim LowresPath As String = LowresDir & "\" & IO.Path.GetFileName(ImagePath)
        Dim LowresResizeDir As String = LowresDir & "\LOWRESRESIZE"
        If IO.Directory.Exists(LowresDir) = False Then IO.Directory.CreateDirectory(LowresDir)
        If IO.Directory.Exists(LowresResizeDir) = False Then IO.Directory.CreateDirectory(LowresResizeDir)
        CreateLowresAndLowresresize(LowresPath, PicBMP, 2000, 1000)
    End Sub

    ''' <summary>
    ''' Same steps as SaveFramed. The returned path is stored by AutoSpread.
    ''' </summary>
    Private Function SaveSpread(ImagePath As String, PicBMP As Bitmap) As String
        ImagePath = FindNextFileName(ImagePath, True)
        SaveImage(ImagePath, PicBMP, 100)

        Dim LowresDir As String = IO.Path.GetDirectoryName(ImagePath) & "\LOWRES"
        Dim LowresPath As String = LowresDir & "\" & IO.Path.GetFileName(ImagePath)
        Dim LowresResizeDir As String = LowresDir & "\LOWRESRESIZE"
        If IO.Directory.Exists(LowresDir) = False Then IO.Directory.CreateDirectory(LowresDir)
        If IO.Directory.Exists(LowresResizeDir) = False Then IO.Directory.CreateDirectory(LowresResizeDir)
        CreateLowresAndLowresresize(LowresPath, PicBMP, 2000, 1000)

        Return ImagePath
    End Function

    ''' <summary>
    ''' Also resets SavePathArray to one entry. Passing False for isCreateLR skips the LOWRES
    ''' folders and copies.
    ''' </summary>
    Private Sub SaveMakeEffect(ImagePath As String, PicBMP As Bitmap, Optional isCreateLR As Boolean = True)
        ImagePath = FindNextFileName(ImagePath, True)
        ReDim SavePathArray(0)
        SavePathArray(0) = ImagePath
        SaveImage(ImagePath, PicBMP, 100)

        If isCreateLR Then
            Dim LowresDir As String = IO.Path.GetDirectoryName(ImagePath) & "\LOWRES"
            Dim LowresPath As String = LowresDir & "\" & IO.Path.GetFileName(ImagePath)
            Dim LowresResizeDir As String = LowresDir & "\LOWRESRESIZE"
            If IO.Directory.Exists(LowresDir) = False Then IO.Directory.CreateDirectory(LowresDir)
            If IO.Directory.Exists(LowresResizeDir) = False Then IO.Directory.CreateDirectory(LowresResizeDir)
            CreateLowresAndLowresresize(LowresPath, PicBMP, 2000, 1000)
        End If
    End Sub

    Public Function FindNextFileName(fname As String, Optional PermitOldName As Boolean = True) As String
        Dim mNewName As String
        Dim mSearchPath As String
        Dim mBaseName As String
        Dim i As Integer

        ' With PermitOldName, fname is returned unchanged when no file in its folder has that
        ' path. Without it, a numbered name is always produced, even for a free name.
        If PermitOldName Then
            ' Option Compare Text makes this comparison ignore case. It matches only when fname is
            ' written the way GetFiles writes the path, once its separators are the system's.
            If Not IO.Directory.GetFiles(IO.Path.GetDirectoryName(fname)).Any(Function(s) s = fname.Replace("\", IO.Path.DirectorySeparatorChar)) Then
                Return fname
            End If
        End If

        mNewName = fname

        ' Any existing "_(" suffix is cut off so numbering restarts from the base name. For
        ' "photo_(2)", IndexOf gives 5, and the 1-based Mid with length 5 keeps "photo".
        If IO.Path.GetFileNameWithoutExtension(fname).IndexOf("_(") = -1 Then
            mBaseName = IO.Path.GetFileNameWithoutExtension(fname)
        Else
            mBaseName = Mid(IO.Path.GetFileNameWithoutExtension(fname), 1,
                            IO.Path.GetFileNameWithoutExtension(fname).IndexOf("_("))
        End If

        i = 0
        Do
            ' The wildcard extension marks a number as taken when any file with that stem exists,
            ' so photo_(0).png also blocks photo_(0).jpg.
            mSearchPath = IO.Path.GetDirectoryName(fname) & "\" & mBaseName & "_(" & CStr(i) & ").*"
            If Dir(mSearchPath, FileAttribute.Normal) = "" Then
                mNewName = IO.Path.GetDirectoryName(fname) & "\" & mBaseName & "_(" & CStr(i) & ")" &
                           IO.Path.GetExtension(fname)
                Exit Do
            End If
            i += 1
        Loop While i <= 1000

        Return mNewName
    End Function

#End Region

#End Region

End Module
