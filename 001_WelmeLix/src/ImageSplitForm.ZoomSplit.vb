' Shows a preview of the working bitmap inside a scrolling background panel and cuts that bitmap
' into pieces along split frames drawn over the preview. InsertImageInPicBox, Zoom and FullSize
' size and place the preview, and each display change ends by redrawing the frames in spaced or
' joined style as chosen by ifSpaced. FrameSplit maps each frame from preview coordinates to
' bitmap pixels and crops it, rotates the piece when its template has an angle, and keeps the
' result in SplitImageArray. SplitPreview then dims everything outside the frames. The OK button
' saves the pieces to DestPathArray, splitting first if that has not happened yet.
Option Compare Text

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Drawing.Drawing2D

Partial Public Class ImageSplitForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the preview from PictureBitMap. The box keeps the bitmap's aspect ratio, is no larger
    ''' than the bitmap in the first step, and fits the panel less a 20-pixel margin; the box is
    ''' then centred and loaded with a thumbnail of that size. Example: for a 2000x1000 bitmap,
    ''' ProportionHW is 0.5, so an 800x600 box becomes 800x400.
    ''' </summary>
    Private Sub InsertImageInPicBox()
        Dim ProportionHW As Single

        ProportionHW = PictureBitMap.Height / PictureBitMap.Width

        ' Both sides of the box are smaller than the bitmap, so the side that is too long for the
        ' ratio is cut down.
        If Me.pbPicture.Height < PictureBitMap.Height And Me.pbPicture.Width < PictureBitMap.Width Then
            If Me.pbPicture.Width >= Me.pbPicture.Height / ProportionHW Then
                Me.pbPicture.Width = Me.pbPicture.Height / ProportionHW
            Else
                Me.pbPicture.Height = Me.pbPicture.Width * ProportionHW
            End If
            ' If the box is now smaller than the panel on both sides, it is enlarged by the
            ' smaller of the two fill factors, so it fills the panel less 20 pixels without
            ' distortion.
            If Me.pbPicture.Height < Me.pbPictureBckGrnd.Height And Me.pbPicture.Width < Me.pbPictureBckGrnd.Width Then
                Dim dheight As Single
                Dim dwidth As Single
                dheight = (Me.pbPictureBckGrnd.Height - 20) / Me.pbPicture.Height
                dwidth = (Me.pbPictureBckGrnd.Width - 20) / Me.pbPicture.Width
                If dheight < dwidth Then
                    Me.pbPicture.Height *= dheight
                    Me.pbPicture.Width *= dheight
                Else
                    Me.pbPicture.Height *= dwidth
                    Me.pbPicture.Width *= dwidth
                End If
            End If
        ElseIf Me.pbPicture.Height >= PictureBitMap.Height Then
            ' The box is at least as tall as the bitmap, so it takes the bitmap's height and
            ' derives its width from the ratio.
            Me.pbPicture.Height = PictureBitMap.Height
            Me.pbPicture.Width = Me.pbPicture.Height / ProportionHW
        Else
            ' Only the width reaches the bitmap's size here, so the width is set to the bitmap's
            ' width and the height follows from the ratio.
            Me.pbPicture.Width = PictureBitMap.Width
            Me.pbPicture.Height = Me.pbPicture.Width * ProportionHW
        End If
        ' If either side overflows the panel, both are scaled by the smaller factor. Example: for
        ' a 600x500 panel and a 1000x500 box, dheight is 0.96 and dwidth is 0.58, so the box
        ' becomes 580x290.
        If Me.pbPicture.Height > Me.pbPictureBckGrnd.Height Or Me.pbPicture.Width > Me.pbPictureBckGrnd.Width Then
            Dim dheight As Single
            Dim dwidth As Single
            dheight = (Me.pbPictureBckGrnd.Height - 20) / Me.pbPicture.Height
            dwidth = (Me.pbPictureBckGrnd.Width - 20) / Me.pbPicture.Width
            If dheight < dwidth Then
                Me.pbPicture.Height *= dheight
                Me.pbPicture.Width *= dheight
            Else
                Me.pbPicture.Height *= dwidth
                Me.pbPicture.Width *= dwidth
            End If
        End If

        LocatePicture()
        ' The preview holds a scaled copy, and FrameSplit later turns frame coordinates back into
        ' bitmap pixels using the ratio of bitmap size to this box size.
        Me.pbPicture.Image = PictureBitMap.GetThumbnailImage(Me.pbPicture.Width, Me.pbPicture.Height, Nothing, Nothing)
        Me.pbPicture.Refresh()
    End Sub
    Private Sub LocatePicture()
        ' Centres the box in the panel; the Double from the division is rounded to an integer when
        ' it is assigned.
        Me.pbPicture.Top = (Me.pbPictureBckGrnd.Height - Me.pbPicture.Height) / 2
        Me.pbPicture.Left = (Me.pbPictureBckGrnd.Width - Me.pbPicture.Width) / 2
    End Sub
    ''' <summary>
    ''' Moves the current bitmap into PrevPictureBitMap and replaces it with a copy of the original,
    ''' but only when an original exists; the preview and frames are rebuilt in either case.
    ''' </summary>
    Private Sub SetOriginal()
        Me.pbPicture.Cursor = Cursors.WaitCursor

        If Not OrigPictureBitMap Is Nothing Then
            ' PrevPictureBitMap is disposed with no null check, so it must already hold a bitmap
            ' whenever OrigPictureBitMap does.
            PrevPictureBitMap.Dispose()
            PrevPictureBitMap = Nothing
            PrevPictureBitMap = PictureBitMap.Clone

            PictureBitMap.Dispose()
            PictureBitMap = Nothing
            PictureBitMap = OrigPictureBitMap.Clone
        End If
        InsertImageInPicBox()
        ' Lets the resized box repaint before the frames are drawn over it.
        Application.DoEvents()
        If Me.ifSpaced Then
            ShowIntervalSplitImageFrame()
        Else
            ShowSplitImageFrame()
        End If

        Me.pbPicture.Cursor = Cursors.Default

    End Sub

    Private Sub cbOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetOriginal()
    End Sub
    Private Sub cbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub cbOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOK.Click
        ' FrameSplit clears ifSplitImg, so a pending split and the save both happen in the same
        ' click.
        If ifSplitImg Then
            FrameSplit()
        End If
        If Not ifSplitImg Then
            SetProgressBarVisible(DestNum)
            Dim i As Integer
            For i = 0 To DestNum - 1
                ' FrameSplit blanks the path of each deleted frame, which makes this loop skip it;
                ' each saved piece is disposed straight after it is written.
                If Not DestPathArray(i) = "" Then
                    ImageFunctions.Save(DestPathArray, mSrcPath, SplitImageArray(i), i, True)
                    SplitImageArray(i).Dispose()
                    SplitImageArray(i) = Nothing
                    IncreaseProgressBar()
                End If
            Next
            ' Both names now refer to the same array object.
            SavePathArray = DestPathArray
            SetProgressBarUnvisible()
        End If
        Me.DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Releases the three bitmaps and the preview image when the form closes, then forces a garbage
    ''' collection.
    ''' </summary>
    Private Sub ImageRotateForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not Me.PictureBitMap Is Nothing Then
            Me.PictureBitMap.Dispose()
        End If
        If Not Me.OrigPictureBitMap Is Nothing Then
            Me.OrigPictureBitMap.Dispose()
        End If
        If Not Me.PrevPictureBitMap Is Nothing Then
            Me.PrevPictureBitMap.Dispose()
        End If
        If Not Me.pbPicture.Image Is Nothing Then
            Me.pbPicture.Image.Dispose()
        End If
        GC.Collect()
    End Sub

    Public Sub Zoom(ByVal zmCofficient As Single)

        If PictureBitMap Is Nothing Then Exit Sub
        ' Refuses a zoom step that would make the preview more than three times the bitmap's
        ' height. Example: with a bitmap height of 500 and a box of 1300, a factor of 1.2 gives
        ' 3.12, so nothing changes.
        If Me.pbPicture.Height * zmCofficient / PictureBitMap.Height > 3 Then
            Exit Sub
        End If

        ' The panel stays hidden while the box is resized and refilled and is shown again at the
        ' end.
        Me.pbPictureBckGrnd.Visible = False
        Me.pbPicture.Height *= zmCofficient
        Me.pbPicture.Width *= zmCofficient

        ' Up to the bitmap's size, an exact-size thumbnail is shown unscaled; above that size, a
        ' full copy is shown and the control stretches it.
        If (Me.pbPicture.Height <= PictureBitMap.Height) And (Me.pbPicture.Width <= PictureBitMap.Width) Then

            Me.pbPicture.SizeMode = PictureBoxSizeMode.Normal
            Me.pbPicture.Image.Dispose()
            Me.pbPicture.Image = PictureBitMap.GetThumbnailImage(Me.pbPicture.Width, Me.pbPicture.Height, Nothing, Nothing)

        Else
            Me.pbPicture.SizeMode = PictureBoxSizeMode.StretchImage
            Me.pbPicture.Image.Dispose()
            Me.pbPicture.Image = PictureBitMap.Clone
        End If

        Me.pbPicture.Refresh()
        Me.pbPictureBckGrnd.Refresh()
        ' Scrolling is turned on, then off again when the box fits inside the panel on both sides.
        Me.pbPictureBckGrnd.AutoScroll = True
        If (Me.pbPicture.Height <= Me.pbPictureBckGrnd.Height) And (Me.pbPicture.Width <= Me.pbPictureBckGrnd.Width) Then
            Me.pbPictureBckGrnd.AutoScroll = False
        End If
        ' A side that fits is centred; a side that overflows is placed at the current scroll
        ' offset.
        If Me.pbPicture.Width <= Me.pbPictureBckGrnd.Width Then
            Me.pbPicture.Left = (Me.pbPictureBckGrnd.Width - Me.pbPicture.Width) / 2
        Else
            Me.pbPicture.Left = Me.pbPictureBckGrnd.AutoScrollPosition.X
        End If
        If Me.pbPicture.Height <= Me.pbPictureBckGrnd.Height Then
            Me.pbPicture.Top = (Me.pbPictureBckGrnd.Height - Me.pbPicture.Height) / 2
        Else
            Me.pbPicture.Top = Me.pbPictureBckGrnd.AutoScrollPosition.Y
        End If
        ' The frames are drawn against the preview's size, so they must be redrawn after every
        ' resize.
        If Me.ifSpaced Then
            ShowIntervalSplitImageFrame()
        Else
            ShowSplitImageFrame()
        End If
        pbPictureBckGrnd.Visible = True
    End Sub
    ''' <summary>
    ''' Shows the bitmap at one preview pixel per bitmap pixel and sets scrolling and placement the
    ''' same way Zoom does.
    ''' </summary>
    Public Sub FullSize()

        If PictureBitMap Is Nothing Then Exit Sub
        Me.pbPictureBckGrnd.Visible = False

        Me.pbPicture.SizeMode = PictureBoxSizeMode.Normal
        Me.pbPicture.Image.Dispose()
        Me.pbPicture.Image = PictureBitMap.Clone
        Me.pbPicture.Width = Me.pbPicture.Image.Width
        Me.pbPicture.Height = Me.pbPicture.Image.Height

        Me.pbPicture.Refresh()
        Me.pbPictureBckGrnd.Refresh()
        Me.pbPictureBckGrnd.AutoScroll = True
        If (Me.pbPicture.Height <= Me.pbPictureBckGrnd.Height) And (Me.pbPicture.Width <= Me.pbPictureBckGrnd.Width) Then
            Me.pbPictureBckGrnd.AutoScroll = False
        End If
        If Me.pbPicture.Width <= Me.pbPictureBckGrnd.Width Then
            Me.pbPicture.Left = (Me.pbPictureBckGrnd.Width - Me.pbPicture.Width) / 2
        Else
            Me.pbPicture.Left = Me.pbPictureBckGrnd.AutoScrollPosition.X
        End If
        If Me.pbPicture.Height <= Me.pbPictureBckGrnd.Height Then
            Me.pbPicture.Top = (Me.pbPictureBckGrnd.Height - Me.pbPicture.Height) / 2
        Else
            Me.pbPicture.Top = Me.pbPictureBckGrnd.AutoScrollPosition.Y
        End If
        If Me.ifSpaced Then
            ShowIntervalSplitImageFrame()
        Else
            ShowSplitImageFrame()
        End If
        Me.pbPictureBckGrnd.Visible = True
    End Sub
    ''' <summary>
    ''' Starts the box at the form's size less 20 and lets InsertImageInPicBox reduce it to the
    ''' bitmap ratio and the panel.
    ''' </summary>
    Public Sub FitSize()
        Me.pbPictureBckGrnd.Visible = False

        Me.pbPicture.SizeMode = PictureBoxSizeMode.Normal
        Me.pbPicture.Height = Me.Height - 20
        Me.pbPicture.Width = Me.Width - 20
        Me.pbPictureBckGrnd.AutoScroll = False


        InsertImageInPicBox()
        If Me.ifSpaced Then
            ShowIntervalSplitImageFrame()
        Else
            ShowSplitImageFrame()
        End If
        Me.pbPictureBckGrnd.Visible = True
    End Sub
    ' buttons
    Private Sub cpisZoomIn_MouseDown() Handles cpisZoomIn.MouseDown
        ' The zoom steps are not inverses of each other: one step in and one out leave 1.2 x 0.8 =
        ' 0.96 of the size.
        Zoom(1.2)
        cpisZoomIn.InitLocation(False)
    End Sub
    Private Sub cpisZoomOut_MouseDown() Handles cpisZoomOut.MouseDown
        Zoom(0.8)
        cpisZoomOut.InitLocation(False)
    End Sub
    Private Sub cpiFitSize_MouseDown() Handles cpiFitSize.MouseDown
        FitSize()
        cpiFitSize.InitLocation(False)
    End Sub
    Private Sub cpiFullSize_MouseDown() Handles cpiFullSize.MouseDown
        FullSize()
        cpiFullSize.InitLocation(False)
    End Sub

#Region "visible/unvisible control procedures"
    Private Sub pbPicture_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseDown
        ' Stores the cursor position in screen coordinates, not in coordinates relative to the
        ' box.
        prev_X = Control.MousePosition.X
        prev_Y = Control.MousePosition.Y
    End Sub
    Private Sub pbPicture_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseMove
        pbPicture.Cursor = Cursors.Default
    End Sub
    Private Sub cpiSpaced_MouseDown() Handles cpiSpaced.MouseDown
        cpiSpaced.Cursor = Cursors.WaitCursor
        ' The flag is set before drawing so that later redraws after zoom, fit or undo keep the
        ' spaced style.
        Me.ifSpaced = True
        ShowIntervalSplitImageFrame()
        cpiSpaced.InitLocation(False)
        cpiSpaced.Cursor = Cursors.Default
    End Sub
    Private Sub cpiJoined_MouseDown() Handles cpiJoined.MouseDown
        cpiJoined.Cursor = Cursors.WaitCursor
        Me.ifSpaced = False

        ShowSplitImageFrame()
        cpiJoined.InitLocation(False)
        cpiJoined.Cursor = Cursors.Default
    End Sub
    Private Sub cpiDoSplit_MouseDown() Handles cpiDoSplit.MouseDown
        cpiDoSplit.Cursor = Cursors.WaitCursor
        FrameSplit()
        cpiDoSplit.InitLocation(False)
        cpiDoSplit.Cursor = Cursors.Default
    End Sub
    Private Sub cpiUnDo_MouseDown() Handles cpiUnDo.MouseDown
        Undo()
        cpiUnDo.InitLocation(False)
    End Sub
#End Region
    Private Sub ImageCropForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Responds only when Ctrl is the sole modifier held with Z.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.Z Then
            Undo()
        End If
    End Sub
    ''' <summary>
    ''' Leaves PictureBitMap unchanged and only rebuilds the preview from it and redraws the frames.
    ''' </summary>
    Private Sub Undo()
        Me.pbPicture.Cursor = Cursors.WaitCursor

        InsertImageInPicBox()
        Application.DoEvents()
        If Me.ifSpaced Then
            ShowIntervalSplitImageFrame()
        Else
            ShowSplitImageFrame()
        End If
        Me.pbPicture.Cursor = Cursors.Default

    End Sub

    Public Sub FrameSplit()
        ' ifSplitImg guards against a second split; it is cleared at the end of this method.
        If Not ifSplitImg Then Exit Sub

        mFrame.SetFrameUnvisible(True)

        SetProgressBarVisible(DestNum)

        Dim i As Integer

        ' There is one slot per frame, and slots for deleted frames stay Nothing.
        ReDim SplitImageArray(DestNum - 1)
        Dim SourceLeft As Integer
        Dim SourceTop As Integer

        Dim SourceRight As Integer
        Dim SourceBottom As Integer

        Dim glb_PpropW As Double ' Global PictureBox To Original Image Proportion By Width
        Dim glb_PpropH As Double ' Global PictureBox To Original Image Proportion By Height
        Dim Img As Bitmap


        ' Ratios of bitmap pixels to preview pixels. Example: for a 2000-wide bitmap in a 500-wide
        ' box the ratio is 4.0, so a frame at Left 50 with Width 100 crops from 200 to 600.
        glb_PpropW = PictureBitMap.Width / Me.pbPicture.Width
        glb_PpropH = PictureBitMap.Height / Me.pbPicture.Height

        For i = 0 To DestNum - 1 'for each frame inside
            If Not SplitFrm(i).ifDeleted Then

                Img = Me.PictureBitMap.Clone

                SourceLeft = SplitFrm(i).Left * glb_PpropW

                If SourceLeft < 0 Then SourceLeft = 0
                SourceTop = SplitFrm(i).Top * glb_PpropH
                If SourceTop < 0 Then SourceTop = 0

                SourceRight = (SplitFrm(i).Left + SplitFrm(i).Width) * glb_PpropW

                ' The right and bottom edges are clamped to size minus one only when they exceed
                ' the bitmap; negative left and top values are clamped to zero.
                If SourceRight > PictureBitMap.Width Then SourceRight = PictureBitMap.Width - 1

                SourceBottom = (SplitFrm(i).Top + SplitFrm(i).Height) * glb_PpropH

                If SourceBottom > PictureBitMap.Height Then SourceBottom = PictureBitMap.Height - 1

                ImageFunctions.DoCrop(Img, SourceLeft, SourceRight, SourceTop, SourceBottom)

                ' TemplatesArray is read from index 1, so frame i uses template i+1.
                Me.mTemplate = TemplatesArray(i + 1)

                If Me.mTemplate.RotateAngle <> 0 Then
                    RotateSplitedImg(Img, glb_PpropW, glb_PpropH)
                End If

                ' A copy is stored and the working bitmap is disposed, so each stored piece is a
                ' separate object.
                SplitImageArray(i) = Img.Clone
                Img.Dispose()
                Img = Nothing

            Else
                ' An empty path marks the frame as deleted for cbOK_Click.
                DestPathArray(i) = ""
            End If
            IncreaseProgressBar()
            Application.DoEvents()
        Next
        SetProgressBarUnvisible()
        ifSplitImg = False
        SplitPreview()

    End Sub

    ''' <summary>
    ''' Img arrives as the axis-aligned crop around a rotated template frame. This method recovers
    ''' the template rectangle inside the crop and replaces Img, through ByRef, with that upright
    ''' piece. Coefficients come from the template's rotated bounds. Example: a 100x50 template
    ''' turned 90 degrees has 50x100 bounds; with a 200x400 crop both coefficients are 4, giving a
    ''' 400x200 rectangle starting at (-100, 100).
    ''' </summary>
    Private Sub RotateSplitedImg(ByRef Img As Bitmap, ByVal glb_propW As Double, ByVal glb_propH As Double)

        Dim mTopLeft As Integer
        Dim mTopRight As Integer
        Dim mMaxWidth As Integer
        Dim mMaxHeight As Integer
        Dim CropFigure As GraphicsPath
        Dim mImg As Bitmap
        Dim mGraphics As Graphics

        CropFigure = New GraphicsPath()
        Dim m As New System.Drawing.Drawing2D.Matrix
        ' The template rectangle is rotated about its own centre, and only its bounding box size
        ' is used.
        m.RotateAt(mTemplate.RotateAngle, New PointF(mTemplate.Width / 2, mTemplate.Height / 2))
        Dim un As New GraphicsPath()
        un.AddRectangle(New Rectangle(0, 0, mTemplate.Width, mTemplate.Height))
        un.Transform(m)

        Dim imgWidthCoefficient As Single
        imgWidthCoefficient = Img.Width / un.GetBounds().Width

        Dim imgHeightCoefficient As Single
        imgHeightCoefficient = Img.Height / un.GetBounds().Height

        mMaxWidth = mTemplate.Width * imgWidthCoefficient
        mMaxHeight = mTemplate.Height * imgHeightCoefficient
        mTopLeft = (Img.Width - mMaxWidth) / 2
        mTopRight = (Img.Height - mMaxHeight) / 2
        m.Dispose()
        m = Nothing
        un.Dispose()
        un = Nothing

        mImg = New Bitmap(Img.Width, Img.Height)
        ' The scaled rectangle is centred in the crop and turned by the same angle, and it becomes
        ' the clip for drawing.
        CropFigure.AddRectangle(New RectangleF(mTopLeft, mTopRight, mMaxWidth, mMaxHeight))
        m = New System.Drawing.Drawing2D.Matrix
        m.RotateAt(mTemplate.RotateAngle, New PointF(mTopLeft + (mMaxWidth / 2), mTopRight + (mMaxHeight / 2)))
        CropFigure.Transform(m)

        mGraphics = Graphics.FromImage(mImg)
        mGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        mGraphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        mGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        mGraphics.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
        ' Pixels outside the clip keep this transparent fill, so only the rotated template area
        ' carries image data.
        mGraphics.Clear(Color.Transparent)
        mGraphics.SetClip(CropFigure)

        mTopLeft = 0
        mTopRight = 0

        mMaxWidth = mImg.Width
        mMaxHeight = mImg.Height

        mGraphics.DrawImage(Img, mTopLeft, mTopRight, mMaxWidth, mMaxHeight)

        mGraphics.ResetClip()

        CropFigure.Dispose()
        CropFigure = Nothing
        m.Dispose()
        m = Nothing
        mGraphics.Dispose()
        mGraphics = Nothing

        ' RotateImage is called with the negated angle, and the centred crop below then takes the
        ' template-sized rectangle from mImg's current dimensions.
        ImageFunctions.RotateImage(mImg, mTemplate.RotateAngle * (-1))

        mMaxWidth = mTemplate.Width * imgWidthCoefficient
        mMaxHeight = mTemplate.Height * imgHeightCoefficient

        mTopLeft = (mImg.Width - mMaxWidth) / 2
        mTopRight = (mImg.Height - mMaxHeight) / 2

        ImageFunctions.DoCrop(mImg, mTopLeft, (mTopLeft + mMaxWidth - 1), mTopRight, (mTopRight + mMaxHeight - 1))

        Img.Dispose()
        Img = Nothing
        GC.Collect()
        Img = mImg

    End Sub

    ''' <summary>
    ''' Dims every preview pixel outside all frames that are not deleted. Each channel gets +160
    ''' brightness, then a -80 contrast step with truncating integer division, then a clamp to
    ''' 0..255. Example: 100 becomes 260, then 260 + (133*-80)\100 = 154; 0 becomes 134, so dimmed
    ''' areas turn light grey. Frame coordinates are compared directly with preview pixel
    ''' coordinates.
    ''' </summary>
    Public Sub SplitPreview()
        Dim IsInSplitFrm As Boolean
        Dim i, x, y As Integer
        Dim R_, G_, B_ As Integer
        Dim brightness As Integer = 160
        Dim contrast As Integer = -80
        ' The preview image must be a Bitmap for the cast and LockBits to work.
        Dim bmap As Bitmap = CType(Me.pbPicture.Image, Bitmap)
        Dim bmData As BitmapData = bmap.LockBits(New Rectangle(0, 0, bmap.Width, bmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim Scan0 As IntPtr = bmData.Scan0
        ' Offset is the padding bytes at the end of each row beyond 4 bytes per pixel; it is
        ' skipped once per row.
        Dim Offset As Integer = bmData.Stride - (bmap.Width * 4)

        For y = 0 To bmap.Height - 1
            For x = 0 To bmap.Width - 1
                IsInSplitFrm = False
                For i = 0 To Me.DestNum - 1
                    If Not SplitFrm(i).ifDeleted Then
                        If x >= SplitFrm(i).Left And x <= (SplitFrm(i).Left + SplitFrm(i).Width) _
                            And y >= SplitFrm(i).Top And y <= (SplitFrm(i).Top + SplitFrm(i).Height) Then
                            IsInSplitFrm = True
                            Exit For
                        End If
                    End If
                Next
                If Not IsInSplitFrm Then
                    ' The same transform is applied to all three channels and written back to the
                    ' same offsets, so the byte order in memory does not affect the result.
                    R_ = Marshal.ReadByte(Scan0, 0)
                    G_ = Marshal.ReadByte(Scan0, 1)
                    B_ = Marshal.ReadByte(Scan0, 2)

                    B_ += brightness : G_ += brightness : R_ += brightness

                    B_ += ((B_ - 127) * contrast) \ 100
                    G_ += ((G_ - 127) * contrast) \ 100
                    R_ += ((R_ - 127) * contrast) \ 100

                    If (B_ > 255) Then B_ = 255
                    If (G_ > 255) Then G_ = 255
                    If (R_ > 255) Then R_ = 255
                    If (B_ < 0) Then B_ = 0
                    If (G_ < 0) Then G_ = 0
                    If (R_ < 0) Then R_ = 0
                    Marshal.WriteByte(Scan0, 0, CType(R_, Byte))
                    Marshal.WriteByte(Scan0, 1, CType(G_, Byte))
                    Marshal.WriteByte(Scan0, 2, CType(B_, Byte))
                End If
                ' Moves to the next pixel, 4 bytes further for 32-bit ARGB.
                Scan0 = New IntPtr((Scan0.ToInt64() + 4))
            Next
            Scan0 = New IntPtr((Scan0.ToInt64() + Offset))
        Next
        bmap.UnlockBits(bmData)
        Me.pbPicture.Refresh()
        ' Once the dimmed preview shows the result, the frames and the mask are removed.
        DeleteAllFrames()
        SetUnvisibleShapeMask()
    End Sub

    ''' <summary>
    ''' Returns the array itself, with empty entries for deleted frames.
    ''' </summary>
    Public Function DestinationPathArray() As String()
        Return DestPathArray
    End Function

End Class
