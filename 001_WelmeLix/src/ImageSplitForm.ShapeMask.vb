' Shows a mask picture as a see-through overlay on pbPicture and keeps it in step with the split
' frames and the outer frame mFrame. ShowShapeMask builds the overlay from an embedded image,
' stretches it over pbPicture and puts mFrame's corners around it. Dragging the overlay with the
' left button moves the frames with it, limited to the picture. When mFrame finishes moving,
' RelocateShapeMask rescales and repositions the overlay to match. MouseDown and MouseMove share
' the prev_X/prev_Y screen position, so a drag's deltas are measured from the last handled point.
Imports System.Drawing
Partial Public Class ImageSplitForm
    Inherits System.Windows.Forms.Form

    'нарочно сложно сделано показывание ShapeMask
    'чтобы его можно было использовать в таком же виде и других редакторах
    Public Sub ShowShapeMask(ByVal MaskPath As String)
        ' The Bitmap(Type, String) constructor loads the image as a manifest resource found
        ' through this form's type, so MaskPath is a resource name, not a file path. The new
        ' bitmap has the default 32bpp ARGB format, which gives each pixel an alpha byte to write.
        Dim BmpMaskOrg As New Bitmap(Me.GetType, MaskPath)
        Dim BmpMaskNew As New Bitmap(BmpMaskOrg.Width, BmpMaskOrg.Height)
        ' GetThumbnailImage at the same width and height gives a fresh image, which is then locked
        ' as 24bpp below.
        BmpMaskOrg = CType(BmpMaskOrg.GetThumbnailImage(BmpMaskOrg.Width, BmpMaskOrg.Height, Nothing, New IntPtr), Bitmap)

        Dim rc_MaskOrg As New Rectangle(0, 0, BmpMaskOrg.Width, BmpMaskOrg.Height)
        Dim BmpMaskOrgData As System.Drawing.Imaging.BitmapData = BmpMaskOrg.LockBits(rc_MaskOrg, System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        ' Padding bytes at the end of each source row: the stride minus 3 bytes per pixel.
        Dim SrcOffSetToNextLine = BmpMaskOrgData.Stride - BmpMaskOrg.Width * 3
        Dim rc_MaskNew As New Rectangle(0, 0, BmpMaskNew.Width, BmpMaskNew.Height)
        Dim BmpMaskNewData As System.Drawing.Imaging.BitmapData = BmpMaskNew.LockBits(rc_MaskNew, System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim DestOffSetToNextLine = BmpMaskNewData.Stride - BmpMaskNew.Width * 4

        Dim x As Integer, y As Integer
        Dim r As Integer, g As Integer, b As Integer

        For y = 0 To BmpMaskNew.Height - 1
            For x = 0 To BmpMaskNew.Width - 1
                Dim SrcPixelAddr As IntPtr = BmpMaskOrgData.Scan0
                ' Scan0 + y*padding + 3*(y*width + x) equals Scan0 + y*Stride + 3*x, so each row
                ' starts on its stride boundary.
                SrcPixelAddr = CType(SrcPixelAddr.ToInt64() + y * SrcOffSetToNextLine + 3 * (y * BmpMaskOrg.Width + x), IntPtr)
                r = System.Runtime.InteropServices.Marshal.ReadByte(SrcPixelAddr, 0)
                g = System.Runtime.InteropServices.Marshal.ReadByte(SrcPixelAddr, 1)
                b = System.Runtime.InteropServices.Marshal.ReadByte(SrcPixelAddr, 2)

                Dim DstPixelAddr As IntPtr = BmpMaskNewData.Scan0
                DstPixelAddr = CType(DstPixelAddr.ToInt64() + y * DestOffSetToNextLine + 4 * (y * BmpMaskNew.Width + x), IntPtr)
                System.Runtime.InteropServices.Marshal.WriteByte(DstPixelAddr, 0, CType(r, Byte))
                System.Runtime.InteropServices.Marshal.WriteByte(DstPixelAddr, 1, CType(g, Byte))
                System.Runtime.InteropServices.Marshal.WriteByte(DstPixelAddr, 2, CType(b, Byte))
                ' Alpha is 255 minus the first source byte. A value of 255 gives alpha 0, which is
                ' fully transparent. A value of 0 gives alpha 255, which is opaque. For a grey
                ' mask, light areas therefore show the picture underneath and dark areas cover it.
                System.Runtime.InteropServices.Marshal.WriteByte(DstPixelAddr, 3, CType(255 - r, Byte))
            Next
        Next
        BmpMaskNew.UnlockBits(BmpMaskNewData)
        BmpMaskOrg.UnlockBits(BmpMaskOrgData)

        pbShapeMask.Image = BmpMaskNew
        ' The overlay becomes a child of pbPicture, so its Left and Top are in pbPicture's
        ' coordinates. The Transparent back color then lets pbPicture show through the transparent
        ' pixels.
        Me.pbPicture.Controls.Add(pbShapeMask)
        SetOverAllShapeMask()
        pbShapeMask.BackColor = Color.Transparent
        pbShapeMask.Visible = True
        Me.Select()
    End Sub

    Public Sub SetUnvisibleShapeMask()
        pbShapeMask.Visible = False
        DeleteAllFrames()
    End Sub

    Public Sub SetOverAllShapeMask()
        pbShapeMask.Top = 0
        pbShapeMask.Left = 0
        pbShapeMask.Width = pbPicture.Width
        pbShapeMask.Height = pbPicture.Height
        LocateShapeMaskCorners(pbShapeMask)
    End Sub

    ''' <summary>
    ''' With no frames, the bounds are the picture box itself. Otherwise they are the bounding box
    ''' of the frames at the four extreme indices. One is added to each size: a Left of 10 and a
    ''' Width of 100 pass MinX 10 and width 101.
    ''' </summary>
    Public Sub LocateShapeMaskCorners(ByVal PicBox As PictureBox)
        Dim MinX As Integer, MaxX As Integer, MinY As Integer, MaxY As Integer
        If SplitFrm Is Nothing Then
            MinX = PicBox.Left
            MaxX = PicBox.Left + PicBox.Width
            MinY = PicBox.Top
            MaxY = PicBox.Top + PicBox.Height
        Else
            MinX = SplitFrm(MinXIndex).Left
            MinY = SplitFrm(MinYIndex).Top
            MaxX = SplitFrm(MaxXIndex).Left + SplitFrm(MaxXIndex).Width
            MaxY = SplitFrm(MaxYIndex).Top + SplitFrm(MaxYIndex).Height
        End If
        mFrame.SetFrameVisible(pbPicture, MinX, MinY, MaxX - MinX + 1, MaxY - MinY + 1)
        mFrame.SetCornersVisible()
        mFrame.SetFrameUnvisible(False)
    End Sub

    Public Sub RelocateShapeMask()
        Dim iMinX As Integer = SplitFrm(MinXIndex).Left
        Dim iMinY As Integer = SplitFrm(MinYIndex).Top
        Dim iMaxX As Integer = SplitFrm(MaxXIndex).Left + SplitFrm(MaxXIndex).Width
        Dim iMaxY As Integer = SplitFrm(MaxYIndex).Top + SplitFrm(MaxYIndex).Height

        ' The new overlay width scales the current width by the ratio of mFrame's span to the
        ' frames' span. For example, width 400, mFrame span 200 and a frames box 98 wide (plus 2)
        ' give 400*200/100 = 800.
        Dim dWidthXCoeff As Double = pbShapeMask.Width * (mFrame.GetMaxX() - mFrame.GetMinX()) / (iMaxX - iMinX + 2)
        ' The height is derived from the new width so the overlay keeps its aspect ratio.
        Dim dHeightXCoeff As Double = dWidthXCoeff * CDbl(pbShapeMask.Height) / CDbl(pbShapeMask.Width)

        ' This is the number of SizeData units per displayed overlay pixel. Dividing the stored
        ' minimum positions by it converts them to display pixels.
        Dim dWidthOrgCoeff As Double = CDbl(SizeData.Width) / dWidthXCoeff
        Dim dHeightOrgCoeff As Double = CDbl(SizeData.Height) / dHeightXCoeff

        ' The left and top are shifted back from mFrame's corner by the minimum stored position in
        ' display pixels. The frame data's minimum thus lands on mFrame's edge.
        Dim dNewLeft As Double = mFrame.GetMinX() - CDbl(MinX_Array(MinXIndex)) / dWidthOrgCoeff
        Dim dNewTop As Double = mFrame.GetMinY() - CDbl(MinY_Array(MinYIndex)) / dHeightOrgCoeff

        ' CType from Double to Integer rounds to the nearest integer, with halves going to the
        ' even one.
        pbShapeMask.Width = CType(dWidthXCoeff, Integer)
        pbShapeMask.Height = CType(dHeightXCoeff, Integer)
        pbShapeMask.Top = CType(dNewTop, Integer)
        pbShapeMask.Left = CType(dNewLeft, Integer)

        ' The frames are moved before the corners are placed again, because LocateShapeMaskCorners
        ' reads the frames' new positions.
        RelocateFrames()
        LocateShapeMaskCorners(pbShapeMask)
        mFrame.SetCornersVisible()
    End Sub

    Private Sub mFrame_StartMove() Handles mFrame.StartMove
        ' This runs before the frames are hidden.
        CalculateRelocationFrames()
        SetAllFramesUnvisible()
        mFrame.SetFrameVisible()
    End Sub

    Private Sub mFrame_StopMove() Handles mFrame.StopMove
        ' RelocateShapeMask already calls RelocateFrames. It is called again here after the
        ' overlay has its final size and place.
        RelocateShapeMask()
        RelocateFrames()
        mFrame.SetFrameUnvisible(False)
    End Sub

    Private Sub pbShapeMask_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbShapeMask.MouseDown
        ' MousePosition is in screen coordinates. MouseMove takes its drag deltas from this point.
        prev_X = MousePosition.X
        prev_Y = MousePosition.Y

        If e.Button = Windows.Forms.MouseButtons.Left Then
            SetAllFramesUnvisible()
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' e.X and e.Y are relative to the overlay and are kept as the starting point for a new
            ' frame.
            SplitFrmPointX = e.X 'здесь и ниже просто тогда завожу новую рамку
            SplitFrmPointY = e.Y
        End If
        mFrame.SetFrameUnvisible(True)
    End Sub

    Private Sub pbShapeMask_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbShapeMask.MouseUp
        CalculateRelocationFrames()
        LocateShapeMaskCorners(pbShapeMask)
        RelocateFrames()
    End Sub

    Private Sub pbShapeMask_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbShapeMask.MouseMove
        If pbShapeMask.Visible Then
            Me.pbPicture.Cursor = Cursors.SizeAll
        End If
        If pbShapeMask.Visible Then


            ' The movement since the last handled point. prev_X/prev_Y are updated only during a
            ' left-button drag.
            Dim dX As Integer = CInt(MousePosition.X - prev_X)
            Dim dY As Integer = CInt(MousePosition.Y - prev_Y)

            If e.Button = Windows.Forms.MouseButtons.Left Then

                If ifSplitImg Then

                    Dim I As Integer = 0

                    ' Each frame that is not deleted may shrink the delta. For example, Left 5
                    ' with dX -8 makes dX -5. When the right edge would reach the picture width or
                    ' beyond, dX is set so the edge lands exactly on the width. The last frame to
                    ' adjust the delta sets the final value.
                    While I <= SplitFrmNumber - 1
                        If Not SplitFrm(I).ifDeleted Then
                            If SplitFrm(I).Left + dX < 0 Then
                                dX = 0 - SplitFrm(I).Left
                            End If

                            If Not SplitFrm(I).Left + dX + SplitFrm(I).Width < pbPicture.Width Then
                                dX = pbPicture.Width - (SplitFrm(I).Left + SplitFrm(I).Width)
                            End If

                            If SplitFrm(I).Top + dY < 0 Then
                                dY = 0 - SplitFrm(I).Top
                            End If

                            If Not SplitFrm(I).Top + dY + SplitFrm(I).Height < pbPicture.Height Then
                                dY = pbPicture.Height - (SplitFrm(I).Top + SplitFrm(I).Height)
                            End If
                        End If
                        I = I + 1
                    End While

                    I = 0

                    While I <= SplitFrmNumber - 1
                        ' Every frame not marked ifSeparated moves by the limited delta.
                        If Not SplitFrm(I).ifSeparated Then
                            SplitFrm(I).Left += dX
                            SplitFrm(I).Top += dY
                        End If
                        I = I + 1
                    End While
                End If

                ' The overlay moves by the same delta as the frames, so they stay aligned. When
                ' ifSplitImg is False, the delta is not limited.
                pbShapeMask.Left = pbShapeMask.Left + dX
                pbShapeMask.Top = pbShapeMask.Top + dY

                prev_X = MousePosition.X
                prev_Y = MousePosition.Y

                SetAllFramesUnvisible()

            End If
        End If
        Me.Select()
    End Sub

    Private Sub pbShapeMask_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbShapeMask.DoubleClick
        FrameSplit()
    End Sub

    Private Sub SetProgressBarVisible(ByVal ProgBarMaxVal As Integer)
        PrgrssBar.Minimum = 0
        PrgrssBar.Maximum = ProgBarMaxVal
        PrgrssBar.Value = 0
        panlProgbar.BringToFront()
        panlProgbar.Visible = True
        lblProgress.Text = TRE(lblProgress.Text)
        lblPrgressNum.Text = "0 %"
        ' DoEvents lets the panel paint at once, even while the caller keeps the UI thread busy.
        Application.DoEvents()
    End Sub

    Private Sub SetProgressBarUnvisible()
        panlProgbar.Visible = False
        Application.DoEvents()
    End Sub

    Private Sub IncreaseProgressBar()
        ' The percentage is computed from Value + 1 before Increment, so the label shows the step
        ' being completed. For example, Maximum 200 and Value 49 give Fix(50/200*100) = 25, shown
        ' as "25%".
        lblPrgressNum.Text = Fix((PrgrssBar.Value + 1) / PrgrssBar.Maximum * 100) & "%"
        Application.DoEvents()
        PrgrssBar.Increment(1)
    End Sub

    Partial Private Class SplitFrame : Inherits System.Windows.Forms.PictureBox

        ''' <summary>
        ''' Frames with this flag stay in place when the overlay is dragged.
        ''' </summary>
        Public ifSeparated As Boolean
        ''' <summary>
        ''' Frames with this flag are skipped when the drag delta is limited to the picture.
        ''' </summary>
        Public ifDeleted As Boolean
        Public ifSelected As Boolean
        Public SelectMyRow As Boolean
        Public SelectMyColumn As Boolean
        Dim prev_X As Long
        Dim prev_Y As Long
        Dim CornerColor As Color
        Dim CornerSize As Integer
        Dim LineWidth As Integer
        Public mProperty As TemplateProperty

        Friend WithEvents pbTLCorner As PictureBox
        Friend WithEvents pbTRCorner As PictureBox
        Friend WithEvents pbBLCorner As PictureBox
        Friend WithEvents pbBRCorner As PictureBox
        Friend WithEvents ContextMenuSplitFrm As ContextMenu
        Friend WithEvents MenuItem1 As MenuItem
        Friend WithEvents MenuItem2 As MenuItem
        Friend WithEvents MenuItem3 As MenuItem
        Friend WithEvents MenuItem4 As MenuItem
        Friend WithEvents MenuItem5 As MenuItem
        Friend WithEvents MenuItem6 As MenuItem
        Friend WithEvents MenuItem7 As MenuItem
        Friend WithEvents MenuItem8 As MenuItem
        Friend WithEvents MenuItem9 As MenuItem
    End Class
End Class
