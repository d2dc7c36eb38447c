' Builds and drives a rectangular selection frame drawn over a background picture box. Four
' one-pixel edge boxes trace the rectangle, eight small handle boxes and a centre marker sit on
' its edges and corners, and a transparent box covers its area. The constructor creates every box
' hidden. SetFrameVisible with coordinates must run first, because only that overload adds the
' boxes to the background and places them; the other show and hide methods just toggle them. The
' edges hold the geometry: LocateCorners and ResetProportions read pbTop, pbLeft and pbBottom to
' move the handles or keep a width-to-height ratio, and pressing any handle raises StartMove.
Imports WelmeLix.ImageFunctions

Partial Public Class ImageSplitForm
    Inherits System.Windows.Forms.Form

    Partial Private Class clsFrame
        ''' <summary>
        ''' Handle boxes are declared WithEvents so pbCorner_MouseDown can receive their MouseDown
        ''' through its Handles clause. T, B, L and R sit on edge midpoints, and the two-letter ones
        ''' sit on the corners.
        ''' </summary>
        Public WithEvents pbCornerT As PictureBox, pbCornerB As PictureBox, pbCornerL As PictureBox, pbCornerR As PictureBox
        Public WithEvents pbCornerBR As PictureBox, pbCornerBL As PictureBox, pbCornerTR As PictureBox, pbCornerTL As PictureBox
        Private WithEvents mTimer As New Timer
        ''' <summary>
        ''' _Prop is the width-to-height ratio stored in mProp; the default 0 stays in place until
        ''' ResetProportions supplies a ratio.
        ''' </summary>
        Public Sub New(Optional ByVal _Prop As Double = 0)
            CreateFrameOutlineVerticalPart(bmpVertical)
            CreateFrameOutlineHorizontalPart(bmpHorizontal)

            ' The Bitmap(Type, String) constructor loads an embedded resource from this type's
            ' assembly, looked up under the type's namespace, so both files must be compiled in as
            ' embedded resources.
            bmpCorner = New Bitmap(Me.GetType, "corner.gif")
            bmpDragC = New Bitmap(Me.GetType, "DragC3.ico")

            ' PBheight is the edge thickness. It becomes the height of the top and bottom boxes
            ' and the width of the side boxes, and the frame-height formulas later add
            ' pbTop.Height back on.
            Dim PBheight As Integer = 1
            Dim CornerW As Integer = 10
            Dim CenterW As Integer = 20, TimerIntervar As Integer = 350
            mProp = _Prop

            pbTop = New PictureBox
            pbTop.Height = PBheight
            ' BackgroundImage tiles by default, so the outline pattern repeats along the whole
            ' length of the thin box.
            pbTop.BackgroundImage = bmpHorizontal
            pbTop.Visible = False

            pbBottom = New PictureBox
            pbBottom.Height = PBheight
            pbBottom.BackgroundImage = bmpHorizontal
            pbBottom.Visible = False

            pbLeft = New PictureBox
            pbLeft.Width = PBheight
            pbLeft.BackgroundImage = bmpVertical
            pbLeft.Visible = False

            pbRight = New PictureBox
            pbRight.Width = PBheight
            pbRight.BackgroundImage = bmpVertical
            pbRight.Visible = False

            ' Every handle is a 10x10 box showing the same bmpCorner object stretched to fit, with
            ' a transparent back colour.
            pbCornerT = New PictureBox
            pbCornerT.Name = "pbCornerT"
            pbCornerT.Width = CornerW
            pbCornerT.Height = CornerW
            pbCornerT.Image = bmpCorner
            pbCornerT.SizeMode = PictureBoxSizeMode.StretchImage
            pbCornerT.BackColor = Color.Transparent
            pbCornerT.Visible = False

            pbCornerB = New PictureBox
            pbCornerB.Name = "pbCornerB"
            pbCornerB.Width = CornerW
            pbCornerB.Height = CornerW
            pbCornerB.Image = bmpCorner
            pbCornerB.SizeMode = PictureBoxSizeMode.StretchImage
            pbCornerB.BackColor = Color.Transparent
            pbCornerB.Visible = False

            pbCornerL = New PictureBox
            pbCornerL.Name = "pbCornerL"
            pbCornerL.Width = CornerW
            pbCornerL.Height = CornerW
            pbCornerL.Image = bmpCorner
            pbCornerL.SizeMode = PictureBoxSizeMode.StretchImage
            pbCornerL.BackColor = Color.Transparent
            pbCornerL.Visible = False

            pbCornerR = New PictureBox
            pbCornerR.Name = "pbCornerR"
            pbCornerR.Width = CornerW
            pbCornerR.Height = CornerW
            pbCornerR.Image = bmpCorner
            pbCornerR.SizeMode = PictureBoxSizeMode.StretchImage
            pbCornerR.BackColor = Color.Transparent
            pbCornerR.Visible = False

            pbCornerBR = New PictureBox
            pbCornerBR.Name = "pbCornerBR"
            pbCornerBR.Width = CornerW
            pbCornerBR.Height = CornerW
            pbCornerBR.Image = bmpCorner
            pbCornerBR.SizeMode = PictureBoxSizeMode.StretchImage
            pbCornerBR.BackColor = Color.Transparent
            pbCornerBR.Visible = False

            pbCornerBL = New PictureBox
            pbCornerBL.Name = "pbCornerBL"
            pbCornerBL.Width = CornerW
            pbCornerBL.Height = CornerW
            pbCornerBL.Image = bmpCorner
            pbCornerBL.SizeMode = PictureBoxSizeMode.StretchImage
            pbCornerBL.BackColor = Color.Transparent
            pbCornerBL.Visible = False

            pbCornerTR = New PictureBox
            pbCornerTR.Name = "pbCornerTR"
            pbCornerTR.Width = CornerW
            pbCornerTR.Height = CornerW
            pbCornerTR.Image = bmpCorner
            pbCornerTR.SizeMode = PictureBoxSizeMode.StretchImage
            pbCornerTR.BackColor = Color.Transparent
            pbCornerTR.Visible = False

            pbCornerTL = New PictureBox
            pbCornerTL.Name = "pbCornerTL"
            pbCornerTL.Width = CornerW
            pbCornerTL.Height = CornerW
            pbCornerTL.Image = bmpCorner
            pbCornerTL.SizeMode = PictureBoxSizeMode.StretchImage
            pbCornerTL.BackColor = Color.Transparent
            pbCornerTL.Visible = False

            pbDragCenter = New PictureBox
            pbDragCenter.Name = "pbDragCenter"
            pbDragCenter.Width = CenterW
            pbDragCenter.Height = CenterW
            ' The centre marker gets its own copy of the icon bitmap, unlike the handles, which
            ' all reference bmpCorner.
            pbDragCenter.Image = bmpDragC.Clone
            pbDragCenter.SizeMode = PictureBoxSizeMode.StretchImage
            pbDragCenter.BackColor = Color.Transparent
            pbDragCenter.Visible = False

            ' The drag box has no image and no size yet; LocateCorners sizes it to the frame.
            pbDragBox = New PictureBox
            pbDragBox.Name = "pbDragBox"
            pbDragBox.BackColor = Color.Transparent
            pbDragBox.Visible = False

            mTimer.Enabled = False
            mTimer.Interval = TimerIntervar
        End Sub
        ''' <summary>
        ''' Each image is disposed and cleared before its box is hidden and disposed, and the timer
        ''' is stopped.
        ''' </summary>
        Public Sub Dispose()
            pbTop.BackgroundImage.Dispose() : pbTop.BackgroundImage = Nothing : pbTop.Visible = False : pbTop.Dispose()
            pbBottom.BackgroundImage.Dispose() : pbBottom.BackgroundImage = Nothing : pbBottom.Visible = False : pbBottom.Dispose()
            pbLeft.BackgroundImage.Dispose() : pbLeft.BackgroundImage = Nothing : pbLeft.Visible = False : pbLeft.Dispose()
            pbRight.BackgroundImage.Dispose() : pbRight.BackgroundImage = Nothing : pbRight.Visible = False : pbRight.Dispose()

            pbCornerT.Image.Dispose() : pbCornerT.Image = Nothing : pbCornerT.Visible = False : pbCornerT.Dispose()
            pbCornerB.Image.Dispose() : pbCornerB.Image = Nothing : pbCornerB.Visible = False : pbCornerB.Dispose()
            pbCornerL.Image.Dispose() : pbCornerL.Image = Nothing : pbCornerL.Visible = False : pbCornerL.Dispose()
            pbCornerR.Image.Dispose() : pbCornerR.Image = Nothing : pbCornerR.Visible = False : pbCornerR.Dispose()
            pbCornerBR.Image.Dispose() : pbCornerBR.Image = Nothing : pbCornerBR.Visible = False : pbCornerBR.Dispose()
            pbCornerBL.Image.Dispose() : pbCornerBL.Image = Nothing : pbCornerBL.Visible = False : pbCornerBL.Dispose()
            pbCornerTR.Image.Dispose() : pbCornerTR.Image = Nothing : pbCornerTR.Visible = False : pbCornerTR.Dispose()
            pbCornerTL.Image.Dispose() : pbCornerTL.Image = Nothing : pbCornerTL.Visible = False : pbCornerTL.Dispose()

            pbDragCenter.Visible = False : pbDragCenter.Dispose()
            pbDragBox.Visible = False : pbDragBox.Dispose()

            mTimer.Enabled = False
        End Sub
        ''' <summary>
        ''' A zero or negative width or height returns without changing anything. The background's
        ''' size is kept in BckGrndSize so ResetProportions can tell whether a taller frame still
        ''' fits.
        ''' </summary>
        Public Sub SetFrameVisible(ByVal BckGrnd As PictureBox, ByVal _Left As Integer, ByVal _Top As Integer, ByVal _Width As Integer, ByVal _Height As Integer)
            If _Width > 0 And _Height > 0 Then
                BckGrndSize.Width = BckGrnd.Width
                BckGrndSize.Height = BckGrnd.Height

                ' Example: _Left=20, _Top=30, _Width=100, _Height=60 puts pbTop at (20,30) with
                ' width 100 and pbBottom at top 30+60-1=89.
                pbTop.Top = _Top : pbTop.Left = _Left : pbTop.Width = _Width
                BckGrnd.Controls.Add(pbTop) : pbTop.BringToFront() : pbTop.Visible = True

                pbBottom.Top = _Top + _Height - pbBottom.Height : pbBottom.Left = _Left : pbBottom.Width = _Width
                BckGrnd.Controls.Add(pbBottom) : pbBottom.BringToFront() : pbBottom.Visible = True

                ' The side edges start one row below pbTop and are _Height-1 tall (31 to 89 in the
                ' example). LocateCorners relies on this to rebuild the full height as
                ' pbLeft.Height + pbTop.Height. pbRight sits at 20+100-1=119.
                pbLeft.Top = pbTop.Top + pbTop.Height : pbLeft.Left = _Left : pbLeft.Height = _Height - pbTop.Height
                BckGrnd.Controls.Add(pbLeft) : pbLeft.BringToFront() : pbLeft.Visible = True

                pbRight.Top = pbTop.Top + pbTop.Height : pbRight.Left = _Left + _Width - pbRight.Width : pbRight.Height = _Height - pbTop.Height
                BckGrnd.Controls.Add(pbRight) : pbRight.BringToFront() : pbRight.Visible = True

                ' Each handle is centred on its point, so half of it sticks out past the frame.
                ' The "/" results are Doubles rounded when stored as Integer. In the example,
                ' pbCornerT lands at top 25 and left 20+50-5=65.
                pbCornerT.Top = _Top - pbCornerT.Height / 2 : pbCornerT.Left = _Left + _Width / 2 - pbCornerT.Width / 2
                BckGrnd.Controls.Add(pbCornerT) : pbCornerT.BringToFront()
                ' The handles are attached here but left hidden; SetCornersVisible shows them.
                pbCornerT.Visible = False

                pbCornerB.Top = _Top + _Height - pbCornerB.Height / 2 : pbCornerB.Left = _Left + _Width / 2 - pbCornerB.Width / 2
                BckGrnd.Controls.Add(pbCornerB) : pbCornerB.BringToFront()
                pbCornerB.Visible = False

                pbCornerL.Top = _Top + _Height / 2 - pbCornerL.Height / 2 : pbCornerL.Left = _Left - pbCornerL.Width / 2
                BckGrnd.Controls.Add(pbCornerL) : pbCornerL.BringToFront()
                pbCornerL.Visible = False

                pbCornerR.Top = _Top + _Height / 2 - pbCornerR.Height / 2 : pbCornerR.Left = _Left + _Width - pbCornerR.Width / 2
                BckGrnd.Controls.Add(pbCornerR) : pbCornerR.BringToFront()
                pbCornerR.Visible = False

                pbCornerBR.Top = _Top + _Height - pbCornerBR.Height / 2 : pbCornerBR.Left = _Left + _Width - pbCornerBR.Width / 2
                BckGrnd.Controls.Add(pbCornerBR) : pbCornerBR.BringToFront()
                pbCornerBR.Visible = False

                pbCornerBL.Top = _Top + _Height - pbCornerBL.Height / 2 : pbCornerBL.Left = _Left - pbCornerBL.Width / 2
                BckGrnd.Controls.Add(pbCornerBL) : pbCornerBL.BringToFront()
                pbCornerBL.Visible = False

                pbCornerTR.Top = _Top - pbCornerTR.Height / 2 : pbCornerTR.Left = _Left + _Width - pbCornerTR.Width / 2
                BckGrnd.Controls.Add(pbCornerTR) : pbCornerTR.BringToFront()
                pbCornerTR.Visible = False

                pbCornerTL.Top = _Top - pbCornerTL.Height / 2 : pbCornerTL.Left = _Left - pbCornerTL.Width / 2
                BckGrnd.Controls.Add(pbCornerTL) : pbCornerTL.BringToFront()
                pbCornerTL.Visible = False

                ' The centre marker is centred in the frame: top 30+(60-20)/2=50, left
                ' 20+(100-20)/2=60 in the example.
                pbDragCenter.Top = _Top + (_Height - pbDragCenter.Height) / 2 : pbDragCenter.Left = _Left + (_Width - pbDragCenter.Width) / 2
                BckGrnd.Controls.Add(pbDragCenter)
                pbDragCenter.Visible = False

                ' Only the drag box's origin is set here; its size comes from LocateCorners.
                pbDragBox.Top = _Top : pbDragBox.Left = _Left
                BckGrnd.Controls.Add(pbDragBox)
                pbDragBox.Visible = False

                ' ResetProportions and RemoveProportions read this flag to decide whether to
                ' reposition the handles.
                Visible = True
            End If
        End Sub
        ''' <summary>
        ''' Re-shows the edges at their current positions without re-adding or moving them. It
        ''' depends on the other overload having already attached them to a background.
        ''' </summary>
        Public Sub SetFrameVisible()
            pbTop.BringToFront() : pbTop.Visible = True
            pbBottom.BringToFront() : pbBottom.Visible = True
            pbLeft.BringToFront() : pbLeft.Visible = True
            pbRight.BringToFront() : pbRight.Visible = True
            Visible = True
        End Sub
        ''' <summary>
        ''' Passing False leaves the handles in their current state, so only the outline disappears.
        ''' </summary>
        Public Sub SetFrameUnvisible(Optional ByVal SetCornersUnvisibleAlso As Boolean = True)
            pbTop.Visible = False
            pbBottom.Visible = False
            pbLeft.Visible = False
            pbRight.Visible = False
            If SetCornersUnvisibleAlso = True Then SetCornersUnvisible()
            Visible = False
        End Sub
        Public Sub SetCornersUnvisible()
            pbCornerT.Visible = False
            pbCornerB.Visible = False
            pbCornerL.Visible = False
            pbCornerR.Visible = False
            pbCornerBR.Visible = False
            pbCornerBL.Visible = False
            pbCornerTR.Visible = False
            pbCornerTL.Visible = False
            pbDragCenter.Visible = False
            pbDragBox.Visible = False
        End Sub
        ''' <summary>
        ''' Only the four corner handles are shown; the midpoint handles, the centre marker and the
        ''' drag box stay hidden. Afterwards LocateCorners moves them onto the current edges.
        ''' </summary>
        Public Sub SetCornersVisible()
            pbCornerBR.Visible = True
            pbCornerBL.Visible = True
            pbCornerTR.Visible = True
            pbCornerTL.Visible = True
            pbCornerBR.BringToFront()
            pbCornerBL.BringToFront()
            pbCornerTR.BringToFront()
            pbCornerTL.BringToFront()
            LocateCorners()
        End Sub
        ''' <summary>
        ''' Recomputes every handle from the edges alone, with pbTop giving the origin and width and
        ''' pbLeft.Height + pbTop.Height giving the full height. This keeps the handles right after
        ''' ResetProportions changes only the edges.
        ''' </summary>
        Private Sub LocateCorners()
            pbCornerT.Top = pbTop.Top - pbCornerT.Height / 2 : pbCornerT.Left = pbTop.Left + pbTop.Width / 2 - pbCornerT.Width / 2
            pbCornerB.Top = pbTop.Top + (pbLeft.Height + pbTop.Height) - pbCornerB.Height / 2 : pbCornerB.Left = pbTop.Left + pbTop.Width / 2 - pbCornerB.Width / 2
            pbCornerL.Top = pbTop.Top + (pbLeft.Height + pbTop.Height) / 2 - pbCornerL.Height / 2 : pbCornerL.Left = pbTop.Left - pbCornerL.Width / 2
            pbCornerR.Top = pbTop.Top + (pbLeft.Height + pbTop.Height) / 2 - pbCornerR.Height / 2 : pbCornerR.Left = pbTop.Left + pbTop.Width - pbCornerR.Width / 2
            pbCornerBR.Top = pbTop.Top + (pbLeft.Height + pbTop.Height) - pbCornerBR.Height / 2 : pbCornerBR.Left = pbTop.Left + pbTop.Width - pbCornerBR.Width / 2
            pbCornerBL.Top = pbTop.Top + (pbLeft.Height + pbTop.Height) - pbCornerBL.Height / 2 : pbCornerBL.Left = pbTop.Left - pbCornerBL.Width / 2
            pbCornerTR.Top = pbTop.Top - pbCornerTR.Height / 2 : pbCornerTR.Left = pbTop.Left + pbTop.Width - pbCornerTR.Width / 2
            pbCornerTL.Top = pbTop.Top - pbCornerTL.Height / 2 : pbCornerTL.Left = pbTop.Left - pbCornerTL.Width / 2
            pbDragCenter.Top = pbTop.Top + (pbLeft.Height + pbTop.Height - pbDragCenter.Height) / 2 : pbDragCenter.Left = pbTop.Left + (pbTop.Width - pbDragCenter.Width) / 2

            ' The drag box spans pbTop.Width by pbLeft.Height, one row short of the full frame
            ' height.
            pbDragBox.Top = pbTop.Top : pbDragBox.Left = pbTop.Left
            pbDragBox.Width = pbTop.Width : pbDragBox.Height = pbLeft.Height
        End Sub
        ''' <summary>
        ''' Resizes the frame so width / height equals _Prop, keeping its top-left corner. Example:
        ''' a width of 100 and _Prop 2 give height 50. If 30+50+1 is below the background height,
        ''' the sides become 50 tall and pbBottom moves to top 80. A _Prop of 0 makes the quotient
        ''' infinite or NaN, so the else branch runs and the width becomes 0.
        ''' </summary>
        Public Sub ResetProportions(ByVal _Prop As Double)
            NoProp = False
            mProp = _Prop
            ' The first branch keeps the width and changes the height, but only if the new bottom
            ' edge stays inside the background.
            If pbTop.Top + pbTop.Width / mProp + pbBottom.Height < BckGrndSize.Height Then
                pbLeft.Height = pbTop.Width / mProp
                pbRight.Height = pbLeft.Height
                pbBottom.Top = pbTop.Top + pbRight.Height
            Else
                pbTop.Width = pbLeft.Height * mProp
                pbBottom.Width = pbTop.Width
                pbRight.Left = pbLeft.Left + pbTop.Width - pbRight.Width
            End If
            ' The handles are moved only while the frame is shown; a hidden frame gets its handles
            ' placed the next time SetCornersVisible runs.
            If Visible = True Then SetCornersVisible()
        End Sub
        Public Sub RemoveProportions()
            ' The ratio in mProp is kept, and only NoProp changes.
            NoProp = True
            If Visible = True Then SetCornersVisible()
        End Sub
        ''' <summary>
        ''' One handler serves all eight handles through its Handles clause; sender identifies which
        ''' handle was pressed.
        ''' </summary>
        Private Sub pbCorner_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCornerT.MouseDown, pbCornerB.MouseDown, pbCornerL.MouseDown, pbCornerR.MouseDown, pbCornerBR.MouseDown, pbCornerBL.MouseDown, pbCornerTR.MouseDown, pbCornerTL.MouseDown
            ' e.X and e.Y are relative to the pressed handle, not to the background. All handles
            ' are hidden before StartMove is raised.
            prev_X = e.X : prev_Y = e.Y
            SetCornersUnvisible()
            RaiseEvent StartMove()
        End Sub
    End Class

End Class
