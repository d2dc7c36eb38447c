' Keeps one picture frame on a page: where it sits, how it is shaped, rotated and flipped, which
' part of a loaded image it shows, and any glow, shadow, frame, effect and print-quality warning
' attached to it. Each paint call takes a zoom ratio w / pW, turns model coordinates into screen
' coordinates, and layers back colour, glow, shadow, clipped image, frame and selection outline.
' The shape is rebuilt into the one shared GraphicsPath by every draw method before use. Loading a
' file (SetImage or InitImage) fills the original bitmap, then RefreshCropSize places it in the
' frame and RefreshEffects builds the scaled effect copy that painting uses. Glow and shadow
' bitmaps are created lazily at paint time and are dropped whenever their source or colour
' changes.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports WelmeLix.Module1

''' <summary>
''' Positions, sizes and crop values are kept in page model units and are only divided by the zoom
''' ratio while painting. Index 0 is treated differently in several places: its shape, frame, shadow
''' colour and locks cannot be changed through the setters below, and the SetCursor resize and move
''' hot zones only apply to controls with Index &gt; 0.
''' </summary>
Public Class TemplateControl
    Inherits PageSimpleControl
    ''' <summary>
    ''' Glow image cache, built on first paint from the effect bitmap and released by SetGlowColor,
    ''' RefreshEffects and SetImage so that the next paint rebuilds it.
    ''' </summary>
    Protected m_glowBMP As Bitmap = Nothing
    Protected m_shadowType As TemplatesShadow = TemplatesShadow.None
    ''' <summary>
    ''' Shadow image cache with the same lifetime as m_glowBMP, rebuilt on paint after
    ''' SetShadowColor, RefreshEffects or SetImage clears it.
    ''' </summary>
    Protected m_shadowBMP As Bitmap = Nothing
    Protected m_shadowColor As Color = Color.Black
    ''' <summary>
    ''' A fully transparent black value means "no colour" for glow, back colour and frame throughout
    ''' this class. Color.Equals also compares the known-colour identity, so Color.Transparent does
    ''' not match this value and would be treated as a real colour.
    ''' </summary>
    Protected m_glowColor As Color = Color.FromArgb(0, 0, 0, 0)
    Protected m_glowFrame As Color = Color.FromArgb(0, 0, 0, 0)
    Protected m_3D As Boolean = False
    Protected m_fileName As String = String.Empty
    ''' <summary>
    ''' Copy of the loaded image resized to 1.4 times the crop size with the current effect applied;
    ''' this is what gets painted. When it is Nothing, the paint path shows either nothing or the
    ''' file-not-found box.
    ''' </summary>
    Protected m_fileNameBMP As Bitmap = Nothing
    ''' <summary>
    ''' Original bitmap as read from disk. It is the source for every rebuild of m_fileNameBMP and
    ''' the reference for aspect ratio and orientation. It is disposed and replaced on each SetImage
    ''' or InitImage.
    ''' </summary>
    Protected m_fileNameBMPSave As Bitmap = Nothing
    Protected m_imageView As TemplatesImageView = TemplatesImageView.Crop
    ''' <summary>
    ''' Stored as a plain Integer and passed straight to ImageFunctions.MakeEffect; GetEffectsType
    ''' hands it back as TemplateEffectsType.
    ''' </summary>
    Protected m_effectsType As Integer = 0
    Protected m_shapeType As TemplatesShape = TemplatesShape.Rectangle
    Protected m_frameSize As Integer = 0
    Protected m_frameColor As Color = Color.FromArgb(0, 0, 0, 0)
    Protected m_flip As TemplatesImageFlip = TemplatesImageFlip.None
    ''' <summary>
    ''' Crop rectangle of the image relative to the frame's top-left corner, in model units. In Crop
    ''' view the offsets are usually zero or negative and the size is at least the frame size, so
    ''' the image overflows the frame and is clipped to the shape.
    ''' </summary>
    Protected mCropX As Single
    Protected mCropY As Single
    Protected mCropWidth As Single
    Protected mCropHeight As Single

    ''' <summary>
    ''' Shared path reused by every draw method: each one calls Reset and rebuilds the shape, so the
    ''' path holds only the outline from the most recent draw call.
    ''' </summary>
    Private mShape As New GraphicsPath
    Private mPen As New Pen(Color.Blue, 1)
    ''' <summary>
    ''' Its colour is assigned from m_frameColor here and again in SetFrame; its width is set on
    ''' every image draw from m_frameSize and the zoom ratio.
    ''' </summary>
    Private mFramePen As New Pen(m_frameColor)
    ''' <summary>
    ''' Print resolution used by the low-quality test in DrawImageRotatedAroundCenter. resX = -1
    ''' marks the quality as unknown.
    ''' </summary>
    Private resX As Single
    Private resY As Single
    ''' <summary>
    ''' 0 = fine, 1 = low, 2 = very low, -1 = unknown. It is written while the image is drawn and
    ''' read by GetFlagLowres, so it reflects the most recent paint.
    ''' </summary>
    Private flagLowres As Integer = 0

    ''' <summary>
    ''' Restores a frame from a saved TemplateProperty. The file name is not read here, so the
    ''' picture is attached afterwards through SetImage or InitImage.
    ''' </summary>
    Public Sub New(ByVal t As TemplateProperty)
        MyBase.New(t.ID, t.PageIndex, t.Index, t.X, t.Y, t.Width, t.Height)
        m_imageView = t.ImageView
        m_shadowType = t.ShadowType
        m_shadowColor = t.ShadowColor
        m_glowColor = t.GlowColor
        m_glowFrame = t.GlowFrame
        m_3D = t.D3
        m_superGloss = t.SuperGloss
        m_effectsType = t.EffectsType

        m_backColor = t.BackColor
        m_shapeType = t.ShapeType
        m_frameSize = t.FrameSize
        m_frameColor = t.FrameColor
        m_rotateAngle = t.RotateAngle
        m_flip = t.Flip
        mCropX = t.CropX
        mCropY = t.CropY
        mCropWidth = t.CropWidth
        mCropHeight = t.CropHeight
        ' Inset alignment keeps the frame stroke inside the shape outline, so a thick frame covers
        ' the image edge and does not spill past the clip region.
        mFramePen.Alignment = PenAlignment.Inset
        ' Lock settings are restored only for controls with a positive index; index 0 keeps the
        ' base class defaults.
        If t.Index > 0 Then
            SetLockProportionType(t.LockProportionType)
            SetLockType(t.LockType)
        End If
    End Sub

    'Rectangle, Oval, RoundedRectangle, Heart, Diamond, Star
    Public Property ShapeType() As TemplatesShape
        Get
            Return m_shapeType
        End Get
        Set(ByVal value As TemplatesShape)
            ' Index 0 keeps its shape, and negative enum values are ignored rather than stored.
            If Index = 0 Then Return
            If value < 0 Then Return
            m_shapeType = value
        End Set
    End Property

    Public Sub SetFlip(ByVal f As TemplatesImageFlip)
        m_flip = f
    End Sub
    Public Function GetFlip() As TemplatesImageFlip
        Return m_flip
    End Function

    ''' <summary>
    ''' Picks the mouse cursor for a point and returns a mode code. C returns 12, M returns 9 and R
    ''' returns 11 (R only when Index &gt; 0). Otherwise corner zones return 1 to 4 clockwise from
    ''' top-left, edge midpoints return 5 to 8 clockwise from top, the rest of the frame returns 10,
    ''' and the outside returns 0. It also sets rotateManualFlag, which the outline drawing reads.
    ''' </summary>
    Public Function SetCursor(ByRef c As Control, ByRef rect As Rectangle, ByRef pont As Point, ByVal k As Keys) As Integer
        SetCursor = 0

        ' Alt is masked out, so C and Alt+C both match. Any other modifier such as Shift or
        ' Control makes the comparison fail.
        If (k And (Not Keys.Alt)) = Keys.C Then
            ' Static locals load each cursor from the assembly's embedded resources once and share
            ' it across all instances and calls.
            Static mChangeCursor As New Cursor(Me.GetType(), "ChangeImages.CUR")
            c.Cursor = mChangeCursor
            Return 12
        End If
        If (k And (Not Keys.Alt)) = Keys.M Then
            Static mGrabCursor As New Cursor(Me.GetType(), "grabbing.cur")
            c.Cursor = mGrabCursor
            Return 9
        End If

        ' The C and M checks above run for every index; resize, rotate and move zones exist only
        ' for Index > 0.
        If Index > 0 Then
            If (k And (Not Keys.Alt)) = Keys.R Then
                Static mRotateCursor As New Cursor(Me.GetType(), "ROTATE.CUR")
                c.Cursor = mRotateCursor
                rotateManualFlag = True
                Return 11
            Else
                rotateManualFlag = False
                ' Eight 20x20 hot zones sit on the corners and edge midpoints of the unrotated
                ' frame. For rect (0,0,200,100), zone 4 spans x 90..110 at the top edge, because
                ' (200 - 20) / 2 = 90.
                Dim reg0 = New Region(New Rectangle(rect.X, rect.Y, 20, 20))
                Dim reg1 = New Region(New Rectangle(rect.X + rect.Width - 20, rect.Y, 20, 20))
                Dim reg2 = New Region(New Rectangle(rect.X + rect.Width - 20, rect.Y + rect.Height - 20, 20, 20))
                Dim reg3 = New Region(New Rectangle(rect.X, rect.Y + rect.Height - 20, 20, 20))
                Dim reg4 = New Region(New Rectangle(rect.X + (rect.Width - 20) / 2, rect.Y, 20, 20))
                Dim reg5 = New Region(New Rectangle(rect.X + rect.Width - 20, rect.Y + (rect.Height - 20) / 2, 20, 20))
                Dim reg6 = New Region(New Rectangle(rect.X + (rect.Width - 20) / 2, rect.Y + rect.Height - 20, 20, 20))
                Dim reg7 = New Region(New Rectangle(rect.X, rect.Y + (rect.Height - 20) / 2, 20, 20))
                Dim regROT = New Region(rect)
                ' Every zone is rotated about the frame centre by the same angle used for drawing,
                ' so the hit tests follow the visibly rotated handles.
                Dim mMatrix = New Matrix
                mMatrix.RotateAt(m_rotateAngle, New PointF(rect.X + rect.Width / 2, rect.Y + rect.Height / 2))
                reg0.Transform(mMatrix)
                reg1.Transform(mMatrix)
                reg2.Transform(mMatrix)
                reg3.Transform(mMatrix)
                reg4.Transform(mMatrix)
                reg5.Transform(mMatrix)
                reg6.Transform(mMatrix)
                reg7.Transform(mMatrix)
                regROT.Transform(mMatrix)
                ' The tests run in this order, so corners win over edge midpoints where they
                ' overlap on small frames, and the whole-frame move zone is checked last.
                If reg0.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeNWSE
                    SetCursor = 1
                ElseIf reg1.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeNESW
                    SetCursor = 2
                ElseIf reg2.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeNWSE
                    SetCursor = 3
                ElseIf reg3.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeNESW
                    SetCursor = 4
                ElseIf reg4.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeNS
                    SetCursor = 5
                ElseIf reg5.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeWE
                    SetCursor = 6
                ElseIf reg6.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeNS
                    SetCursor = 7
                ElseIf reg7.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeWE
                    SetCursor = 8
                ElseIf regROT.IsVisible(pont) Then
                    c.Cursor = Cursors.SizeAll
                    SetCursor = 10
                Else
                    c.Cursor = Cursors.Arrow
                End If
                ' Regions and the matrix are GDI+ objects, so they are released on every pass
                ' through this branch.
                reg0.Dispose()
                reg1.Dispose()
                reg2.Dispose()
                reg3.Dispose()
                reg4.Dispose()
                reg5.Dispose()
                reg6.Dispose()
                reg7.Dispose()
                regROT.Dispose()
                mMatrix.Dispose()
            End If
        Else
            ' Index 0 always gets the arrow here and returns 0.
            c.Cursor = Cursors.Arrow
        End If

    End Function

    ''' <summary>
    ''' Compares the original image's pixel size, or the frame size when no image is loaded. A
    ''' square counts as vertical.
    ''' </summary>
    Public Function IsVertical() As Boolean
        If m_fileNameBMPSave Is Nothing Then
            Return Me.mHeight >= Me.mWidth
        End If
        Return (m_fileNameBMPSave.Height >= m_fileNameBMPSave.Width)
    End Function

    ''' <summary>
    ''' Returns an empty string when warnings are off or the last paint found the quality acceptable
    ''' (flagLowres 0). The text passes through TRE.
    ''' </summary>
    Public Function GetFlagLowres() As String
        Dim s As String = ""
        If flagLowresWarning = True Then
            If flagLowres = 1 Then
                s = TRE("Low print quality")
            ElseIf flagLowres = 2 Then
                s = TRE("Very low print quality")
            ElseIf flagLowres = -1 Then
                s = TRE("Cannot define print quality")
            End If
        End If
        Return (s)
    End Function

    ''' <summary>
    ''' Fills the rotated frame rectangle white and prints the missing file name in red, centred,
    ''' under the same rotation as the picture would have.
    ''' </summary>
    Private Sub DrawImageError(ByVal g As Graphics, ByVal tX As Single, ByVal tY As Single, ByVal tW As Single, ByVal tH As Single)
        Dim mMatrix As New Matrix
        mMatrix.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))
        g.Transform = mMatrix
        ' The format object is shared by all instances; its alignment is set again on every call.
        Static mStringFormat As New StringFormat
        mStringFormat.Alignment = StringAlignment.Center
        mStringFormat.LineAlignment = StringAlignment.Center
        g.FillRectangle(Brushes.White, New RectangleF(tX, tY, tW, tH))
        g.DrawString(TRE("File") & "  " & m_fileName & "  " & TRE("not Found!"), _
                        SystemFonts.DefaultFont, Brushes.Red, New RectangleF(tX, tY, tW, tH), mStringFormat)
        mMatrix.Dispose()
        mMatrix = Nothing
        g.ResetTransform()
    End Sub

    ''' <summary>
    ''' Draws the frame outline in the current shape. It uses a dashed red pen when the frame is
    ''' selected and a solid blue one otherwise. It then adds either the rotation marker (after
    ''' SetCursor chose R) or twelve green handle ticks when the frame is selected. The mPen
    ''' parameter hides the field of the same name.
    ''' </summary>
    Private Sub DrawTemplateRotatedAroundCenter(ByRef mPen As Pen, ByVal g As Graphics, _
                                       ByVal tX As Single, ByVal tY As Single, _
                                       ByVal tW As Single, ByVal tH As Single)
        ' The corner pen is static and shared; its caps are set again each call.
        Static mCornerPen As New Pen(Color.ForestGreen, 5)
        mCornerPen.StartCap = LineCap.Round
        mCornerPen.EndCap = LineCap.Round
        If m_selected Then
            mPen.DashStyle = Drawing2D.DashStyle.Dash
            mPen.Color = Color.Red
        Else
            mPen.DashStyle = Drawing2D.DashStyle.Solid
            mPen.Color = Color.Blue
        End If
        Dim mMatrix As New Matrix
        mMatrix.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))
        g.Transform = mMatrix
        ' The graphics transform rotates the frame here, so the path is built unrotated in screen
        ' coordinates.
        mShape.Reset()
        Select Case m_shapeType
            Case TemplatesShape.Rectangle
                mShape.AddRectangle(New RectangleF(tX, tY, tW, tH))
            Case TemplatesShape.Oval
                mShape.AddEllipse(tX, tY, tW, tH)
            Case TemplatesShape.RoundedRectangle
                ' Rounded rectangle and star are defined in a 100x100 square and scaled to the
                ' frame. The 30-unit arc diameter therefore scales with it: a 200x100 frame gets
                ' 60x30 elliptical corners.
                Dim mArc As Single = 30
                mShape.AddArc(0, 0, mArc, mArc, 180, 90)
                mShape.AddArc(100 - mArc, 0, mArc, mArc, 270, 90)
                mShape.AddArc(100 - mArc, 100 - mArc, mArc, mArc, 0, 90)
                mShape.AddArc(0, 100 - mArc, mArc, mArc, 90, 90)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
            Case TemplatesShape.Heart
                ' The outline comes from the glyph of "w" in this symbol font at em size 1, then
                ' gets normalised to the frame by its own bounds.
                Dim ff As New FontFamily("Bookshelf Symbol 7")
                Dim sf As New StringFormat()
                mShape.AddString("w", ff, CInt(FontStyle.Regular), 1.0F, New PointF(0, 0), sf)
                sf.Dispose()
                ff.Dispose()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                ' Translate to the origin first, then scale (Append), then move to tX,tY. With
                ' bounds 0.1..0.9 wide and tW = 200, the glyph is shifted by -0.1 and scaled by
                ' 250, so it spans exactly tX..tX+200.
                Dim bounds As RectangleF = mShape.GetBounds()
                mScaleMatrix.Translate(-bounds.Left, -bounds.Top)
                mScaleMatrix.Scale(tW / bounds.Width, tH / bounds.Height, MatrixOrder.Append)
                mScaleMatrix.Translate(tX, tY, MatrixOrder.Append)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
            Case TemplatesShape.Diamond
                ' On Single values, \ rounds each operand to a whole number before dividing, so
                ' midpoints snap to whole units: tW = 75 gives 75 \ 2 = 37, not 37.5.
                mShape.AddLine(tX, tY + tH \ 2, tX + tW \ 2, tY)
                mShape.AddLine(tX + tW \ 2, tY, tX + tW, tY + tH \ 2)
                mShape.AddLine(tX + tW, tY + tH \ 2, tX + tW \ 2, tY + tH)
                mShape.AddLine(tX + tW \ 2, tY + tH, tX, tY + tH \ 2)
            Case TemplatesShape.Star
                ' Each AddLine in the same figure is joined to the previous end point, so these
                ' eight segments form a closed 16-point star outline.
                mShape.AddLine(50, 0, 65, 15)
                mShape.AddLine(85, 15, 85, 35)
                mShape.AddLine(100, 50, 85, 65)
                mShape.AddLine(85, 85, 65, 85)
                mShape.AddLine(50, 100, 35, 85)
                mShape.AddLine(15, 85, 15, 65)
                mShape.AddLine(0, 50, 15, 35)
                mShape.AddLine(15, 15, 35, 15)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix1 As New Drawing2D.Matrix()
                mScaleMatrix1.Translate(tX, tY)
                mScaleMatrix1.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix1)
                mScaleMatrix1.Dispose()
        End Select
        ' Any exception from DrawPath, for example on a degenerate path, is swallowed, so painting
        ' continues with the markers below.
        Try
            g.DrawPath(mPen, mShape)
        Catch ex As Exception
        End Try
        ' rotateManualFlag is set by SetCursor when R is held. It draws a green and white dot near
        ' the top centre instead of the selection handles.
        If rotateManualFlag Then
            g.FillEllipse(Brushes.ForestGreen, tX + (tW - 10) / 2, tY + 4, 10, 10)
            g.FillEllipse(Brushes.White, tX + (tW - 6) / 2, tY + 6, 6, 6)
        ElseIf m_selected Then
            ' Insets by half of the 5-pixel corner pen so the round-capped ticks stay inside the
            ' frame. The ticks are 20-unit L shapes at the corners and 20-unit bars centred on
            ' each edge.
            tX = tX + 2.5
            tY = tY + 2.5
            tW -= 5
            tH -= 5
            g.DrawLine(mCornerPen, tX, tY + 20, tX, tY)
            g.DrawLine(mCornerPen, tX, tY, tX + 20, tY)
            g.DrawLine(mCornerPen, tX + tW - 20, tY, tX + tW, tY)
            g.DrawLine(mCornerPen, tX + tW, tY, tX + tW, tY + 20)
            g.DrawLine(mCornerPen, tX + tW, tY + tH - 20, tX + tW, tY + tH)
            g.DrawLine(mCornerPen, tX + tW, tY + tH, tX + tW - 20, tY + tH)
            g.DrawLine(mCornerPen, tX + 20, tY + tH, tX, tY + tH)
            g.DrawLine(mCornerPen, tX, tY + tH, tX, tY + tH - 20)
            g.DrawLine(mCornerPen, tX + tW / 2 - 10, tY, tX + tW / 2 + 10, tY)
            g.DrawLine(mCornerPen, tX + tW, tY + tH / 2 - 10, tX + tW, tY + tH / 2 + 10)
            g.DrawLine(mCornerPen, tX + tW / 2 - 10, tY + tH, tX + tW / 2 + 10, tY + tH)
            g.DrawLine(mCornerPen, tX, tY + tH / 2 - 10, tX, tY + tH / 2 + 10)
        End If
        mMatrix.Dispose()
        mMatrix = Nothing
        g.ResetTransform()
    End Sub

    ''' <summary>
    ''' Paints the image inside the frame shape. The path is rotated into place and used as the
    ''' clip, then the graphics transform gets rotation plus optional mirroring, and the image is
    ''' drawn at the crop rectangle offset from tX,tY. After that it draws the 3D and SG labels,
    ''' evaluates the low-resolution warning and strokes the frame. sX is the zoom ratio used to
    ''' scale the frame width.
    ''' </summary>
    Private Sub DrawImageRotatedAroundCenter(ByVal g As Graphics, ByRef img As Bitmap, _
                                       ByVal tX As Single, ByVal tY As Single, _
                                       ByVal tW As Single, ByVal tH As Single, _
                                       ByVal clipX As Single, ByVal clipY As Single, _
                                       ByVal clipW As Single, ByVal clipH As Single, ByVal sX As Single)

        Dim mMatrix As New Matrix
        ' Static font for the "3D" and "SG" labels, shared by all instances.
        Static mTestFont As New Font(FontFamily.GenericSerif, 20, FontStyle.Bold Or FontStyle.Italic)
        mMatrix.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))
        mShape.Reset()
        Select Case m_shapeType
            Case TemplatesShape.Rectangle
                mShape.AddRectangle(New RectangleF(tX, tY, tW, tH))
            Case TemplatesShape.Oval
                mShape.AddEllipse(tX, tY, tW, tH)
            Case TemplatesShape.RoundedRectangle
                Dim mArc As Single = 30
                mShape.AddArc(0, 0, mArc, mArc, 180, 90)
                mShape.AddArc(100 - mArc, 0, mArc, mArc, 270, 90)
                mShape.AddArc(100 - mArc, 100 - mArc, mArc, mArc, 0, 90)
                mShape.AddArc(0, 100 - mArc, mArc, mArc, 90, 90)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
            Case TemplatesShape.Heart
                Dim ff As New FontFamily("Bookshelf Symbol 7")
                mShape.AddString("w", ff, CInt(FontStyle.Regular), 1.0F, New PointF(0, 0), New StringFormat())
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                Dim bounds As RectangleF = mShape.GetBounds()
                mScaleMatrix.Translate(-bounds.Left, -bounds.Top)
                mScaleMatrix.Scale(tW / bounds.Width, tH / bounds.Height, MatrixOrder.Append)
                mScaleMatrix.Translate(tX, tY, MatrixOrder.Append)
                mShape.Transform(mScaleMatrix)
            Case TemplatesShape.Diamond
                mShape.AddLine(tX, tY + tH \ 2, tX + tW \ 2, tY)
                mShape.AddLine(tX + tW \ 2, tY, tX + tW, tY + tH \ 2)
                mShape.AddLine(tX + tW, tY + tH \ 2, tX + tW \ 2, tY + tH)
                mShape.AddLine(tX + tW \ 2, tY + tH, tX, tY + tH \ 2)
            Case TemplatesShape.Star
                mShape.AddLine(50, 0, 65, 15)
                mShape.AddLine(85, 15, 85, 35)
                mShape.AddLine(100, 50, 85, 65)
                mShape.AddLine(85, 85, 65, 85)
                mShape.AddLine(50, 100, 35, 85)
                mShape.AddLine(15, 85, 15, 65)
                mShape.AddLine(0, 50, 15, 35)
                mShape.AddLine(15, 15, 35, 15)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
        End Select
        ' Here the path itself is rotated, not the graphics, so the clip region matches the
        ' rotated frame before the flip is added to the matrix.
        mShape.Transform(mMatrix)
        ' The clip is set before the flip is applied, so mirroring changes only the image and
        ' never the clip shape.
        g.SetClip(mShape)
        ' Multiply prepends by default, so the mirror is applied before the rotation. Each flip
        ' matrix reflects across the frame centre line: with tX = 10 and tW = 100, x' = -x + 120,
        ' mapping 10 to 110 and 110 to 10.
        Select Case m_flip
            Case TemplatesImageFlip.FlipX
                mMatrix.Multiply(New Matrix(-1, 0, 0, 1, tX + tX + tW, 0))
            Case TemplatesImageFlip.FlipY
                mMatrix.Multiply(New Matrix(1, 0, 0, -1, 0, tY + tY + tH))
            Case TemplatesImageFlip.FlipXY
                mMatrix.Multiply(New Matrix(-1, 0, 0, -1, tX + tX + tW, tY + tY + tH))
        End Select
        ' Only the image and the labels are drawn under rotation and flip.
        g.Transform = mMatrix
        ' clipX/clipY are usually zero or negative in Crop view, so the image starts left of or
        ' above the frame and the overflow is cut off by the clip.
        g.DrawImage(img, tX + clipX, tY + clipY, clipW, clipH)
        If m_3D Then
            g.DrawString("3D", mTestFont, Brushes.SandyBrown, tX + tW / 2, tY + tH / 2)
        End If
        If m_superGloss Then
            g.DrawString("SG", mTestFont, Brushes.SeaGreen, tX + tW / 2 - 60, tY + tH / 2)
        End If
        ' The transform is reset to identity so the warning icons and the frame path are drawn in
        ' screen coordinates. The path was already rotated above, so the frame still lines up.
        mMatrix.Reset()
        g.Transform = mMatrix
        ' Warns when the crop, in model units, is large relative to the image resolution. With
        ' resX = 3000, a crop width over 600 (0.2 x 3000) gives the error icon and flag 2, and
        ' over 525 (0.175 x 3000) gives the warning icon and flag 1.
        If flagLowresWarning Then
            If resX = -1 Then
                flagLowres = -1
            ElseIf mCropWidth > resX * 0.2 OrElse mCropHeight > resY * 0.2 Then
                g.DrawIcon(SystemIcons.Error, New Rectangle(CInt(tX + (tW - SystemIcons.Error.Width) / 2), CInt(tY + (tH - SystemIcons.Error.Height) / 2), 25, 25))
                flagLowres = 2
            ElseIf mCropWidth > resX * 0.175 OrElse mCropHeight > resY * 0.175 Then
                g.DrawIcon(SystemIcons.Warning, New Rectangle(CInt(tX + (tW - SystemIcons.Warning.Width) / 2), CInt(tY + (tH - SystemIcons.Warning.Height) / 2), 25, 25))
                flagLowres = 1
            Else
                flagLowres = 0
            End If
        End If
        ' Dividing by the zoom ratio keeps the frame the same width in model units: a size of 10
        ' at zx = 2 gives a 5-pixel pen.
        If m_frameSize > 0 Then
            mFramePen.Width = CSng(m_frameSize / sX)
            g.DrawPath(mFramePen, mShape)
        End If
        mMatrix.Dispose()
        mMatrix = Nothing
        g.ResetClip()
        g.ResetTransform()
    End Sub

    ''' <summary>
    ''' Draws a glow or shadow bitmap stretched over the given rectangle, clipped to the rotated
    ''' shape. Unlike the main image, no flip or crop offset is applied.
    ''' </summary>
    Private Sub DrawImageShadowRotatedAroundCenter(ByVal g As Graphics, ByRef img As Bitmap, _
                                               ByVal tX As Single, ByVal tY As Single, _
                                               ByVal tW As Single, ByVal tH As Single)

        Dim mMatrix As New Matrix
        mMatrix.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))
        mShape.Reset()
        Select Case m_shapeType
            Case TemplatesShape.Rectangle
                mShape.AddRectangle(New RectangleF(tX, tY, tW, tH))
            Case TemplatesShape.Oval
                mShape.AddEllipse(tX, tY, tW, tH)
            Case TemplatesShape.RoundedRectangle
                Dim mArc As Single = 30
                mShape.AddArc(0, 0, mArc, mArc, 180, 90)
                mShape.AddArc(100 - mArc, 0, mArc, mArc, 270, 90)
                mShape.AddArc(100 - mArc, 100 - mArc, mArc, mArc, 0, 90)
                mShape.AddArc(0, 100 - mArc, mArc, mArc, 90, 90)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
            Case TemplatesShape.Heart
                Dim ff As New FontFamily("Bookshelf Symbol 7")
                mShape.AddString("w", ff, CInt(FontStyle.Regular), 1.0F, New PointF(0, 0), New StringFormat())
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                Dim bounds As RectangleF = mShape.GetBounds()
                mScaleMatrix.Translate(-bounds.Left, -bounds.Top)
                mScaleMatrix.Scale(tW / bounds.Width, tH / bounds.Height, MatrixOrder.Append)
                mScaleMatrix.Translate(tX, tY, MatrixOrder.Append)
                mShape.Transform(mScaleMatrix)
            Case TemplatesShape.Diamond
                mShape.AddLine(tX, tY + tH \ 2, tX + tW \ 2, tY)
                mShape.AddLine(tX + tW \ 2, tY, tX + tW, tY + tH \ 2)
                mShape.AddLine(tX + tW, tY + tH \ 2, tX + tW \ 2, tY + tH)
                mShape.AddLine(tX + tW \ 2, tY + tH, tX, tY + tH \ 2)
            Case TemplatesShape.Star
                mShape.AddLine(50, 0, 65, 15)
                mShape.AddLine(85, 15, 85, 35)
                mShape.AddLine(100, 50, 85, 65)
                mShape.AddLine(85, 85, 65, 85)
                mShape.AddLine(50, 100, 35, 85)
                mShape.AddLine(15, 85, 15, 65)
                mShape.AddLine(0, 50, 15, 35)
                mShape.AddLine(15, 15, 35, 15)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
        End Select
        mShape.Transform(mMatrix)
        g.SetClip(mShape)
        g.Transform = mMatrix
        g.DrawImage(img, tX, tY, tW, tH)
        mMatrix.Dispose()
        mMatrix = Nothing
        g.ResetClip()
        g.ResetTransform()
    End Sub

    ''' <summary>
    ''' Fills the shape with the back-colour brush. The path is transformed directly and the
    ''' graphics transform is never set, so no reset is needed afterwards. The clip is not changed
    ''' either.
    ''' </summary>
    Private Sub DrawBackColorRotatedAroundCenter(ByVal g As Graphics, _
                                   ByVal tX As Single, ByVal tY As Single, _
                                   ByVal tW As Single, ByVal tH As Single)

        Dim mMatrix As New Matrix
        mMatrix.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))
        mShape.Reset()
        Select Case m_shapeType
            Case TemplatesShape.Rectangle
                mShape.AddRectangle(New RectangleF(tX, tY, tW, tH))
            Case TemplatesShape.Oval
                mShape.AddEllipse(tX, tY, tW, tH)
            Case TemplatesShape.RoundedRectangle
                Dim mArc As Single = 30
                mShape.AddArc(0, 0, mArc, mArc, 180, 90)
                mShape.AddArc(100 - mArc, 0, mArc, mArc, 270, 90)
                mShape.AddArc(100 - mArc, 100 - mArc, mArc, mArc, 0, 90)
                mShape.AddArc(0, 100 - mArc, mArc, mArc, 90, 90)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
            Case TemplatesShape.Heart
                Dim ff As New FontFamily("Bookshelf Symbol 7")
                mShape.AddString("w", ff, CInt(FontStyle.Regular), 1.0F, New PointF(0, 0), New StringFormat())
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                Dim bounds As RectangleF = mShape.GetBounds()
                mScaleMatrix.Translate(-bounds.Left, -bounds.Top)
                mScaleMatrix.Scale(tW / bounds.Width, tH / bounds.Height, MatrixOrder.Append)
                mScaleMatrix.Translate(tX, tY, MatrixOrder.Append)
                mShape.Transform(mScaleMatrix)
            Case TemplatesShape.Diamond
                mShape.AddLine(tX, tY + tH \ 2, tX + tW \ 2, tY)
                mShape.AddLine(tX + tW \ 2, tY, tX + tW, tY + tH \ 2)
                mShape.AddLine(tX + tW, tY + tH \ 2, tX + tW \ 2, tY + tH)
                mShape.AddLine(tX + tW \ 2, tY + tH, tX, tY + tH \ 2)
            Case TemplatesShape.Star
                mShape.AddLine(50, 0, 65, 15)
                mShape.AddLine(85, 15, 85, 35)
                mShape.AddLine(100, 50, 85, 65)
                mShape.AddLine(85, 85, 65, 85)
                mShape.AddLine(50, 100, 35, 85)
                mShape.AddLine(15, 85, 15, 65)
                mShape.AddLine(0, 50, 15, 35)
                mShape.AddLine(15, 15, 35, 15)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
        End Select
        mShape.Transform(mMatrix)
        ' mBackBrush is used as it stands; this method does not derive it from m_backColor.
        g.FillPath(mBackBrush, mShape)
        mMatrix.Dispose()
        mMatrix = Nothing
    End Sub

    ''' <summary>
    ''' Main paint entry: back colour, then glow, then shadow, then image, each in a separate draw
    ''' so later layers cover earlier ones. The outline is added last unless the keys equal exactly
    ''' Shift. If no image is loaded and the named file is missing, an error box is drawn instead.
    ''' </summary>
    Public Overloads Overrides Sub DrawControl(ByVal k As Keys, ByRef e As PaintEventArgs, ByVal w As Single, ByVal h As Single, ByVal pW As Single, ByVal pH As Single, ByVal shift As Single)
        ' Zoom ratio of model units to screen pixels: w = 2000 over pW = 1000 gives zx = 2, so a
        ' 600-unit-wide frame is painted 300 pixels wide. shift is added to every x position.
        Dim zx As Single = w / pW
        Dim zy As Single = h / pH
        e.Graphics.CompositingQuality = CompositingQuality.HighSpeed
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim tW, tX, tY, tH As Single
        tW = Me.mWidth / zx
        tH = Me.mHeight / zy
        tX = Me.mX / zx
        tY = Me.mY / zy
        Dim cW, cX, cY, cH As Single
        ' Crop values are converted the same way and passed as offsets relative to the frame.
        cW = Me.mCropWidth / zx
        cH = Me.mCropHeight / zy
        cX = Me.mCropX / zx
        cY = Me.mCropY / zy
        ' The x position is rounded to a whole pixel for the back-colour fill only.
        If Not m_backColor.Equals(Color.FromArgb(0, 0, 0, 0)) Then
            DrawBackColorRotatedAroundCenter(e.Graphics, CInt(tX + shift), tY, tW, tH)
        End If
        If Not Me.m_fileNameBMP Is Nothing Then
            If Not m_glowColor.Equals(Color.FromArgb(0, 0, 0, 0)) Then
                ' The glow is created once from the effect bitmap, sized from pW and pH, and
                ' reused until a colour change, RefreshEffects or SetImage clears it.
                If m_glowBMP Is Nothing Then
                    m_glowBMP = ImageFunctions.GlowImageCreate(m_fileNameBMP, New Size(CInt(pW), CInt(pH)), m_glowColor)
                End If
                ' In Crop view the glow surrounds the frame. In the other views it surrounds the
                ' crop rectangle, which is where the fitted image actually lies. In both cases it
                ' extends 11 units on each side, so it is 22 units larger.
                If m_imageView = TemplatesImageView.Crop Then
                    DrawImageShadowRotatedAroundCenter(e.Graphics, m_glowBMP, tX + shift - 11, tY - 11, tW + 22, tH + 22)
                Else
                    DrawImageShadowRotatedAroundCenter(e.Graphics, m_glowBMP, tX + cX + shift - 11, tY + cY - 11, cW + 22, cH + 22)
                End If
            End If

            If Not m_shadowType = TemplatesShadow.None Then
                Dim shdx, shdy As Single
                ' Frames smaller than 80 in either dimension get an 8-unit shadow offset instead
                ' of 11.
                If (Me.Width < 80 OrElse Me.Height < 80) Then
                    shdx = 8
                    shdy = 8
                Else
                    shdx = 11
                    shdy = 11
                End If
                Dim shw As Single = 0
                Dim shh As Single = 0

                ' The offsets start as bottom-right (+x, +y) and are negated per direction. Center
                ' makes the shadow 2 x offset larger and shifts it back by the offset, so with 11
                ' it is 22 units bigger and evenly centred behind the image.
                Select Case m_shadowType
                    Case TemplatesShadow.TopRight
                        shdy *= -1
                    Case TemplatesShadow.TopLeft
                        shdx *= -1
                        shdy *= -1
                    Case TemplatesShadow.Center
                        shw = shdx * 2
                        shh = shdy * 2
                        shdx *= -1
                        shdy *= -1
                    Case TemplatesShadow.BottomRight
                    Case TemplatesShadow.BottomLeft
                        shdx *= -1
                End Select

                If m_shadowBMP Is Nothing Then
                    m_shadowBMP = ImageFunctions.ShadowImageCreate(m_fileNameBMP, New Size(CInt(pW), CInt(pH)), m_shadowColor)
                End If
                If m_imageView = TemplatesImageView.Crop Then
                    DrawImageShadowRotatedAroundCenter(e.Graphics, m_shadowBMP, tX + shift + shdx, tY + shdy, tW + shw, tH + shh)
                Else
                    DrawImageShadowRotatedAroundCenter(e.Graphics, m_shadowBMP, tX + cX + shift + shdx, tY + cY + shdy, cW + shw, cH + shh)
                End If
            End If
            ' zx is passed as sX so the frame width scales with zoom.
            DrawImageRotatedAroundCenter(e.Graphics, m_fileNameBMP, tX + shift, tY, tW, tH, cX, cY, cW, cH, zx)
        Else
            ' An empty file name draws nothing. A named file that is missing on disk gets the
            ' error box. A file that exists but failed to load also draws nothing.
            If m_fileName.Length > 0 Then
                If Not IO.File.Exists(m_fileName) Then
                    DrawImageError(e.Graphics, tX + shift, tY, tW, tH)
                End If
            End If
        End If
        ' Holding Shift alone hides the outline and handles.
        If Not k = Keys.Shift Then
            DrawTemplateRotatedAroundCenter(mPen, e.Graphics, tX + shift, tY, tW, tH)
        End If
    End Sub

    ''' <summary>
    ''' Paints the frame as a background layer without rotation-aware fills. The area is first
    ''' filled with white or the back brush when an image is present, then the image is drawn.
    ''' Without an image it shows the back brush or, when there is no back colour, the supplied page
    ''' background image.
    ''' </summary>
    Public Sub DrawBackgroundControl(ByVal k As Keys, ByRef e As PaintEventArgs, ByVal w As Single, ByVal h As Single, ByVal pW As Single, ByVal pH As Single, ByVal shift As Single, ByRef pgeBackImage As Bitmap)
        Dim zx As Single = w / pW
        Dim zy As Single = h / pH
        Dim tW, tX, tY, tH As Single
        tW = Me.mWidth / zx
        tH = Me.mHeight / zy
        tX = Me.mX / zx
        tY = Me.mY / zy

        Dim cW, cX, cY, cH As Single
        cW = Me.mCropWidth / zx
        cH = Me.mCropHeight / zy
        cX = Me.mCropX / zx
        cY = Me.mCropY / zy
        If Not Me.m_fileNameBMP Is Nothing Then
            If m_backColor.Equals(Color.FromArgb(0, 0, 0, 0)) Then
                e.Graphics.FillRectangle(Brushes.White, CInt(tX + shift), tY, tW, tH)
            Else
                e.Graphics.FillRectangle(mBackBrush, CInt(tX + shift), tY, tW, tH)
            End If
            DrawImageRotatedAroundCenter(e.Graphics, m_fileNameBMP, tX + shift, tY, tW, tH, cX, cY, cW, cH, zx)
        Else
            If Not m_backColor.Equals(Color.FromArgb(0, 0, 0, 0)) Then
                e.Graphics.FillRectangle(mBackBrush, tX + shift, tY, tW, tH)
                e.Graphics.ResetClip()
            Else
                e.Graphics.DrawImage(pgeBackImage, tX + shift, tY, tW, tH)
                e.Graphics.ResetClip()
            End If
        End If
        ' The grid rectangle starts at (shift, 0) with the frame's size, and the cells are 15
        ' model units converted by zoom: at zx = 1.5 they are 10 pixels.
        If flagGrid Then
            Dim g = New Rectangle(CInt(shift), 0, CInt(tW), CInt(tH))
            ControlPaint.DrawGrid(e.Graphics, g, New Size(CInt(15 / zx), CInt(15 / zy)), Color.FromArgb(250, 250, 250, 250))
        End If
        e.Graphics.ResetTransform()
    End Sub

    ''' <summary>
    ''' Paints the built-in test image through the same shape clip, rotation and flip as a real
    ''' image, but with no crop, effects, warnings or frame.
    ''' </summary>
    Public Sub DrawTestImage(ByVal k As Keys, ByRef e As PaintEventArgs, ByVal w As Single, ByVal h As Single, ByVal pW As Single, ByVal pH As Single, ByVal shift As Single)
        ' Loaded once from resources and shared by every instance.
        Static mTestImage As Bitmap = Global.WelmeLix.My.Resources.TestImage
        Dim zx As Single = w / pW
        Dim zy As Single = h / pH
        Dim tW, tX, tY, tH As Single

        tW = mWidth / zx
        tH = mHeight / zy
        ' Here shift is folded into tX before the rotation centre is computed, which matches
        ' DrawControl passing tX + shift.
        tX = mX / zx + shift
        tY = mY / zy
        Dim mMatrix As New Matrix
        mMatrix.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))
        mShape.Reset()
        Select Case m_shapeType
            Case TemplatesShape.Rectangle
                mShape.AddRectangle(New RectangleF(tX, tY, tW, tH))
            Case TemplatesShape.Oval
                mShape.AddEllipse(tX, tY, tW, tH)
            Case TemplatesShape.RoundedRectangle
                Dim mArc As Single = 30
                mShape.AddArc(0, 0, mArc, mArc, 180, 90)
                mShape.AddArc(100 - mArc, 0, mArc, mArc, 270, 90)
                mShape.AddArc(100 - mArc, 100 - mArc, mArc, mArc, 0, 90)
                mShape.AddArc(0, 100 - mArc, mArc, mArc, 90, 90)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
            Case TemplatesShape.Heart
                Dim ff As New FontFamily("Bookshelf Symbol 7")
                mShape.AddString("w", ff, CInt(FontStyle.Regular), 1.0F, New PointF(0, 0), New StringFormat())
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                Dim bounds As RectangleF = mShape.GetBounds()
                mScaleMatrix.Translate(-bounds.Left, -bounds.Top)
                mScaleMatrix.Scale(tW / bounds.Width, tH / bounds.Height, MatrixOrder.Append)
                mScaleMatrix.Translate(tX, tY, MatrixOrder.Append)
                mShape.Transform(mScaleMatrix)
            Case TemplatesShape.Diamond
                mShape.AddLine(tX, tY + tH \ 2, tX + tW \ 2, tY)
                mShape.AddLine(tX + tW \ 2, tY, tX + tW, tY + tH \ 2)
                mShape.AddLine(tX + tW, tY + tH \ 2, tX + tW \ 2, tY + tH)
                mShape.AddLine(tX + tW \ 2, tY + tH, tX, tY + tH \ 2)
            Case TemplatesShape.Star
                mShape.AddLine(50, 0, 65, 15)
                mShape.AddLine(85, 15, 85, 35)
                mShape.AddLine(100, 50, 85, 65)
                mShape.AddLine(85, 85, 65, 85)
                mShape.AddLine(50, 100, 35, 85)
                mShape.AddLine(15, 85, 15, 65)
                mShape.AddLine(0, 50, 15, 35)
                mShape.AddLine(15, 15, 35, 15)
                mShape.CloseFigure()
                'Scale to fit drawing rectangle
                Dim mScaleMatrix As New Drawing2D.Matrix()
                mScaleMatrix.Translate(tX, tY)
                mScaleMatrix.Scale(tW / 100.0, tH / 100.0)
                mShape.Transform(mScaleMatrix)
                mScaleMatrix.Dispose()
        End Select
        mShape.Transform(mMatrix)
        e.Graphics.SetClip(mShape)
        Select Case m_flip
            Case TemplatesImageFlip.FlipX
                mMatrix.Multiply(New Matrix(-1, 0, 0, 1, tX + tX + tW, 0))
            Case TemplatesImageFlip.FlipY
                mMatrix.Multiply(New Matrix(1, 0, 0, -1, 0, tY + tY + tH))
            Case TemplatesImageFlip.FlipXY
                mMatrix.Multiply(New Matrix(-1, 0, 0, -1, tX + tX + tW, tY + tY + tH))
        End Select
        e.Graphics.Transform = mMatrix
        e.Graphics.DrawImage(mTestImage, tX, tY, tW, tH)
        mMatrix.Dispose()
        mMatrix = Nothing
        e.Graphics.ResetClip()
        e.Graphics.ResetTransform()
    End Sub

    ''' <summary>
    ''' Draws only the back colour and the outline, again skipped when the keys equal exactly Shift.
    ''' </summary>
    Public Sub DrawTestRectangle(ByVal k As Keys, ByRef e As PaintEventArgs, ByVal w As Single, ByVal h As Single, ByVal pW As Single, ByVal pH As Single, ByVal shift As Single)
        Dim zx As Single = w / pW
        Dim zy As Single = h / pH
        Dim tW, tX, tY, tH As Single

        tW = Me.mWidth / zx
        tH = Me.mHeight / zy
        tX = Me.mX / zx
        tY = Me.mY / zy
        If Not m_backColor.Equals(Color.FromArgb(0, 0, 0, 0)) Then
            DrawBackColorRotatedAroundCenter(e.Graphics, CInt(tX + shift), tY, tW, tH)
        End If
        If Not k = Keys.Shift Then
            DrawTemplateRotatedAroundCenter(mPen, e.Graphics, tX + shift, tY, tW, tH)
        End If
    End Sub

    ''' <summary>
    ''' Fills the unrotated frame rectangle with a tiled texture from resources to show an empty
    ''' area.
    ''' </summary>
    Public Sub DrawTestBack(ByVal k As Keys, ByRef e As PaintEventArgs, ByVal w As Single, ByVal h As Single, ByVal pW As Single, ByVal pH As Single, ByVal shift As Single)
        ' The texture brush is created on first use and shared by every instance.
        Static mTextureBrush As New TextureBrush(Global.WelmeLix.My.Resources.TranspBckGrd, WrapMode.Tile)
        Dim zx As Single = w / pW
        Dim zy As Single = h / pH
        Dim tW, tX, tY, tH As Single

        tW = mWidth / zx
        tH = mHeight / zy
        tX = mX / zx
        tY = mY / zy

        e.Graphics.FillRectangle(mTextureBrush, CInt(tX + shift), tY, tW, tH)
    End Sub

    ''' <summary>
    ''' Draws the effect bitmap, or the page background when there is none, stretched over the
    ''' unrotated frame with no crop, then the optional grid.
    ''' </summary>
    Public Sub DrawTestBackground(ByVal k As Keys, ByRef e As PaintEventArgs, ByVal w As Single, ByVal h As Single, ByVal pW As Single, ByVal pH As Single, ByVal shift As Single, ByRef pgeBackImage As Bitmap)
        Dim zx As Single = w / pW
        Dim zy As Single = h / pH
        Dim tW, tX, tY, tH As Single
        tW = Me.mWidth / zx
        tH = Me.mHeight / zy
        tX = Me.mX / zx
        tY = Me.mY / zy

        Dim cW, cX, cY, cH As Single
        cW = Me.mCropWidth / zx
        cH = Me.mCropHeight / zy
        cX = Me.mCropX / zx
        cY = Me.mCropY / zy

        If Not Me.m_fileNameBMP Is Nothing Then
            e.Graphics.DrawImage(Me.m_fileNameBMP, tX + shift, tY, tW, tH)
        Else
            e.Graphics.DrawImage(pgeBackImage, tX + shift, tY, tW, tH)
            e.Graphics.ResetClip()
        End If
        If flagGrid Then
            Dim g = New Rectangle(CInt(shift), 0, CInt(tW), CInt(tH))
            ControlPaint.DrawGrid(e.Graphics, g, New Size(CInt(15 / zx), CInt(15 / zy)), Color.FromArgb(250, 250, 250, 250))
        End If
        e.Graphics.ResetTransform()
    End Sub

    ''' <summary>
    ''' Snapshot for saving, mirroring what the constructor reads back. FileName is included here
    ''' but only takes effect on load through SetImage or InitImage.
    ''' </summary>
    Public Overrides Function GetTemplateData() As Object
        Dim tD As New TemplateProperty
        tD.ID = GetID()
        tD.PageIndex = Me.PageIndex
        tD.Index = Me.Index
        tD.X = mX
        tD.Y = mY
        tD.Width = mWidth
        tD.Height = mHeight
        tD.CropX = mCropX
        tD.CropY = mCropY
        tD.CropWidth = mCropWidth
        tD.CropHeight = mCropHeight
        tD.ImageView = m_imageView
        tD.RotateAngle = m_rotateAngle
        tD.Flip = m_flip

        tD.BackColor = m_backColor
        tD.ShapeType = m_shapeType
        tD.FrameSize = m_frameSize
        tD.FrameColor = m_frameColor
        tD.EffectsType = m_effectsType
        tD.LockProportionType = GetLockProportionType()
        tD.LockType = GetLockType()

        tD.ShadowType = m_shadowType
        tD.ShadowColor = m_shadowColor
        tD.GlowColor = m_glowColor
        tD.GlowFrame = m_glowFrame
        tD.D3 = m_3D
        tD.SuperGloss = m_superGloss

        tD.FileName = m_fileName
        Return (tD)
    End Function

    ''' <summary>
    ''' Asks UndoFileName for the file before the current one and loads it only when the answer is
    ''' non-empty and differs under Equal. SetImage's own guards still apply.
    ''' </summary>
    Public Sub Undo()
        Dim s As String = UndoFileName(m_fileName)
        If s.Length > 0 Then
            If Not Equal(s, m_fileName) Then
                Me.SetImage(s)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as Undo in the other direction, using RedoFileName.
    ''' </summary>
    Public Sub Redo()
        Dim s As String = RedoFileName(m_fileName)
        If s.Length > 0 Then
            If Not Equal(s, m_fileName) Then
                Me.SetImage(s)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies saved crop values without recomputing them or rebuilding the effect bitmap. InitImage
    ''' can then load an image that keeps this crop.
    ''' </summary>
    Public Sub SetCropSize(ByVal t As TemplateProperty)
        mCropWidth = t.CropWidth
        mCropHeight = t.CropHeight
        mCropX = t.CropX
        mCropY = t.CropY
    End Sub

    ''' <summary>
    ''' Recomputes the crop rectangle from the original image's aspect ratio and the frame size for
    ''' the current view. It does nothing when no image is loaded. The effect bitmap is not rebuilt
    ''' here.
    ''' </summary>
    Public Sub RefreshCropSize()
        If m_fileNameBMPSave Is Nothing Then Return
        Dim hX As Single = m_fileNameBMPSave.Width
        Dim hY As Single = m_fileNameBMPSave.Height
        Select Case m_imageView
            Case TemplatesImageView.Crop
                ' Crop fills the frame and centres the overflow. For a 400x200 frame and a
                ' 3000x2000 image, 2 > 1.5, so the crop is 400x266.67 with Y offset -33.33.
                If (mWidth / mHeight) > (hX / hY) Then
                    mCropWidth = mWidth
                    mCropHeight = hY * (mWidth / hX)
                Else
                    mCropHeight = mHeight
                    mCropWidth = hX * (mHeight / hY)
                End If
                mCropX = (mWidth - mCropWidth) / 2
                mCropY = (mHeight - mCropHeight) / 2
            Case TemplatesImageView.Fit
                Dim k As Single
                ' Fit makes the image fit entirely in the frame. For a 400x200 frame and a
                ' 3000x2000 image, 7.5 is not greater than 10, so the height is 200, the width is
                ' 300, and the offsets are (50, 0).
                If (hX / mWidth) > (hY / mHeight) Then
                    k = hX / hY
                    mCropWidth = hX / (hX / mWidth)
                    mCropHeight = mCropWidth / k
                Else
                    k = hY / hX
                    mCropHeight = hY / (hY / mHeight)
                    mCropWidth = mCropHeight / k
                End If
                mCropX = (mWidth - mCropWidth) / 2
                mCropY = (mHeight - mCropHeight) / 2
            ' Stretch ignores the aspect ratio and matches the frame exactly.
            Case TemplatesImageView.Stretch
                mCropWidth = mWidth
                mCropHeight = mHeight
                mCropX = 0
                mCropY = 0
        End Select
    End Sub

    ''' <summary>
    ''' Moves the crop by the given deltas with no bounds check; callers use ImageLocateOffsetTest
    ''' first.
    ''' </summary>
    Public Sub ImageLocateOffset(ByVal dx As Single, ByVal dy As Single, ByVal sx As Single, ByVal sy As Single)
        Me.mCropX += dx
        Me.mCropY += dy
    End Sub

    ''' <summary>
    ''' Zeroes any delta that would open a gap between the image and a frame edge and returns the
    ''' result through the ByRef arguments. It returns True in every case. For cropX = -10, dx = 15
    ''' becomes 0 because -10 + 15 &gt; 0.
    ''' </summary>
    Public Function ImageLocateOffsetTest(ByRef dx As Single, ByRef dy As Single) As Boolean
        If Me.mCropX + dx > 0 Then dx = 0
        If Me.mCropY + dy > 0 Then dy = 0
        If Me.mCropWidth + Me.mCropX + dx < Me.mWidth Then dx = 0
        If Me.mCropHeight + Me.mCropY + dy < Me.mHeight Then dy = 0
        Return (True)
    End Function

    ''' <summary>
    ''' Zooms the image within a Crop view frame, keeping the zoom centred. It does nothing in other
    ''' views or without an image.
    ''' </summary>
    Public Sub TemplatesZoom(ByVal mZoom As Single)
        If m_fileNameBMPSave Is Nothing Then Return
        If Me.m_imageView = TemplatesImageView.Crop Then
            ' The height change is divided by the image aspect ratio so the crop keeps the image
            ' proportions. With aspect 1.5 and mZoom = 1, the width grows by 200, the height by
            ' 133.3, X moves by -100 and Y by -66.7.
            Dim tZoom As Single = CSng(Me.m_fileNameBMPSave.Width / Me.m_fileNameBMPSave.Height)
            Dim tW As Single = Me.mCropWidth + mZoom * 200
            Dim tH As Single = Me.mCropHeight + mZoom * 200 / tZoom
            Dim tX As Single = Me.mCropX - mZoom * 100
            Dim tY As Single = Me.mCropY - mZoom * 100 / tZoom
            ' The zoom is refused outright if the crop would become smaller than the frame in
            ' either direction.
            If tW < Me.mWidth Then Exit Sub
            If tH < Me.mHeight Then Exit Sub
            If tX > 0 Then tX = 0
            If tY > 0 Then tY = 0
            ' Offsets are clamped so that the crop still covers every frame edge after the zoom.
            If tX + tW < Me.mWidth Then tX = Me.mWidth - tW
            If tY + tH < Me.mHeight Then tY = Me.mHeight - tH
            Me.mCropWidth = tW
            Me.mCropHeight = tH
            Me.mCropX = tX
            Me.mCropY = tY
            RefreshEffects()
        End If
    End Sub

    ''' <summary>
    ''' The base class resizes the frame; the crop is then re-fitted to the new size.
    ''' </summary>
    Public Overloads Overrides Sub TemplateMakeSameSize(ByVal a As TemplatesMakeSameSize, ByVal w As Single, ByVal h As Single)
        MyBase.TemplateMakeSameSize(a, w, h)
        RefreshCropSize()
    End Sub

    ''' <summary>
    ''' Same re-fit after a proportional resize.
    ''' </summary>
    Public Overloads Overrides Sub TemplateProportion(ByVal py As Single, ByVal px As Single)
        MyBase.TemplateProportion(py, px)
        RefreshCropSize()
    End Sub

    Public Overloads Overrides Sub TemplateSizeOffset(ByVal dx As Single, ByVal dy As Single, ByVal dw As Single, ByVal dh As Single, ByVal rightLimit As Single, ByVal leftLimit As Single, ByVal prop As Boolean)
        MyBase.TemplateSizeOffset(dx, dy, dw, dh, rightLimit, leftLimit, prop)
        ' Re-fits the crop unless the view is Crop and the crop's right edge overshoots the frame.
        ' It still re-fits in that case when the crop's bottom edge lies within the frame height.
        If Not (m_imageView = TemplatesImageView.Crop AndAlso Not mCropX + mCropWidth <= mWidth) OrElse Me.mCropY + mCropHeight <= mHeight Then
            RefreshCropSize()
        End If
    End Sub

    Public Function GetImageView() As TemplatesImageView
        Return m_imageView
    End Function

    ''' <summary>
    ''' Passing isRefresh = False changes only the mode, keeping the current crop and effect bitmap
    ''' until a later refresh.
    ''' </summary>
    Public Sub SetImageView(ByVal s As TemplatesImageView, ByVal isRefresh As Boolean)
        m_imageView = s
        If isRefresh Then
            RefreshCropSize()
            RefreshEffects()
        End If
    End Sub

    ''' <summary>
    ''' Every change rebuilds the effect bitmap and clears the glow and shadow caches.
    ''' </summary>
    Public Sub SetEffectsType(ByVal effectType As Integer)
        m_effectsType = effectType
        RefreshEffects()
    End Sub

    Public Function GetEffectsType() As TemplateEffectsType
        Return m_effectsType
    End Function

    ''' <summary>
    ''' The change is ignored when the IndexOf helper returns a non-negative value for the file name
    ''' and the application save directory.
    ''' </summary>
    Public Sub SetShadowType(ByVal shadowType As TemplatesShadow)
        If IndexOf(m_fileName, CommonUtil.GetSaveAppDir()) >= 0 Then Return
        m_shadowType = shadowType
    End Sub

    Public Function GetShadowType() As TemplatesShadow
        Return m_shadowType
    End Function

    ''' <summary>
    ''' For controls other than index 0, this clears the shadow type when no file name is set.
    ''' </summary>
    Private Sub SetShadow(ByVal shadowType As TemplatesShadow)
        If Index = 0 Then Return
        If m_fileName.Length = 0 Then m_shadowType = TemplatesShadow.None
    End Sub

    ''' <summary>
    ''' The cached shadow is released only while a shadow type is active; the next paint rebuilds it
    ''' in the new colour.
    ''' </summary>
    Public Sub SetShadowColor(ByVal c As Color)
        If Index = 0 Then Return
        m_shadowColor = c
        If Not m_shadowType = TemplatesShadow.None Then
            If Not m_shadowBMP Is Nothing Then
                m_shadowBMP.Dispose()
                m_shadowBMP = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always releases the cached glow. Setting the transparent sentinel turns the glow off, as
    ''' IsGlow shows.
    ''' </summary>
    Public Sub SetGlowColor(ByVal c As Color)
        m_glowColor = c
        If Not m_glowBMP Is Nothing Then
            m_glowBMP.Dispose()
            m_glowBMP = Nothing
        End If
    End Sub

    Public Overloads Function IsGlow() As Boolean
        Return Not m_glowColor.Equals(Color.FromArgb(0, 0, 0, 0))
    End Function

    Public Sub Set3D(ByVal flag As Boolean)
        m_3D = flag
    End Sub

    Public Overloads Function Is3D() As Boolean
        Return (m_3D)
    End Function

    ''' <summary>
    ''' Index 0 keeps its frame. The width is applied at draw time, divided by the zoom ratio.
    ''' </summary>
    Public Sub SetFrame(ByVal c As Color, ByVal s As Integer)
        If Index = 0 Then Return
        m_frameSize = s
        m_frameColor = c
        mFramePen.Color = m_frameColor
    End Sub

    ReadOnly Property GetFrameSize() As Integer
        Get
            Return m_frameSize
        End Get
    End Property

    ReadOnly Property GetFrameColor() As Color
        Get
            Return m_frameColor
        End Get
    End Property
    ReadOnly Property FileName() As String
        Get
            Return m_fileName
        End Get
    End Property

    ''' <summary>
    ''' Returns the original bitmap that the control owns. It is disposed on the next SetImage or
    ''' InitImage, so callers must not keep it beyond that.
    ''' </summary>
    ReadOnly Property GetImage() As Bitmap
        Get
            Return m_fileNameBMPSave
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the painted bitmap from the original and clears the glow and shadow caches so they
    ''' follow the new content. It does nothing when no image is loaded.
    ''' </summary>
    Public Sub RefreshEffects()
        If m_fileNameBMPSave Is Nothing Then
            Return
        End If
        If Not m_fileNameBMP Is Nothing Then
            m_fileNameBMP.Dispose()
            m_fileNameBMP = Nothing
        End If

        If Not m_glowBMP Is Nothing Then
            m_glowBMP.Dispose()
            m_glowBMP = Nothing
        End If

        If Not m_shadowBMP Is Nothing Then
            m_shadowBMP.Dispose()
            m_shadowBMP = Nothing
        End If

        ' The bitmap is sized at 1.4 times the crop size: a 500x300 crop gives a 700x420 bitmap,
        ' which is then scaled down to the crop when drawn.
        m_fileNameBMP = New Bitmap(m_fileNameBMPSave, CInt(mCropWidth * 1.4), CInt(mCropHeight * 1.4))
        ImageFunctions.MakeEffect(m_fileNameBMP, m_effectsType)
    End Sub

    ''' <summary>
    ''' Loads a new image file, releases all four bitmaps, and re-fits the crop and effects. The
    ''' low-quality flag is reset first, even when a guard below returns early.
    ''' </summary>
    Public Overloads Sub SetImage(ByVal fName As String)
        flagLowres = 0
        ' Once the current file lies under the save directory's Foregrounds folder, no other file
        ' can replace it.
        If Not m_fileName.IndexOf(CommonUtil.GetSaveAppDir() & "\Foregrounds") < 0 Then Return
        ' Files under the Backgrounds folder are accepted only by index 0.
        If Index <> 0 AndAlso Not fName.IndexOf(CommonUtil.GetSaveAppDir() & "\Backgrounds\") < 0 Then Return
        m_fileName = fName
        ' All four bitmaps are released before loading, so an empty or missing file leaves the
        ' control with no image. DrawControl then shows the error box for a missing file.
        If Not m_fileNameBMPSave Is Nothing Then
            m_fileNameBMPSave.Dispose()
            m_fileNameBMPSave = Nothing
        End If
        If Not m_fileNameBMP Is Nothing Then
            m_fileNameBMP.Dispose()
            m_fileNameBMP = Nothing
        End If

        If Not m_glowBMP Is Nothing Then
            m_glowBMP.Dispose()
            m_glowBMP = Nothing
        End If

        If Not m_shadowBMP Is Nothing Then
            m_shadowBMP.Dispose()
            m_shadowBMP = Nothing
        End If

        If m_fileName.Length > 0 Then
            If IO.File.Exists(m_fileName) Then
                Try
                    ImageFunctions.ReadImage(m_fileNameBMPSave, m_fileName)
                    ' Files under the Backgrounds or Foregrounds folders get a fixed resolution,
                    ' so with the 0.2 limit the error icon needs a crop over 1800 wide or 900
                    ' high.
                    If Not fName.IndexOf(CommonUtil.GetSaveAppDir() & "\Backgrounds\") < 0 OrElse Not fName.IndexOf(CommonUtil.GetSaveAppDir() & "\Foregrounds\") < 0 Then
                        resX = 9000
                        resY = 4500
                    Else
                        ImageFunctions.GetResolution(resX, resY, m_fileName)
                        ' Either check sets resX to -1, which the draw step reads as unknown
                        ' quality (flag -1).
                        If resX < m_fileNameBMPSave.Width Then resX = -1
                        If resY < m_fileNameBMPSave.Height Then resX = -1
                    End If
                Catch ex As Exception
                    ' A failed read marks the quality unknown. The original bitmap may still be
                    ' Nothing, in which case the two refresh calls below return at once.
                    resX = -1
                    flagLowres = -1
                End Try
                ' The crop is re-fitted to the new image before the effect bitmap is built,
                ' because RefreshEffects sizes its bitmap from the crop.
                RefreshCropSize()
                RefreshEffects()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same loading steps as SetImage but without RefreshCropSize. The crop already set, for
    ''' example through the constructor or SetCropSize, is kept and the effect bitmap is built to
    ''' that size.
    ''' </summary>
    Public Sub InitImage(ByVal fName As String)
        flagLowres = 0
        If Not m_fileName.IndexOf(CommonUtil.GetSaveAppDir() & "\Foregrounds") < 0 Then Return
        If Index <> 0 AndAlso Not fName.IndexOf(CommonUtil.GetSaveAppDir() & "\Backgrounds\") < 0 Then Return
        m_fileName = fName
        If Not m_fileNameBMPSave Is Nothing Then
            m_fileNameBMPSave.Dispose()
            m_fileNameBMPSave = Nothing
        End If
        If Not m_fileNameBMP Is Nothing Then
            m_fileNameBMP.Dispose()
            m_fileNameBMP = Nothing
        End If

        If Not m_glowBMP Is Nothing Then
            m_glowBMP.Dispose()
            m_glowBMP = Nothing
        End If

        If Not m_shadowBMP Is Nothing Then
            m_shadowBMP.Dispose()
            m_shadowBMP = Nothing
        End If

        If m_fileName.Length > 0 Then
            If IO.File.Exists(m_fileName) Then
                Try
                    ImageFunctions.ReadImage(m_fileNameBMPSave, m_fileName)
                    If Not fName.IndexOf(CommonUtil.GetSaveAppDir() & "\Backgrounds\") < 0 OrElse Not fName.IndexOf(CommonUtil.GetSaveAppDir() & "\Foregrounds\") < 0 Then
                        resX = 9000
                        resY = 4500
                    Else
                        ImageFunctions.GetResolution(resX, resY, m_fileName)
                        If resX < m_fileNameBMPSave.Width Then resX = -1
                        If resY < m_fileNameBMPSave.Height Then resX = -1
                    End If
                Catch ex As Exception
                    resX = -1
                    flagLowres = -1
                End Try
                RefreshEffects()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigns the next file from the list that matches the frame's orientation and falls back to
    ''' the other list when the first is used up. The chosen counter advances by one. Orientation is
    ''' taken from the image currently loaded, or from the frame when there is none.
    ''' </summary>
    Public Sub SetVerticalOrHorizontalImage(ByVal vert As List(Of String), ByVal horiz As List(Of String), ByRef v As Integer, ByRef h As Integer)
        If vert Is Nothing Then
            Exit Sub
        Else
            ' For a vertical frame with v = 2 and two vertical files, horiz(h) is used instead and
            ' h advances. If both lists are used up, nothing changes.
            If Me.IsVertical Then
                If v < vert.Count Then
                    Me.SetImage(vert(v))
                    v += 1
                Else
                    If h < horiz.Count Then
                        Me.SetImage(horiz(h))
                        h += 1
                    End If
                End If
            Else
                If h < horiz.Count Then
                    Me.SetImage(horiz(h))
                    h += 1
                Else
                    If v < vert.Count Then
                        Me.SetImage(vert(v))
                        v += 1
                    End If
                End If
            End If
        End If
    End Sub

End Class
