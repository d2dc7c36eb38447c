' Renders a text item as bitmaps, paints it on screen or into a picture, and manages eight marker
' picture boxes placed around it. SetText builds the full-size TextImgBMP through CreateTextImg,
' with optional emboss and contour passes. It then scales that image into SmallTextImg and, if a
' shadow is set, builds SmallShadowImg through CreateShadow. Draw paints these preview images
' rotated about the text centre, optionally over scaled template shapes, while PasteText renders
' TextImgBMP and a stronger shadow into a target bitmap at its own resolution. InitializeCorners
' fills pbCornerArray with the markers, SetText adds them to the background, and LocateCorners
' places them using the same rotation centre as Draw.
Option Compare Text
Option Explicit On
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices

Partial Module ImageClasses
    Partial Public Class TextImage
        ''' <summary>
        ''' Eight marker boxes around the text rectangle, one centred on each side and one at each
        ''' outside corner; all share one generated ellipse image.
        ''' </summary>
        Dim WithEvents pbCornerT, pbCornerB, pbCornerL, pbCornerR As PictureBox
        Dim WithEvents pbCornerBR, pbCornerBL, pbCornerTR, pbCornerTL As PictureBox

        ''' <summary>
        ''' Paints the on-screen preview; sender supplies the canvas size used to scale the
        ''' templates.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByVal sender As Object)
            ' Any runtime error jumps straight to the end, skipping the remaining drawing and the
            ' UpdateBounds call.
            On Error GoTo ExitProcedure
            Dim mMatrixT As New Drawing2D.Matrix
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

            ImageFunctions.GraphicsSettings(g)

            ' Templates are drawn before the rotation is set, so they sit unrotated underneath the
            ' text.
            If isDrawTemplates = True Then
                DrawTemplates(g, sender.Width, sender.Height)
            End If

            ' Rotates about the centre of the Left/Top/Width/Height rectangle; LocateCorners
            ' rotates the markers about the same point so they stay aligned.
            mMatrixT.RotateAt(TextDataSet.RotateAngle, New PointF(CSng(Left + Width / 2), CSng(Top + Height / 2)))
            g.Transform = mMatrixT
            If TextDataSet.ShadowType <> TemplatesShadow.None Then
                ' The shadow is drawn first so the text covers it; ShadowDelX/ShadowDelY come from
                ' CreateShadow.
                g.DrawImage(SmallShadowImg, Left + ShadowDelX, Top + ShadowDelY, Width, Height)
            End If
            ' SmallTextImg is twice Width by Height, so this draws it down at half size into the
            ' text rectangle.
            g.DrawImage(SmallTextImg, Left, Top, Width, Height)
            g.ResetTransform()

            mMatrixT.Dispose()
            mMatrixT = Nothing
            GC.Collect()

            UpdateBounds()
ExitProcedure:
        End Sub

        ''' <summary>
        ''' Item 0 of TemplatesArray only defines the reference frame; items 1 onward are scaled
        ''' from that frame to the background size and outlined and filled.
        ''' </summary>
        Private Sub DrawTemplates(ByRef g As Graphics, ByVal BckGrd_W As Integer, ByVal BckGrd_H As Integer)
            Dim TemplatesCount As Integer
            TemplatesCount = TemplatesArray.Count
            ' With fewer than two entries there is a frame but no shape to draw.
            If TemplatesCount < 2 Then Exit Sub
            Dim tpProp As TemplateProperty
            Dim X, Y, W, H, i As Integer
            Dim xTemplate1 As TemplateProperty = CType(TemplatesArray.Item(0), TemplateProperty)
            Dim MainDrawPath As GraphicsPath
            With xTemplate1
                ' Example: a 800-pixel canvas and a 400-wide reference template give kw = 2, so a
                ' template at X = 50, Width = 30 draws at X = 100, Width = 60.
                Dim kw As Single = BckGrd_W / .Width
                Dim kh As Single = BckGrd_H / .Height
                Dim M1 As Matrix
                For i = 1 To TemplatesCount - 1
                    tpProp = CType(TemplatesArray.Item(i), TemplateProperty)
                    X = CInt(tpProp.X * kw)
                    Y = CInt(tpProp.Y * kh)
                    W = CInt(tpProp.Width * kw)
                    H = CInt(tpProp.Height * kh)

                    M1 = New Drawing2D.Matrix
                    ' Each shape turns about its own scaled centre, replacing any transform on g;
                    ' ResetTransform below clears it before the next shape.
                    If tpProp.RotateAngle <> 0 Then
                        M1.RotateAt(tpProp.RotateAngle, New PointF(CSng(X + W / 2), CSng(Y + H / 2)))
                    End If
                    g.Transform = M1

                    CreateShapePath(MainDrawPath, tpProp.ShapeType, X, Y, W, H)
                    ' Stroked twice, first dark blue and then with mPenT, then filled with
                    ' mBrushT, so the fill is painted over the inner half of both strokes.
                    g.DrawPath(Pens.DarkBlue, MainDrawPath)
                    g.DrawPath(mPenT, MainDrawPath)
                    g.FillPath(mBrushT, MainDrawPath)
                    g.ResetTransform()

                    MainDrawPath.Dispose()
                    MainDrawPath = Nothing
                    M1.Dispose()
                    M1 = Nothing
                Next
            End With

        End Sub

        ''' <summary>
        ''' Restores visibility only when the last SetUnvisible found the item visible, and
        ''' re-places the markers before asking for a redraw.
        ''' </summary>
        Public Sub SetVisible()
            If isWasVisisble Then
                Visible = True
                LocateCorners()
                RaiseEvent Redraw()
            End If
        End Sub

        ''' <summary>
        ''' Hides the item and its markers and records whether it had been visible, so a later
        ''' SetVisible can undo exactly this call; the cursor is reset in every case.
        ''' </summary>
        Public Sub SetUnvisible(ByRef _cur As Cursor)
            _cur = Cursors.Default
            If Visible Then
                SetCornersUnvisible()
                Visible = False
                isWasVisisble = True
                RaiseEvent Redraw()
            Else
                isWasVisisble = False
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds every bitmap for the current TextDataSet; a zero width or height leaves all
        ''' images and visibility unchanged.
        ''' </summary>
        Public Sub SetText(ByRef BckGrnd As PictureBox, ByVal _TextRuler As TextRuler)
            If Width = 0 Or Height = 0 Then Exit Sub
            AddCorners(BckGrnd)
            mTextRuler = _TextRuler
            ' CreateTextImg returns False for empty text or any rendering error, and then nothing
            ' further is built and Visible is not set.
            If CreateTextImg(TextImgBMP, TextDataSet.FontColor, OutlineWidth, True) = True Then
                If isEmboss = True Then TextEmboss(TextImgBMP, TextDataSet.FontColor)

                ' isSetNew is False, so the contour is rendered into the existing TextImgBMP
                ' instead of replacing it.
                If ContourLineWidth > 0 Then CreateTextImg(TextImgBMP, ContourLineColor, ContourLineWidth, False)
                If SmallTextImg Is Nothing = False Then
                    SmallTextImg.Dispose()
                    SmallTextImg = Nothing
                End If
                ' Preview bitmap at twice the display size; the old one is disposed first so
                ' repeated calls do not keep earlier bitmaps.
                SmallTextImg = New Bitmap(Width * 2, Height * 2, Imaging.PixelFormat.Format32bppPArgb)
                ImageFunctions.PasteBitMap(TextImgBMP, SmallTextImg, 0, 0, SmallTextImg.Width, SmallTextImg.Height)
                If TextDataSet.ShadowType <> TemplatesShadow.None Then
                    CreateShadow()
                End If
                ' Records the current position as the starting point for grid stepping.
                GridStepPos.X = Left
                GridStepPos.Y = Top
                Visible = True
            End If
        End Sub

        ''' <summary>
        ''' Builds the preview shadow from the text settings and sets the shadow offsets; it needs
        ''' SmallTextImg, so SetText must run first.
        ''' </summary>
        Public Sub CreateShadow()
            If SmallTextImg Is Nothing Then Exit Sub
            Dim TmpShadowIntensity As Integer
            TmpShadowIntensity = ShadowIntensity
            If SmallShadowImg Is Nothing = False Then
                SmallShadowImg.Dispose()
                SmallShadowImg = Nothing
            End If

            ' Pre-sized to SmallTextImg because CreateTextImg, when given an existing bitmap,
            ' keeps that bitmap's size for the replacement.
            SmallShadowImg = New Bitmap(SmallTextImg.Width, SmallTextImg.Height, Imaging.PixelFormat.Format32bppPArgb)
            ' ShadowIntensity becomes the alpha of a black colour, so it must lie in 0 to 255 or
            ' Color.FromArgb throws.
            CreateTextImg(SmallShadowImg, Color.FromArgb(TmpShadowIntensity, 0, 0, 0), OutlineWidth, True)
            ' Each corner type gives offsets of plus or minus ShadowDelta; any other type leaves
            ' the previous offsets in place.
            If TextDataSet.ShadowType = TemplatesShadow.BottomRight Then
                ShadowDelX = ShadowDelta
                ShadowDelY = ShadowDelta
            ElseIf TextDataSet.ShadowType = TemplatesShadow.BottomLeft Then
                ShadowDelX = -ShadowDelta
                ShadowDelY = ShadowDelta
            ElseIf TextDataSet.ShadowType = TemplatesShadow.TopRight Then
                ShadowDelX = ShadowDelta
                ShadowDelY = -ShadowDelta
            ElseIf TextDataSet.ShadowType = TemplatesShadow.TopLeft Then
                ShadowDelX = -ShadowDelta
                ShadowDelY = -ShadowDelta
            End If
        End Sub

        ''' <summary>
        ''' Renders TextString as a path stretched to fill a bitmap, stroked when LineWidth &gt; 0
        ''' and filled otherwise, then pastes it into Img; returns False on empty text or any error.
        ''' </summary>
        Private Function CreateTextImg(ByRef Img As Bitmap, ByVal Col As Color, ByVal LineWidth As Integer, ByVal isSetNew As Boolean) As Boolean
            If TextDataSet.TextString = "" Then Return False
            Dim FontT As Font
            Dim MainBmp As Bitmap
            Dim MainGraph As Graphics
            Dim MainMatrix As New Matrix
            Dim bW, bH, FntSize As Integer

            Dim TmpPath As New GraphicsPath
            ' Every runtime error from here on, not only font creation, goes to the font message
            ' and returns False.
            On Error GoTo CantCreateFont

            ' The text is laid out at five times FontSize in points, so scaling down later keeps
            ' edges smooth.
            FntSize = CInt(5 * TextDataSet.FontSize)

            FontT = New Font(TextDataSet.FontName, FntSize, TextDataSet.FontStyles, GraphicsUnit.Point)

            ' A throwaway 100 by 100 bitmap exists only to get a Graphics for MeasureString.
            MainBmp = New Bitmap(100, 100)
            MainGraph = Graphics.FromImage(MainBmp)
            ' The target width is twice the measured width, while the height is the measured
            ' height.
            bW = CInt(MainGraph.MeasureString(TextDataSet.TextString, FontT).Width * 2)
            bH = CInt(MainGraph.MeasureString(TextDataSet.TextString, FontT).Height)
            MainGraph.Dispose()
            MainGraph = Nothing
            MainBmp.Dispose()
            MainBmp = Nothing

            MainBmp = New Bitmap(bW, bH, Imaging.PixelFormat.Format32bppPArgb)
            MainGraph = Graphics.FromImage(MainBmp)

            Dim MainFontFamily As New FontFamily(FontT.Name)
            Dim LineFormat As New StringFormat
            LineFormat.Alignment = StringAlign
            If TextDataSet.RTL <> 0 Then
                LineFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
            End If

            ' The path uses the font's family and style at FntSize, aligned by StringAlign and
            ' right to left when RTL is non-zero.
            TmpPath.AddString(TextDataSet.TextString, MainFontFamily, CInt(TextDataSet.FontStyles), CSng(FntSize), New PointF(0, 0), LineFormat)
            Dim PathBounds As RectangleF = TmpPath.GetBounds

            'Corriguer le chechage de Apos. et descendantes sup pour l'outline et contour
            If OutlineWidth > 0 Or ContourLineWidth > 0 Then
                ' Enlarges the bounds to leave room for strokes: 200 by 100 becomes 205 by 114,
                ' with X moved left by 205 × 0.025 / 2 = 2.5625 and Y moved up by 114 × 0.14 / 2 =
                ' 7.98.
                Dim kw As Single = 0.025
                Dim kh As Single = 0.14
                PathBounds.Width = PathBounds.Width * (1 + kw)
                PathBounds.Height = PathBounds.Height * (1 + kh)
                PathBounds.X = PathBounds.X - (PathBounds.Width * kw / 2)
                PathBounds.Y = PathBounds.Y - (PathBounds.Height * kh / 2)
            End If

            ' Moves the bounds' top-left to the origin, then scales each axis separately so the
            ' bounds fill bW by bH exactly; the glyph proportions follow the bitmap, not the font.
            MainMatrix.Translate(-PathBounds.Left, -PathBounds.Top)
            MainMatrix.Scale(bW / PathBounds.Width, bH / PathBounds.Height, MatrixOrder.Append)
            MainMatrix.Translate(0, 0, MatrixOrder.Append)
            TmpPath.Transform(MainMatrix)

            MainFontFamily.Dispose()
            MainFontFamily = Nothing

            MainGraph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            MainGraph.InterpolationMode = InterpolationMode.HighQualityBicubic
            MainGraph.SmoothingMode = SmoothingMode.HighQuality
            MainGraph.PixelOffsetMode = PixelOffsetMode.HighQuality
            MainGraph.CompositingQuality = CompositingQuality.HighSpeed
            ' A positive width gives an outline only, so outlined text has no fill from this call.
            If LineWidth > 0 Then
                MainGraph.DrawPath(New Pen(Col, LineWidth), TmpPath)
            Else
                MainGraph.FillPath(New SolidBrush(Col), TmpPath)
            End If

            ' With isSetNew, an existing Img is replaced by a bitmap of its old size; only when
            ' Img is Nothing does the measured bW by bH size apply.
            If isSetNew Then
                If Img Is Nothing = False Then
                    bW = Img.Width
                    bH = Img.Height
                    Img.Dispose()
                    Img = Nothing
                End If
                Img = New Bitmap(bW, bH, Imaging.PixelFormat.Format32bppPArgb)
            End If
            ImageFunctions.PasteBitMap(MainBmp, Img, 0, 0, Img.Width, Img.Height)

            FontT.Dispose()
            FontT = Nothing
            MainGraph.Dispose()
            MainGraph = Nothing
            TmpPath.Dispose()
            TmpPath = Nothing
            MainMatrix.Dispose()
            MainMatrix = Nothing
            MainBmp.Dispose()
            MainBmp = Nothing

            Return True
' The message is shown for every error caught above, whatever its cause.
CantCreateFont:
            MsgBox(TRE("The System doesn't support this Font"), MsgBoxStyle.Exclamation)

            Return False
        End Function

        ''' <summary>
        ''' Shades pixels that exactly match the font colour: edge pixels get a factor of 0.5, inner
        ''' ones fade from the top-left neighbours, and all colour channels are then rescaled.
        ''' </summary>
        Private Sub TextEmboss(ByRef _Img As Bitmap, ByVal _Col As Color)
            ' Static flag shared by all calls: it is cleared while processing and set again at the
            ' end, so a call that starts while it is False returns at once.
            Static isProcessed As Boolean = True
            If isProcessed = False Then Exit Sub
            isProcessed = False
            Dim _BM As Single = 0.5
            Dim _Coef As Single = 0.7
            Dim b, Gr, R As Integer
            Dim kx, ky As Integer
            Dim i, j As Integer
            Dim _EmbCoef(,) As Single
            ' The array bounds are inclusive, so it has one spare column and row, which stay 0.
            ReDim _EmbCoef(_Img.Width, _Img.Height)
            'Set the Parameters of LockBits
            Dim bmData As Imaging.BitmapData
            Dim MainFirstPixel As IntPtr
            Dim RemainingSkipBtMainBmp As Integer
            ' In 32bpp ARGB the bytes of each pixel are blue, green, red, alpha at offsets 0 to 3.
            bmData = _Img.LockBits(New Rectangle(0, 0, _Img.Width, _Img.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
            ' Stride may include padding after each row, which is skipped at the end of every
            ' line.
            RemainingSkipBtMainBmp = bmData.Stride - (_Img.Width * 4)
            MainFirstPixel = bmData.Scan0

            For ky = 0 To _Img.Height - 1
                For kx = 0 To _Img.Width - 1
                    i = Marshal.ReadByte(MainFirstPixel, 3) 'Reading Alpha Value
                    ' Only fairly opaque pixels (alpha above 50) whose RGB equals the font colour
                    ' exactly are marked 1; all others stay 0.
                    If i > 50 Then
                        b = Marshal.ReadByte(MainFirstPixel, 0)
                        Gr = Marshal.ReadByte(MainFirstPixel, 1)
                        R = Marshal.ReadByte(MainFirstPixel, 2)
                        If R = _Col.R And Gr = _Col.G And b = _Col.B Then
                            _EmbCoef(kx, ky) = 1
                        End If
                    End If
                    'Moving to the next Pixel
                    MainFirstPixel = New IntPtr(MainFirstPixel.ToInt64() + 4)
                Next kx
                'Moving to the next Line
                MainFirstPixel = New IntPtr(MainFirstPixel.ToInt64() + RemainingSkipBtMainBmp)
            Next ky

            ' Scans rows top to bottom and left to right, so values already lowered above and to
            ' the left feed into later pixels.
            For ky = 0 To _Img.Height - 1
                For kx = 0 To _Img.Width - 1
                    If _EmbCoef(kx, ky) = 1 Then
                        If ky = 0 Or kx = 0 Or ky = _Img.Height - 1 Or kx = _Img.Width - 1 Then
                            _EmbCoef(kx, ky) = _BM
                        Else
                            For j = ky - 1 To ky + 1
                                For i = kx - 1 To kx + 1
                                    If _EmbCoef(i, j) = 0 Then
                                        _EmbCoef(kx, ky) = _BM
                                    ElseIf _EmbCoef(i, j) < _EmbCoef(kx, ky) Then
                                        ' Example: a pixel at 1 next to a neighbour at 0.5 becomes
                                        ' 1 − (1 − 0.5) × 0.7 = 0.65; a neighbour at 0 sets it
                                        ' back to 0.5.
                                        _EmbCoef(kx, ky) -= (_EmbCoef(kx, ky) - _EmbCoef(i, j)) * _Coef
                                    End If
                                Next i
                            Next j
                        End If
                    End If
                Next kx
            Next ky
            'Initializing augain MainFirstPixel
            MainFirstPixel = bmData.Scan0
            ' Here kx counts rows and ky columns, so the array is read as (ky, kx), which is still
            ' (column, row).
            For kx = 0 To _Img.Height - 1
                For ky = 0 To _Img.Width - 1
                    ' R and b hold the opposite bytes from the first pass, but all three get the
                    ' same treatment and are written back to the offsets they came from.
                    R = Marshal.ReadByte(MainFirstPixel, 0)
                    Gr = Marshal.ReadByte(MainFirstPixel, 1)
                    b = Marshal.ReadByte(MainFirstPixel, 2)

                    ' Every channel is raised by 120 × (1 − 0.5) = 60 before scaling.
                    R = CInt(R + 120 * (1 - _BM))
                    Gr = CInt(Gr + 120 * (1 - _BM))
                    b = CInt(b + 120 * (1 - _BM))

                    ' Example: a channel of 100 with factor 0.65 gives (100 + 60) × 0.65 = 104;
                    ' with factor 1 it gives 160.
                    R = CInt(R * _EmbCoef(ky, kx))
                    Gr = CInt(Gr * _EmbCoef(ky, kx))
                    b = CInt(b * _EmbCoef(ky, kx))

                    ' Results are held between 10 and 250, so unmarked pixels (factor 0) end at
                    ' 10; alpha is never written.
                    If b > 250 Then b = 250
                    If Gr > 250 Then Gr = 250
                    If R > 250 Then R = 250

                    If b < 10 Then b = 10
                    If Gr < 10 Then Gr = 10
                    If R < 10 Then R = 10

                    Marshal.WriteByte(MainFirstPixel, 0, CType(R, Byte))
                    Marshal.WriteByte(MainFirstPixel, 1, CType(Gr, Byte))
                    Marshal.WriteByte(MainFirstPixel, 2, CType(b, Byte))
                    'Moving to the next Pixel
                    MainFirstPixel = New IntPtr(MainFirstPixel.ToInt64() + 4)
                Next
                'Moving to the next Line
                MainFirstPixel = New IntPtr(MainFirstPixel.ToInt64() + RemainingSkipBtMainBmp)
            Next
            _Img.UnlockBits(bmData)
            isProcessed = True
        End Sub

        ''' <summary>
        ''' Burns the text into the picture bitmap and then saves the text settings; does nothing
        ''' when either bitmap is missing.
        ''' </summary>
        Public Sub PasteText(ByRef PictureBitMap As Bitmap, ByVal pbPicture As PictureBox)
            If TextImgBMP Is Nothing Or PictureBitMap Is Nothing Then Exit Sub
            PasteTextBMP(PictureBitMap, pbPicture)
            SaveTxtSettings(LT_tableName)
        End Sub

        Private Sub PasteTextBMP(ByRef PictureBitMap As Bitmap, ByVal pbPicture As PictureBox)
            Dim NewLeft, NewTop, NewW, NewH As Integer
            ' Maps picture-box coordinates to bitmap pixels: a 2000-pixel bitmap shown in a
            ' 500-pixel box gives Kw = 4, so Left = 30 becomes 120.
            Dim Kw As Double = PictureBitMap.Width / pbPicture.Width
            Dim Kh As Double = PictureBitMap.Height / pbPicture.Height
            NewLeft = CInt(Left * Kw)
            NewTop = CInt(Top * Kh)
            NewW = CInt(Width * Kw)
            NewH = CInt(Height * Kh)

            Dim MainMatrix As New Drawing2D.Matrix
            Dim MainGraph As Graphics
            MainGraph = Graphics.FromImage(PictureBitMap)

            MainGraph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            MainGraph.InterpolationMode = InterpolationMode.HighQualityBicubic
            MainGraph.SmoothingMode = SmoothingMode.HighQuality
            MainGraph.PixelOffsetMode = PixelOffsetMode.HighQuality
            MainGraph.CompositingQuality = CompositingQuality.HighSpeed

            MainMatrix.RotateAt(TextDataSet.RotateAngle, New PointF(CSng(NewLeft + NewW / 2), CSng(NewTop + NewH / 2)))
            MainGraph.Transform = MainMatrix
            If TextDataSet.ShadowType <> TemplatesShadow.None Then
                ' The pasted shadow is 52 alpha steps darker than the preview, so ShadowIntensity
                ' above 203 would make Color.FromArgb throw.
                Dim _ShadowIntensity = CInt(52 + ShadowIntensity)
                ' Sized like TextImgBMP so CreateTextImg keeps that size; the offsets are scaled
                ' by the same factors as the position.
                Dim _ShadowBmp As New Bitmap(TextImgBMP.Width, TextImgBMP.Height, Imaging.PixelFormat.Format32bppPArgb)
                CreateTextImg(_ShadowBmp, Color.FromArgb(_ShadowIntensity, 0, 0, 0), OutlineWidth, True)
                MainGraph.DrawImage(_ShadowBmp, NewLeft + CInt(ShadowDelX * Kw), NewTop + CInt(ShadowDelY * Kh), NewW, NewH)
                _ShadowBmp.Dispose()
                _ShadowBmp = Nothing
            End If
            ' Uses the full-size TextImgBMP rather than the half-size preview, stretched into the
            ' scaled and rotated rectangle.
            MainGraph.DrawImage(TextImgBMP, NewLeft, NewTop, NewW, NewH)
            MainMatrix.Dispose()
        End Sub

        ''' <summary>
        ''' Draws one gradient ellipse of CornWidth square, gives each marker its own copy and fills
        ''' pbCornerArray in the order T, B, L, R, BR, BL, TR, TL.
        ''' </summary>
        Private Sub InitializeCorners()
            Dim _Img As Bitmap
            Dim g As Graphics
            _Img = New Bitmap(CornWidth, CornWidth, Imaging.PixelFormat.Format32bppPArgb)
            Dim MyBrush As New LinearGradientBrush(New Point(0, 0), New Point(_Img.Width - 1, _Img.Height - 1), Color.MediumBlue, Color.LightSkyBlue)
            g = Graphics.FromImage(_Img)
            g.FillEllipse(MyBrush, 0, 0, _Img.Width - 1, _Img.Height - 1)
            g.DrawEllipse(Pens.Black, 0, 0, _Img.Width - 1, _Img.Height - 1)
            InitializeCorner(pbCornerT, "pbCornerT", _Img)
            InitializeCorner(pbCornerB, "pbCornerB", _Img)
            InitializeCorner(pbCornerL, "pbCornerL", _Img)
            InitializeCorner(pbCornerR, "pbCornerR", _Img)
            InitializeCorner(pbCornerBR, "pbCornerBR", _Img)
            InitializeCorner(pbCornerBL, "pbCornerBL", _Img)
            InitializeCorner(pbCornerTR, "pbCornerTR", _Img)
            InitializeCorner(pbCornerTL, "pbCornerTL", _Img)
            ' Each InitializeCorner leaves one empty slot at the end; this drops the last spare so
            ' the array holds exactly the eight markers, given that it started with one slot.
            ReDim Preserve pbCornerArray(0 To pbCornerArray.Length - 2)
            _Img.Dispose()
            _Img = Nothing
            MyBrush.Dispose()
            MyBrush = Nothing
            GC.Collect()
        End Sub

        ''' <summary>
        ''' Creates a hidden, transparent marker that stretches a copy of CornImage; ByRef stores
        ''' the new box in the field passed in.
        ''' </summary>
        Private Sub InitializeCorner(ByRef pbCorner As PictureBox, ByVal CornName As String, ByVal CornImage As Bitmap)
            pbCorner = New PictureBox
            pbCorner.Name = CornName
            pbCorner.Width = CornWidth
            pbCorner.Height = CornWidth
            pbCorner.SizeMode = PictureBoxSizeMode.StretchImage
            pbCorner.BackColor = Color.Transparent
            pbCorner.Visible = False
            pbCorner.Image = CType(CornImage.Clone, Bitmap)

            FrGrndTransparentRegio(pbCorner, 0)
            ' Writes into the current last slot and then grows the array by one, keeping a spare
            ' slot for the next call.
            pbCornerArray(pbCornerArray.Length - 1) = pbCorner
            ReDim Preserve pbCornerArray(0 To pbCornerArray.Length)
        End Sub

        ''' <summary>
        ''' Makes the markers children of the background picture box so their positions are relative
        ''' to it.
        ''' </summary>
        Private Sub AddCorners(ByRef BckGrnd As PictureBox)
            BckGrnd.Controls.Add(pbCornerT)
            BckGrnd.Controls.Add(pbCornerB)
            BckGrnd.Controls.Add(pbCornerL)
            BckGrnd.Controls.Add(pbCornerR)
            BckGrnd.Controls.Add(pbCornerBR)
            BckGrnd.Controls.Add(pbCornerBL)
            BckGrnd.Controls.Add(pbCornerTR)
            BckGrnd.Controls.Add(pbCornerTL)
        End Sub

        ''' <summary>
        ''' Hides the markers, places them around the unrotated text rectangle, turns them with the
        ''' text when it is rotated, and shows them again.
        ''' </summary>
        Public Sub LocateCorners()
            Dim i As Integer
            SetCornersUnvisible()
            ' Example: Left = 100, Width = 200 and a 10-pixel marker give 100 + 100 − 5 = 195,
            ' centred above the top edge.
            pbCornerT.Left = CInt(Left + Width / 2 - pbCornerT.Width / 2)
            pbCornerT.Top = Top - pbCornerT.Height

            pbCornerB.Left = CInt(Left + Width / 2 - pbCornerB.Width / 2)
            pbCornerB.Top = Top + Height

            pbCornerL.Left = Left - pbCornerL.Width
            pbCornerL.Top = CInt(Top + Height / 2 - pbCornerL.Height / 2)

            pbCornerR.Left = Left + Width
            pbCornerR.Top = CInt(Top + Height / 2 - pbCornerR.Height / 2)

            pbCornerBR.Left = Left + Width
            pbCornerBR.Top = Top + Height

            pbCornerBL.Left = Left - pbCornerBL.Width
            pbCornerBL.Top = Top + Height

            pbCornerTR.Left = Left + Width
            pbCornerTR.Top = Top - pbCornerTR.Height

            pbCornerTL.Left = Left - pbCornerTL.Width
            pbCornerTL.Top = Top - pbCornerTL.Height

            ' Rotates each marker's centre about the text centre by the same angle Draw uses, then
            ' recovers Left/Top from the moved centre.
            If TextDataSet.RotateAngle <> 0 Then
                Dim tmpPointsRot(7) As PointF
                Dim M1 As New Matrix
                M1.RotateAt(TextDataSet.RotateAngle, New PointF(CSng(Left + Width / 2), CSng(Top + Height / 2)))
                ' tmpPointsRot has eight entries, so this loop depends on pbCornerArray holding
                ' exactly the eight markers.
                For i = 0 To pbCornerArray.Length - 1
                    tmpPointsRot(i).X = pbCornerArray(i).Left + pbCornerArray(i).Width / 2
                    tmpPointsRot(i).Y = pbCornerArray(i).Top + pbCornerArray(i).Height / 2
                Next
                M1.TransformPoints(tmpPointsRot)
                For i = 0 To pbCornerArray.Length - 1
                    pbCornerArray(i).Left = CInt(tmpPointsRot(i).X - pbCornerArray(i).Width / 2)
                    pbCornerArray(i).Top = CInt(tmpPointsRot(i).Y - pbCornerArray(i).Height / 2)
                Next
                M1.Dispose()
                M1 = Nothing
            End If
            SetCornersVisible()
        End Sub

        ''' <summary>
        ''' Shows all markers and brings them above the background's other child controls; pbCornerB
        ''' is brought forward last and ends on top.
        ''' </summary>
        Public Sub SetCornersVisible()
            pbCornerBR.Visible = True
            pbCornerBL.Visible = True
            pbCornerTR.Visible = True
            pbCornerTL.Visible = True
            pbCornerR.Visible = True
            pbCornerL.Visible = True
            pbCornerB.Visible = True
            pbCornerT.Visible = True

            pbCornerBR.BringToFront()
            pbCornerBL.BringToFront()
            pbCornerTR.BringToFront()
            pbCornerTL.BringToFront()
            pbCornerR.BringToFront()
            pbCornerL.BringToFront()
            pbCornerT.BringToFront()
            pbCornerB.BringToFront()
        End Sub

        ''' <summary>
        ''' Hides all eight markers without changing their positions or the item's own visibility.
        ''' </summary>
        Public Sub SetCornersUnvisible()
            pbCornerBR.Visible = False
            pbCornerBL.Visible = False
            pbCornerTR.Visible = False
            pbCornerTL.Visible = False
            pbCornerR.Visible = False
            pbCornerL.Visible = False
            pbCornerT.Visible = False
            pbCornerB.Visible = False
        End Sub
    End Class
End Module
