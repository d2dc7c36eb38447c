' Keeps a resizable, rotatable shape-mask frame over a background PictureBox. Mouse events on the
' picture move, create or turn the frame, and eight handle PictureBoxes added to that picture
' resize it; each change raises Redraw so the host repaints by calling Draw. Frame state lives in
' Left, Top, Width, Height and RotateAngle, in picture pixels, and Draw refreshes Bounds as the
' turned frame's axis-aligned box, which moves are clamped with. Mask images are listed from a
' folder into a combo box and list view, and the chosen one is read into display bitmaps whose
' alpha comes from pixel brightness. DoMaskCrop and DoMaskWithoutCrop then scale the frame to the
' full-size bitmap and write the full-resolution mask's brightness into that bitmap's alpha
' channel. Option Compare Text makes the string comparisons here, such as handle names and mask
' type names, ignore case.
Option Compare Text
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class GraphicMask

    ''' <summary>
    ''' Frame rectangle in background pixels before rotation; the rotation is applied about its
    ''' centre (Left + Width / 2, Top + Height / 2) when drawing and hit-testing.
    ''' </summary>
    Public Top, Left, Width, Height As Integer
    ''' <summary>
    ''' The prv fields are the snapshot taken by SavePosition for isChangedPosition. bckW and bckH
    ''' are the background's size, refreshed in SetMask and on every Draw, and they are the limits
    ''' for moving, resizing and turning.
    ''' </summary>
    Private prvTop, prvLeft, prvWidth, prvHeight, prvRotateAngle, bckW, bckH As Integer
    ''' <summary>
    ''' isMouseDown marks a move drag begun inside the frame and isRotate a turn begun in a corner's
    ''' rotate zone. isVague shades everything outside the frame, and isNowInFrame holds the last
    ''' MouseMove hit test.
    ''' </summary>
    Public Visible, isMouseDown, isRotate, isVague, isNowInFrame As Boolean
    ''' <summary>
    ''' Side of each square handle in pixels; twice this value is the margin of each rotate zone.
    ''' </summary>
    Private CornWidth As Integer = 14
    ''' <summary>
    ''' Axis-aligned box around the turned frame, set by UpdateBounds at the end of Draw. MouseMove
    ''' clamps moves with it, and DoMaskWithoutCrop places the turned mask with it.
    ''' </summary>
    Public Bounds As New RectangleF()

    ''' <summary>
    ''' Handles sit on the frame's edge midpoints (T, B, L, R) and corners; their Name strings drive
    ''' every branch in the handle event handlers.
    ''' </summary>
    Private WithEvents pbCornerT As PictureBox
    Private WithEvents pbCornerB As PictureBox
    Private WithEvents pbCornerL As PictureBox
    Private WithEvents pbCornerR As PictureBox
    Private WithEvents pbCornerBR As PictureBox
    Private WithEvents pbCornerBL As PictureBox
    Private WithEvents pbCornerTR As PictureBox
    Private WithEvents pbCornerTL As PictureBox

    ''' <summary>
    ''' Holds the same eight handles in the order InitializeCorners creates them: T, B, L, R, BR,
    ''' BL, TR, TL. LocateCorners indexes it alongside an eight-point array.
    ''' </summary>
    Private pbCornerArray(0) As PictureBox

    ''' <summary>
    ''' Width-to-height ratio that corner-handle drags keep; SetMask sets it and edge-handle drags
    ''' recompute it.
    ''' </summary>
    Private mProp As Double
    ''' <summary>
    ''' Unturned rotate-arrow picture kept by InitRotateCursors so that UpdateRotateCursors can
    ''' build turned copies; isInRotateZone treats it being Nothing as no rotate zones.
    ''' </summary>
    Private RotArrow As Drawing.Bitmap

    ''' <summary>
    ''' Rotate cursors shown near each corner, each turned by 45 degrees plus a multiple of 90, plus
    ''' the frame angle once UpdateRotateCursors has run.
    ''' </summary>
    Private RotArCursBR As Cursor
    Private RotArCursBL As Cursor
    Private RotArCursTR As Cursor
    Private RotArCursTL As Cursor

    ''' <summary>
    ''' Resize cursors for the handles, rebuilt by UpdateRotateCursors to match the frame's angle;
    ''' CursorRotate and CursorMove are loaded on first use in MouseMove.
    ''' </summary>
    Private CursorNWSE As Cursor
    Private CursorNESW As Cursor
    Private CursorNS As Cursor
    Private CursorWE As Cursor
    Private CursorRotate As Cursor
    Private CursorMove As Cursor

    ''' <summary>
    ''' Frame angle in whole degrees, kept in 0 to 359 by MouseMove; GDI+ turns positive angles
    ''' clockwise on screen.
    ''' </summary>
    Public RotateAngle As Integer
    ''' <summary>
    ''' Last mouse position: picture coordinates for MouseDown/MouseMove, screen coordinates
    ''' (Control.MousePosition) during handle drags. Only differences between positions are used.
    ''' </summary>
    Private prev_X, prev_Y As Long
    ''' <summary>
    ''' Angle of the cursor around the frame centre at the last accepted turn step.
    ''' </summary>
    Private prev_Ang As Double

    ''' <summary>
    ''' Unaltered copy of the mask as read, used by FillEffectMatrix. MaskBMP has alpha = 255 - blue
    ''' and is drawn in normal mode; MaskPseudoTrnspBMP is a gray sheet with the same alpha, drawn
    ''' in preview mode.
    ''' </summary>
    Public MaskImgBitMap As Drawing.Bitmap = Nothing
    Private MaskBMP, MaskPseudoTrnspBMP As Drawing.Bitmap
    ''' <summary>
    ''' Path of the current mask file. SetMask rereads it when the file exists, and the apply
    ''' methods swap its folder for MasksPath.
    ''' </summary>
    Private SelectedMaskPath As String

    ''' <summary>
    ''' Translucent gray fill (alpha 100) used for the shading outside the frame and for template
    ''' shapes; mPenT is a 5-on, 5-off dashed outline.
    ''' </summary>
    Private mBrushT As Drawing.Brush
    Private mPenT As Drawing.Pen
    ''' <summary>
    ''' Fixed corner of a frame being created by dragging; MouseMove rebuilds Left and Top from it
    ''' on each step.
    ''' </summary>
    Private StartPoint As New Point
    ''' <summary>
    ''' When set, ReadShapeMask clears alpha on a dot pattern inside the darker areas of MaskBMP.
    ''' </summary>
    Private isGridMask As Boolean

    ''' <summary>
    ''' While set, Draw shows the gray preview bitmap with no shading or templates, and the handles
    ''' stay hidden.
    ''' </summary>
    Private isPreviewDraw As Boolean

    ''' <summary>
    ''' Item 0 gives the reference size; items from 1 on are shapes drawn inside the frame, scaled
    ''' from that reference.
    ''' </summary>
    Private TemplatesArray As ArrayList
    Private isDrawTemplates As Boolean

    ''' <summary>
    ''' Redraw asks the host to repaint, and so to call Draw; Changed follows a finished edit or a
    ''' newly read mask.
    ''' </summary>
    Public Event Redraw()
    Public Event Changed()

    ''' <summary>
    ''' Progress events from the apply methods: a maximum equal to the scaled frame height, one step
    ''' per row, then hide.
    ''' </summary>
    Public Event SetProgressVisible(ByVal MaxVal As Integer)
    Public Event SetProgressUnvisible()
    Public Event IncreaseProgressBar()

    ''' <summary>
    ''' Tells which corner of a frame being created by dragging follows the mouse; it stays None
    ''' until the first move decides.
    ''' </summary>
    Enum MoveDirrection
        BL
        BR
        TL
        TR
        None
    End Enum
    Private MoveDir As MoveDirrection = MoveDirrection.None

    ''' <summary>
    ''' Builds the brush and pen, then the eight handles and the cursors; the handles aren't placed
    ''' on any control until SetMask.
    ''' </summary>
    Public Sub New()
        mBrushT = New SolidBrush(Color.FromArgb(100, Color.DarkGray.R, Color.DarkGray.G, Color.DarkGray.B))
        mPenT = New Pen(Color.WhiteSmoke)
        mPenT.DashStyle = DashStyle.Custom
        mPenT.DashPattern = New Single() {5, 5}

        InitializeCorners()
        InitRotateCursors()
    End Sub

    ''' <summary>
    ''' Releases the bitmaps, handle images and handles, cursors and brush. The instance can't be
    ''' used afterwards, since pbCornerArray is set to Nothing.
    ''' </summary>
    Public Sub Dispose()
        If Not MaskBMP Is Nothing Then MaskBMP.Dispose()
        If Not MaskPseudoTrnspBMP Is Nothing Then MaskPseudoTrnspBMP.Dispose()
        If Not MaskImgBitMap Is Nothing Then MaskImgBitMap.Dispose()

        If Not pbCornerT.Image Is Nothing Then pbCornerT.Image.Dispose()
        If Not pbCornerB.Image Is Nothing Then pbCornerB.Image.Dispose()
        If Not pbCornerL.Image Is Nothing Then pbCornerL.Image.Dispose()
        If Not pbCornerR.Image Is Nothing Then pbCornerR.Image.Dispose()
        If Not pbCornerBR.Image Is Nothing Then pbCornerBR.Image.Dispose()
        If Not pbCornerBL.Image Is Nothing Then pbCornerBL.Image.Dispose()
        If Not pbCornerTR.Image Is Nothing Then pbCornerTR.Image.Dispose()
        If Not pbCornerTL.Image Is Nothing Then pbCornerTL.Image.Dispose()

        If Not pbCornerT Is Nothing Then pbCornerT.Dispose()
        If Not pbCornerB Is Nothing Then pbCornerB.Dispose()
        If Not pbCornerL Is Nothing Then pbCornerL.Dispose()
        If Not pbCornerR Is Nothing Then pbCornerR.Dispose()
        If Not pbCornerBR Is Nothing Then pbCornerBR.Dispose()
        If Not pbCornerBL Is Nothing Then pbCornerBL.Dispose()
        If Not pbCornerTR Is Nothing Then pbCornerTR.Dispose()
        If Not pbCornerTL Is Nothing Then pbCornerTL.Dispose()

        ReDim pbCornerArray(0)
        pbCornerArray = Nothing

        If Not RotArrow Is Nothing Then RotArrow.Dispose()
        If Not RotArCursBR Is Nothing Then RotArCursBR.Dispose()
        If Not RotArCursBL Is Nothing Then RotArCursBL.Dispose()
        If Not RotArCursTL Is Nothing Then RotArCursTL.Dispose()
        If Not RotArCursTR Is Nothing Then RotArCursTR.Dispose()
        If Not CursorRotate Is Nothing Then CursorRotate.Dispose()
        If Not CursorMove Is Nothing Then CursorMove.Dispose()

        mBrushT.Dispose()

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Places the frame at the given spot and size, in the background's pixels, and adds the
    ''' handles to BckGrnd. With _Prop non-zero the height follows the width: Width 300 and _Prop
    ''' 1.5 give Height 200. With 0 the ratio is taken from the given size. Nothing happens when
    ''' either size is 0 or less. The angle is reset to 0, and the current mask file is reread if it
    ''' exists.
    ''' </summary>
    Public Sub SetMask(ByRef BckGrnd As PictureBox, ByVal _Left As Integer, ByVal _Top As Integer, ByVal _Width As Integer, ByVal _Height As Integer, Optional ByVal _Prop As Double = 0, Optional ByVal _SetVague As Boolean = True, Optional ByVal _isGridMask As Boolean = False, Optional ByVal _SetVisible As Boolean = True)
        If _Width > 0 And _Height > 0 Then
            Top = _Top
            Left = _Left
            Width = _Width
            Height = _Height
            RotateAngle = 0

            If _Prop <> 0 Then
                mProp = _Prop
                ' Width / mProp is a Double; assigning it to Integer rounds to the nearest value,
                ' with halves going to even.
                Height = Width / mProp
            Else
                ' Integer / Integer in VB gives a Double, so 300 / 200 is 1.5, not 1.
                mProp = Width / Height
            End If

            bckW = BckGrnd.Width
            bckH = BckGrnd.Height

            isVague = _SetVague
            isGridMask = _isGridMask

            BckGrnd.Controls.Add(pbCornerT)
            BckGrnd.Controls.Add(pbCornerB)
            BckGrnd.Controls.Add(pbCornerL)
            BckGrnd.Controls.Add(pbCornerR)
            BckGrnd.Controls.Add(pbCornerBR)
            BckGrnd.Controls.Add(pbCornerBL)
            BckGrnd.Controls.Add(pbCornerTR)
            BckGrnd.Controls.Add(pbCornerTL)
            Visible = _SetVisible

            ' Rebuilds the cursors unturned to match the angle just reset to 0, before the handles
            ' are placed.
            InitRotateCursors()
            LocateCorners()

            ' IO.File.Exists returns False for Nothing, so a SetMask call made before any mask has
            ' been chosen skips the reread.
            If IO.File.Exists(SelectedMaskPath) Then
                ReadShapeMask(SelectedMaskPath)

                RaiseEvent Redraw()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the frame and handles at their current place; LocateCorners makes the handles visible
    ''' because Visible is now True.
    ''' </summary>
    Public Sub SetVisible()
        Visible = True
        LocateCorners()

        RaiseEvent Redraw()
    End Sub

    ''' <summary>
    ''' Hides the handles and frame, and repaints only if the frame was shown.
    ''' </summary>
    Public Sub SetUnvisible()
        If Visible = True Then
            SetCornersUnvisible()
            Visible = False
            RaiseEvent Redraw()
        End If
    End Sub

    ''' <summary>
    ''' Drawing starts only with two or more entries, since entry 0 is just the reference size.
    ''' </summary>
    Public Sub AddTemplates(ByVal _Templates As ArrayList)
        TemplatesArray = _Templates
        isDrawTemplates = TemplatesArray.Count > 1
        RaiseEvent Redraw()
    End Sub

    Public Sub RemoveTemplates()
        isDrawTemplates = False
        RaiseEvent Redraw()
    End Sub

    ''' <summary>
    ''' Paints the mask, the shading and the templates into g, all turned about the frame centre by
    ''' one transform. sender must expose Width and Height (late bound); they become the background
    ''' size used for limits. Any error, for example when no mask bitmap has been read yet, jumps to
    ''' L0 and skips the rest, including UpdateBounds.
    ''' </summary>
    Public Sub Draw(ByRef g As Drawing.Graphics, ByVal sender As Object)
        On Error GoTo L0

        Dim m As System.Drawing.Drawing2D.Matrix = New Drawing2D.Matrix
        m.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
        g.Transform = m

        bckW = sender.Width
        bckH = sender.Height

        GraphicsSettings(g)

        If isPreviewDraw Then
            ' The whole mask bitmap is stretched onto the frame rectangle; the transform set above
            ' turns it.
            g.DrawImage(MaskPseudoTrnspBMP, New Rectangle(Left, Top, Width, Height), New Rectangle(0, 0, MaskPseudoTrnspBMP.Width, MaskPseudoTrnspBMP.Height), GraphicsUnit.Pixel)
        Else
            g.DrawImage(MaskBMP, New Rectangle(Left, Top, Width, Height), New Rectangle(0, 0, MaskBMP.Width, MaskBMP.Height), GraphicsUnit.Pixel)
        End If

        ' A new Region starts infinite, so excluding the frame leaves everything else. Because the
        ' transform is active, the hole turns with the frame.
        If isVague And Not isPreviewDraw Then
            Dim mRegion As New Region()
            mRegion.Exclude(New Rectangle(Left, Top, Width, Height))
            g.FillRegion(mBrushT, mRegion)
            mRegion.Dispose()
        End If

        ' Templates are left out of the preview so that it shows only the mask's shape.
        If isDrawTemplates And Not isPreviewDraw Then DrawTemplates(g)

        g.ResetTransform()
        m.Dispose()
        m = Nothing

        GC.Collect()

        ' Bounds is brought up to date here, so the clamp in MouseMove uses the box from the last
        ' paint.
        UpdateBounds()

L0:
    End Sub

    ''' <summary>
    ''' Each template rectangle is scaled from the reference size in item 0 to the frame. With a
    ''' 1000x500 reference and a 200x100 frame both scales are 0.2, so a template at X 100 is drawn
    ''' at Left + 20.
    ''' </summary>
    Private Sub DrawTemplates(ByRef g As Drawing.Graphics)
        Dim cnt As Integer = TemplatesArray.Count
        If cnt < 2 Then Exit Sub

        Dim i, x, y, w, hgt As Integer
        Dim tp, TemplPropsMain As TemplateProperty
        Dim shapePath As Drawing2D.GraphicsPath

        TemplPropsMain = CType(TemplatesArray(0), TemplateProperty)
        Dim sclW As Single = Width / TemplPropsMain.Width
        Dim sclH As Single = Height / TemplPropsMain.Height

        For i = 1 To cnt - 1
            tp = CType(TemplatesArray(i), TemplateProperty)

            x = Left + tp.X * sclW
            y = Top + tp.Y * sclH
            w = tp.Width * sclW
            hgt = tp.Height * sclH

            Dim tMtrx As New System.Drawing.Drawing2D.Matrix()
            If RotateAngle <> 0 Then tMtrx.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
            Dim iMtrx As New System.Drawing.Drawing2D.Matrix()
            If tp.RotateAngle <> 0 Then
                iMtrx.RotateAt(tp.RotateAngle, New PointF(x + w / 2, y + hgt / 2))
                ' Multiply prepends by default, so a point is first turned about the template's
                ' own centre by its angle, then about the frame centre by the frame angle.
                tMtrx.Multiply(iMtrx)
            End If
            g.Transform = tMtrx

            CreateShapePath(shapePath, tp.ShapeType, x, y, w, hgt)
            ' A solid dark blue outline is drawn first, so the dashed light pen over it leaves
            ' blue in the gaps; the translucent fill comes last.
            g.DrawPath(Drawing.Pens.DarkBlue, shapePath)
            g.DrawPath(mPenT, shapePath)
            g.FillPath(mBrushT, shapePath)

            g.ResetTransform()
            shapePath.Dispose() : shapePath = Nothing
            iMtrx.Dispose() : iMtrx = Nothing
            tMtrx.Dispose() : tMtrx = Nothing
        Next i
    End Sub

    ''' <summary>
    ''' Snapshot for isChangedPosition; call it before an edit to tell later whether the frame
    ''' moved.
    ''' </summary>
    Public Sub SavePosition()
        prvLeft = Left
        prvTop = Top
        prvWidth = Width
        prvHeight = Height
        prvRotateAngle = RotateAngle
    End Sub

    ''' <summary>
    ''' True when any of position, size or angle differs from the last SavePosition; position and
    ''' size are checked before the angle.
    ''' </summary>
    Public Function isChangedPosition() As Boolean
        If Not (prvLeft = Left AndAlso prvTop = Top AndAlso prvWidth = Width AndAlso prvHeight = Height) Then
            Return True
        Else
            If Not prvRotateAngle = RotateAngle Then
                Return True
            Else
                isChangedPosition = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills EffectMatrix(x, y) for each background pixel with a weight from 0 to 1: the mask's
    ''' blue byte, with the mask scaled to the frame size, divided by 255. Pixels outside the frame
    ''' get 0. EffectMatrix must span at least bckW by bckH, as last set by SetMask or Draw. Nothing
    ''' is written before a mask has been read.
    ''' </summary>
    Public Sub FillEffectMatrix(ByRef EffectMatrix(,) As Single)
        If MaskImgBitMap Is Nothing Then Exit Sub

        Dim x, y, clnt_x, clnt_y As Integer
        Dim mBMPDataImage_Src As BitmapData
        Dim ptrImg_Src As IntPtr
        Dim OffsetImage_Src As Integer

        ' The thumbnail is exactly Width x Height, so frame-relative coordinates index it
        ' directly.
        Dim Nt_MSK As Drawing.Bitmap = CType(MaskImgBitMap.GetThumbnailImage(Width, Height, Nothing, Nothing), Drawing.Bitmap)

        ' Locking as Format32bppArgb gives four bytes per pixel whatever the file's own format.
        mBMPDataImage_Src = Nt_MSK.LockBits(New Drawing.Rectangle(0, 0, Nt_MSK.Width, Nt_MSK.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        OffsetImage_Src = mBMPDataImage_Src.Stride - Nt_MSK.Width * 4
        ptrImg_Src = mBMPDataImage_Src.Scan0

        For y = 0 To bckH - 1
            For x = 0 To bckW - 1
                clnt_y = y - Top
                clnt_x = x - Left

                If clnt_x >= 0 And clnt_x < Width And clnt_y >= 0 And clnt_y < Height Then
                    ptrImg_Src = mBMPDataImage_Src.Scan0
                    ' Offset = y * (Stride - 4W) + 4 * (y * W + x) = y * Stride + 4x, which is the
                    ' start of pixel (x, y) even when rows are padded.
                    ptrImg_Src = ptrImg_Src.ToInt64 + clnt_y * OffsetImage_Src + 4 * ((clnt_y) * Nt_MSK.Width + clnt_x)

                    ' In 32bppArgb memory the bytes are blue, green, red, alpha, so offset 0 is
                    ' blue: 255 gives 1.0 and 0 gives 0.
                    EffectMatrix(x, y) = Runtime.InteropServices.Marshal.ReadByte(ptrImg_Src, 0) / 255
                Else
                    EffectMatrix(x, y) = 0
                End If
            Next
        Next

        Nt_MSK.UnlockBits(mBMPDataImage_Src)
    End Sub

    ''' <summary>
    ''' Switches Draw to the gray preview and hides the handles; UnsetPreview reverses both.
    ''' </summary>
    Public Sub SetPreview()
        isPreviewDraw = True
        SetCornersUnvisible()
    End Sub

    Public Sub UnsetPreview()
        isPreviewDraw = False
        SetCornersVisible()
    End Sub

#Region "Mouse"
    ''' <summary>
    ''' Acts on the left button only. A click inside the frame starts a move, and a click in a
    ''' corner's rotate zone starts a turn and records the start angle. A click anywhere else starts
    ''' a new frame at that point, 3 pixels wide, whose corners MouseMove then drags. Handles are
    ''' hidden for the drag and put back by MouseUp.
    ''' </summary>
    Public Sub MouseDown(ByRef BckGrnd As PictureBox, ByVal e As System.Windows.Forms.MouseEventArgs, ByRef _cur As Cursor, Optional ByVal _SetVague As Boolean = True)
        If Visible = False Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If isInFrame(e.X, e.Y) Then
                isMouseDown = True
            ElseIf isInRotateZone(e.X, e.Y, _cur) Then
                isRotate = True

                ' pC is the frame centre and pA the top middle, so the angle is measured around
                ' the centre, starting from straight up.
                Dim pC As New Point(Left + Width / 2, Top + Height / 2)
                Dim pA As New Point(Left + Width / 2, Top)
                Dim pB As New Point(e.X, e.Y)
                prev_Ang = GetAngleManualRotate(pC, pA, pB)
            Else
                Dim w, hgt As Integer

                ' The start height follows the old ratio where it can: mProp 1 gives 3 / 1 - 1 =
                ' 2, and mProp 1.5 gives 1. A result of 0 is raised to 1 so that SetMask accepts
                ' it.
                w = 3
                hgt = w / mProp - 1
                If hgt = 0 Then hgt = 1

                StartPoint.X = e.X : StartPoint.Y = e.Y
                ' _Prop is left at 0, so SetMask takes the ratio from the 3 x hgt start size.
                SetMask(BckGrnd, e.X, e.Y, w, hgt, , _SetVague)
            End If

            SetCornersUnvisible()

            prev_X = e.X
            prev_Y = e.Y
        End If
    End Sub

    ''' <summary>
    ''' Sets the cursor for what lies under the mouse. Then, with the left button down, it moves,
    ''' turns or sizes the frame by the mouse delta since the last event and raises Redraw. Limits
    ''' come from bckW and bckH.
    ''' </summary>
    Public Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef _cur As Cursor)
        If Visible = False Then Exit Sub

        Dim cur_Ang, delta_Ang As Double

        isNowInFrame = isInFrame(e.X, e.Y)

        Dim delta_X As Integer = e.X - prev_X
        Dim delta_Y As Integer = e.Y - prev_Y

        If Visible Then
            If isRotate Then
                Dim pC As New Point(Left + Width / 2, Top + Height / 2)
                Dim pA As New Point(Left + Width / 2, Top)
                Dim pB As New Point(e.X, e.Y)
                cur_Ang = GetAngleManualRotate(pC, pA, pB)
                delta_Ang = cur_Ang - prev_Ang

                ' The cursor resource is loaded once and reused on every later move.
                If CursorRotate Is Nothing Then CursorRotate = New Cursor(New IO.MemoryStream(My.Resources.ROTATE))
                _cur = CursorRotate

            ElseIf isNowInFrame Then
                ' The move cursor is set only with no button held, so the cursor of a drag in
                ' progress isn't replaced.
                If e.Button = Windows.Forms.MouseButtons.None Then
                    If CursorMove Is Nothing Then CursorMove = New Cursor(New IO.MemoryStream(My.Resources._move_l))
                    _cur = CursorMove
                End If
            Else
                ' isInRotateZone sets _cur to the matching rotate cursor itself when the point is
                ' inside a zone.
                If Not isInRotateZone(e.X, e.Y, _cur) Then
                    _cur = System.Windows.Forms.Cursors.Default
                End If
            End If
        Else
            _cur = System.Windows.Forms.Cursors.Default
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If isMouseDown Then
                ' Clamping uses Bounds, the turned frame's box, so every corner of a turned frame
                ' stays inside. A move of 10 left with Bounds.X at 5 is cut to 5, and the right
                ' and bottom edges stop at bckW - 1 and bckH - 1.
                If Bounds.X + delta_X < 0 Then
                    delta_X = -Bounds.X
                End If

                If Bounds.X + Bounds.Width + delta_X >= bckW Then
                    delta_X = bckW - (Bounds.X + Bounds.Width) - 1
                End If

                If Bounds.Y + delta_Y < 0 Then
                    delta_Y = -Bounds.Y
                End If

                If Bounds.Y + Bounds.Height + delta_Y >= bckH Then
                    delta_Y = bckH - (Bounds.Y + Bounds.Height) - 1
                End If

                Left += delta_X
                Top += delta_Y
            Else
                If isRotate Then
                    ' A step is dropped when the turned frame's box would leave the background.
                    ' prev_Ang then stays, so the next step is measured from the last accepted
                    ' angle.
                    If isMayRotate(delta_Ang) Then
                        ' delta_Ang jumps near ±360 when the cursor crosses straight up, and the +
                        ' 360 and Mod 360 fold it back. A step from 359 to 1 degree gives -358,
                        ' and (R - 358 + 360) Mod 360 = R + 2, the real turn.
                        RotateAngle = Math.Abs(RotateAngle + Math.Round(delta_Ang) + 360) Mod 360
                        prev_Ang = cur_Ang
                    End If
                Else
                    ' The corner is chosen on the first move, and again while the frame is under 3
                    ' pixels in either size, so a drag back through the start point can flip
                    ' direction. The signs of the move pick the corner: right and down is BR,
                    ' right and up is TR, and so on.
                    If (MoveDir = MoveDirrection.None OrElse Width < 3) Or Height < 3 Then
                        If delta_X >= 0 And delta_Y >= 0 Then
                            MoveDir = MoveDirrection.BR
                        ElseIf delta_X >= 0 And delta_Y <= 0 Then
                            MoveDir = MoveDirrection.TR
                        ElseIf delta_X <= 0 And delta_Y <= 0 Then
                            MoveDir = MoveDirrection.TL
                        ElseIf delta_X <= 0 And delta_Y >= 0 Then
                            MoveDir = MoveDirrection.BL
                        End If

                        If Width < 0 Then Width = -Width
                        If Height < 0 Then Height = -Height
                    End If

                    If MoveDir = MoveDirrection.BR Then
                        _cur = System.Windows.Forms.Cursors.SizeNWSE

                        ' Exit Sub leaves without updating prev_X/prev_Y or raising Redraw, so the
                        ' next event measures the blocked move again from the old point.
                        If Left + Width + delta_X >= bckW Then Exit Sub
                        Width += delta_X

                        If Top + Height + delta_Y >= bckH Then Exit Sub
                        Height += delta_Y

                        ' When the mouse crosses to the far side of the anchor, the dragged corner
                        ' changes; for example, going left of Left switches BR to BL.
                        If e.X < Left And e.Y < Top Then
                            MoveDir = MoveDirrection.TL
                        ElseIf e.X < Left Then
                            MoveDir = MoveDirrection.BL
                        ElseIf e.Y < Top Then
                            MoveDir = MoveDirrection.TR
                        End If

                    ElseIf MoveDir = MoveDirrection.TR Then
                        _cur = System.Windows.Forms.Cursors.SizeNESW

                        If Left + Width + delta_X >= bckW Then Exit Sub
                        Width += delta_X

                        If Top + delta_Y <= 0 Then Exit Sub
                        Top += delta_Y
                        Height -= delta_Y

                        If e.X < Left And e.Y > Top + Height Then
                            MoveDir = MoveDirrection.BL
                        ElseIf e.X < Left Then
                            MoveDir = MoveDirrection.TL
                        ElseIf e.Y > Top + Height Then
                            MoveDir = MoveDirrection.BR
                        End If

                    ElseIf MoveDir = MoveDirrection.TL Then
                        _cur = System.Windows.Forms.Cursors.SizeNWSE

                        If Left + delta_X <= 0 Then Exit Sub
                        Left += delta_X
                        Width -= delta_X

                        If Top + delta_Y <= 0 Then Exit Sub
                        Top += delta_Y
                        Height -= delta_Y

                        If e.X > Left + Width And e.Y > Top + Height Then
                            MoveDir = MoveDirrection.BR
                        ElseIf e.X > Left + Width Then
                            MoveDir = MoveDirrection.TR
                        ElseIf e.Y > Top + Height Then
                            MoveDir = MoveDirrection.BL
                        End If

                    ElseIf MoveDir = MoveDirrection.BL Then
                        _cur = System.Windows.Forms.Cursors.SizeNESW

                        If Left + delta_X <= 0 Then Exit Sub
                        Left += delta_X
                        Width -= delta_X

                        If Top + Height + delta_Y >= bckH Then Exit Sub
                        Height += delta_Y

                        If e.X > Left + Width And e.Y < Top Then
                            MoveDir = MoveDirrection.TR
                        ElseIf e.X > Left + Width Then
                            MoveDir = MoveDirrection.BR
                        ElseIf e.Y < Top Then
                            MoveDir = MoveDirrection.TL
                        End If

                    End If

                    ' Left and Top are rebuilt from StartPoint so that this corner stays where the
                    ' drag began. StartPoint (100, 100) with TL, Width 20 and Height 10 gives Left
                    ' 80 and Top 90.
                    If MoveDir = MoveDirrection.BR Then
                        Left = StartPoint.X
                        Top = StartPoint.Y
                    ElseIf MoveDir = MoveDirrection.TR Then
                        Left = StartPoint.X
                        Top = StartPoint.Y - Height
                    ElseIf MoveDir = MoveDirrection.TL Then
                        Left = StartPoint.X - Width
                        Top = StartPoint.Y - Height
                    ElseIf MoveDir = MoveDirrection.BL Then
                        Left = StartPoint.X - Width
                        Top = StartPoint.Y
                    End If
                End If
            End If

            prev_X = e.X
            prev_Y = e.Y

            RaiseEvent Redraw()
        End If
    End Sub

    ''' <summary>
    ''' Ends any move, turn or creation drag, turns the cursors to the new angle and puts the
    ''' handles back, then raises Redraw followed by Changed.
    ''' </summary>
    Public Sub MouseUp()
        If Visible = False Then Exit Sub

        isMouseDown = False
        isRotate = False
        MoveDir = MoveDirrection.None
        UpdateRotateCursors()
        LocateCorners()
        RaiseEvent Redraw()
        RaiseEvent Changed()
    End Sub

    ''' <summary>
    ''' Hit test in the frame's own axes: the point is turned by the negative angle about the centre
    ''' and tested against the unturned rectangle, edges included. Converting the turned PointF to
    ''' Integer rounds it.
    ''' </summary>
    Public Function isInFrame(ByVal _x As Integer, ByVal _y As Integer) As Boolean
        If Not RotateAngle = 0 Then
            Dim m As System.Drawing.Drawing2D.Matrix = New Drawing2D.Matrix
            m.RotateAt(-RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))

            Dim p(0) As PointF
            p(0) = New PointF(_x, _y)
            m.TransformPoints(p)

            _x = p(0).X
            _y = p(0).Y

            m.Dispose()
            m = Nothing
        End If

        If (Left <= _x And _x <= (Left + Width)) And (Top <= _y And _y <= Top + Height) Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Masks"

    ''' <summary>
    ''' Fills the type combo and the mask list from MasksPath and reads the last used mask. When the
    ''' folder is missing it shows a message and does nothing else.
    ''' </summary>
    Public Sub LoadMasks(ByRef cmbMaskType As ComboBox, ByRef _ImageListMask As ImageList, ByRef _lvwMaskList As ListView, ByVal MasksPath As String)
        If Not IO.Directory.Exists(MasksPath) Then
            MsgBox(modTranslate.TRE("Didn't find the Mask Directory"))
            Exit Sub
        End If

        Call LoadMaskCombo(cmbMaskType, MasksPath)
        Call LoadMaskList(cmbMaskType, _ImageListMask, _lvwMaskList, MasksPath)
    End Sub

    ''' <summary>
    ''' A mask's type is its file name up to the first digit, so "heart12.jpg" and "heart3.jpg" both
    ''' give "heart". Each type appears once, in first-seen order, and types are compared without
    ''' case under Option Compare Text.
    ''' </summary>
    Private Function GetMasksTypes(ByVal MasksPath As String) As ArrayList
        Dim b As Boolean
        Dim n, f As Integer
        Dim FS() As String
        Dim c() As Char = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}
        Dim a As String

        Dim MskTyps As New ArrayList()

        If IO.Directory.Exists(MasksPath) Then
            FS = IO.Directory.GetFiles(MasksPath, "*.jpg")

            For f = 0 To FS.Length - 1
                a = IO.Path.GetFileNameWithoutExtension(FS(f))
                a = a.Split(c)(0)
                b = False

                If MskTyps.Count > 0 Then
                    For n = 0 To MskTyps.Count - 1
                        If MskTyps(n) = a Then
                            b = True
                            Exit For
                        End If
                    Next
                End If

                If Not b Then MskTyps.Add(a)
            Next
        End If

        Return MskTyps
    End Function

    ''' <summary>
    ''' Lists the types with "All" last, then selects the index saved under LastMaskType, falling
    ''' back to 0 when that index is out of range. Tag keeps the index so
    ''' MaskType_SelectedIndexChanged can ignore a repeat.
    ''' </summary>
    Private Sub LoadMaskCombo(ByRef cmbMaskType As System.Windows.Forms.ComboBox, ByVal MasksPath As String)
        Dim i, last_select As Integer

        Dim mskTypes As ArrayList = GetMasksTypes(MasksPath)

        cmbMaskType.Items.Clear()
        For i = 0 To mskTypes.Count - 1
            cmbMaskType.Items.Add(mskTypes(i))
        Next

        cmbMaskType.Items.Add("All")

        last_select = CInt(GetSetting("CalvezaPro", "Config", "LastMaskType", CStr(0)))

        If last_select < 0 Or last_select >= cmbMaskType.Items.Count Then last_select = 0
        cmbMaskType.Tag = last_select
        cmbMaskType.Text = cmbMaskType.Items(last_select)
    End Sub

    Private Sub LoadMaskList(ByVal cmbMaskType As System.Windows.Forms.ComboBox, ByRef _ImageListMask As ImageList, ByRef _lvwMaskList As ListView, ByVal MasksPath As String)
        Dim i, last_mask As Integer

        ' "All" becomes an empty prefix, so the pattern is "*.jpg" and matches every mask;
        ' otherwise the pattern is type & "*.jpg".
        Dim strMaskType As String = cmbMaskType.Items(cmbMaskType.SelectedIndex)
        If strMaskType = "All" Then strMaskType = ""
        Dim fsMasks() As String = System.IO.Directory.GetFiles(MasksPath, strMaskType & "*.jpg")

        _ImageListMask.Images.Clear()
        _lvwMaskList.Items.Clear()

        For i = 0 To fsMasks.Length - 1
            ' Thumbnails come from the ResizeMasks subfolder under the same file name, and list
            ' item i uses image i, so the list follows GetFiles order.
            _ImageListMask.Images.Add(Drawing.Image.FromFile((MasksPath & "\ResizeMasks\" & System.IO.Path.GetFileName(fsMasks(i))).Replace("\", IO.Path.DirectorySeparatorChar)))
            _lvwMaskList.Items.Add(IO.Path.GetFileNameWithoutExtension(fsMasks(i)), i)
        Next

        ' Restores the saved mask index, using 0 when it no longer fits the list, and reads that
        ' mask's LOWRES copy for display.
        last_mask = CInt(GetSetting("CalvezaPro", "Config", "LastMask", CStr(0)))
        If _lvwMaskList.Items.Count > 0 Then
            If Not last_mask < _lvwMaskList.Items.Count Then last_mask = 0
            _lvwMaskList.Items(last_mask).Selected = True
            _lvwMaskList.Items(last_mask).EnsureVisible()

            ReadShapeMask(MasksPath & "LOWRES\" & _lvwMaskList.Items(last_mask).Text & ".jpg")
        End If
    End Sub

    ''' <summary>
    ''' Reloads only when the selection has really changed, as tracked in Tag, then saves the new
    ''' index and leaves preview.
    ''' </summary>
    Public Sub MaskType_SelectedIndexChanged(ByRef cmbMaskType As System.Windows.Forms.ComboBox, ByRef _ImageListMask As ImageList, ByRef _lvwMaskList As ListView, ByVal MasksPath As String)
        If cmbMaskType.Tag = cmbMaskType.SelectedIndex Then Exit Sub
        cmbMaskType.Tag = cmbMaskType.SelectedIndex
        SaveSetting("CalvezaPro", "Config", "LastMaskType", CStr(cmbMaskType.SelectedIndex))

        UnsetPreview()
        LoadMaskList(cmbMaskType, _ImageListMask, _lvwMaskList, MasksPath)
    End Sub

    ''' <summary>
    ''' Reads the clicked mask's LOWRES copy and saves its index; a selected item must exist.
    ''' </summary>
    Public Sub lvwMaskList_Click(ByVal _lvwMaskList As ListView, ByVal MasksPath As String)
        UnsetPreview()
        ReadShapeMask(MasksPath & "LOWRES\" & _lvwMaskList.SelectedItems(0).Text & ".jpg")
        SaveSetting("CalvezaPro", "Config", "LastMask", CStr(_lvwMaskList.SelectedItems(0).Index))
    End Sub

    ''' <summary>
    ''' Reads the mask file into MaskBMP and derives the display bitmaps from it. MaskImgBitMap is
    ''' cloned before the pixel loop, so it keeps the file's original pixels. MaskBMP and the gray
    ''' preview both get alpha = 255 - blue, so white parts vanish and black parts stay opaque; blue
    ''' 200 gives alpha 55.
    ''' </summary>
    Private Sub ReadShapeMask(ByVal _MskPath As String)
        ReadImage(MaskBMP, _MskPath)

        If Not MaskImgBitMap Is Nothing Then
            MaskImgBitMap.Dispose()
            MaskImgBitMap = Nothing
        End If
        MaskImgBitMap = CType(MaskBMP.Clone(), Drawing.Bitmap)

        If Not MaskPseudoTrnspBMP Is Nothing Then
            MaskPseudoTrnspBMP.Dispose()
            MaskPseudoTrnspBMP = Nothing
        End If
        MaskPseudoTrnspBMP = CType(MaskBMP.Clone(), Drawing.Bitmap)

        Dim i, j, GrayColor As Integer
        Dim mBMPDataImage, mBMPDataImagePT As BitmapData
        Dim ptrImg, ptrImgPT As IntPtr
        Dim OffsetImage, OffsetImagePT As Integer

        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(MaskPseudoTrnspBMP)
        ' The preview clone is painted plain gray before its alpha is set, so the preview shows
        ' only the mask's shape.
        g.Clear(Color.Gray)

        mBMPDataImage = MaskBMP.LockBits(New Drawing.Rectangle(0, 0, MaskBMP.Width, MaskBMP.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        OffsetImage = mBMPDataImage.Stride - MaskBMP.Width * 4
        ptrImg = mBMPDataImage.Scan0

        mBMPDataImagePT = MaskPseudoTrnspBMP.LockBits(New Drawing.Rectangle(0, 0, MaskPseudoTrnspBMP.Width, MaskPseudoTrnspBMP.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        OffsetImagePT = mBMPDataImagePT.Stride - MaskPseudoTrnspBMP.Width * 4
        ptrImgPT = mBMPDataImagePT.Scan0

        For j = 0 To MaskBMP.Height - 1
            For i = 0 To MaskBMP.Width - 1
                GrayColor = Runtime.InteropServices.Marshal.ReadByte(ptrImg, 0)

                Runtime.InteropServices.Marshal.WriteByte(ptrImg, 3, CByte(255 - GrayColor))
                Runtime.InteropServices.Marshal.WriteByte(ptrImgPT, 3, CByte(255 - GrayColor))

                ' Grid masks drop alpha on non-white pixels (blue under 250) where (i Mod 4) And
                ' (j Mod 4) is non-zero. Not binds looser than =, so the test is Not (... = 0).
                ' Pixel (3, 1) gives 3 And 1 = 1 and is cleared; pixel (2, 1) gives 0 and keeps
                ' its alpha.
                If isGridMask Then
                    If GrayColor < 250 Then
                        If Not ((i Mod 4) And (j Mod 4)) = 0 Then
                            Runtime.InteropServices.Marshal.WriteByte(ptrImg, 3, 0)
                        End If
                    End If
                End If

                ' Each pixel takes 4 bytes, and the padding at the end of each row is skipped
                ' after the inner loop.
                ptrImg = ptrImg.ToInt64 + 4
                ptrImgPT = ptrImgPT.ToInt64 + 4
            Next
            ptrImg = ptrImg.ToInt64 + OffsetImage
            ptrImgPT = ptrImgPT.ToInt64 + OffsetImagePT
        Next

        MaskBMP.UnlockBits(mBMPDataImage)
        MaskPseudoTrnspBMP.UnlockBits(mBMPDataImagePT)

        ' The path is stored after the pixels are in, so SetMask and the apply methods use this
        ' file.
        SelectedMaskPath = _MskPath

        RaiseEvent Redraw()
        RaiseEvent Changed()
    End Sub

    ''' <summary>
    ''' Applies the mask to the full-size picture and crops to the frame. rx and ry map
    ''' displayed-picture pixels to bitmap pixels: a bitmap 3000 pixels wide shown 600 wide gives rx
    ''' 5, so a frame at Left 100 with Width 200 covers columns 500 to 1500 and the mask is scaled
    ''' to 1000. Each covered pixel's alpha is set to the mask's blue byte, so white is fully kept.
    ''' </summary>
    Public Sub DoMaskCrop(ByRef _PictureBitMap As Drawing.Bitmap, ByVal _pbPicture As PictureBox, ByVal MasksPath As String, ByVal isSetProgress As Boolean)
        If Visible = False Then Exit Sub

        Dim mscBitMap As Drawing.Bitmap

        Dim i, j, Value As Integer
        Dim rx, ry As Double
        Dim mBMPDataImage, mBMPDataMask As BitmapData
        Dim ptrImg, ptrMask As IntPtr

        Dim OffsetImage, OffsetMask As Integer
        Dim iWdth, iHght, _Left, _Right, _Top, _Bottom As Integer
        Dim FS As IO.Stream

        Dim RepW, RepH As Integer

        rx = _PictureBitMap.Width / _pbPicture.Width
        ry = _PictureBitMap.Height / _pbPicture.Height

        If isSetProgress Then
            RaiseEvent SetProgressVisible(Height * ry)
        End If

        Dim _angle As Integer = RotateAngle
        If Not _angle = 0 Then
            ' Turning the picture by the negative angle about the scaled frame centre lines the
            ' frame up with the bitmap axes, so an unturned mask fits it.
            RotateImageAroundPoint(_PictureBitMap, -_angle, New Point((Left + Width / 2) * rx, (Top + Height / 2) * ry))
        End If

        _Left = Left * rx
        _Right = Math.Floor((Left + Width) * rx)
        _Top = Top * ry
        _Bottom = Math.Floor((Top + Height) * ry)

        iWdth = Math.Ceiling(Width * rx)
        iHght = Math.Ceiling(Height * ry)

        ' Only the file name of the displayed mask is kept; the full-resolution file is read from
        ' MasksPath.
        SelectedMaskPath = MasksPath & IO.Path.GetFileName(SelectedMaskPath)
        FS = New IO.FileStream(SelectedMaskPath, IO.FileMode.Open, IO.FileAccess.Read)
        ' The mask is scaled to the frame's size in picture pixels. The new bitmap is a copy, so
        ' the stream can be closed right after.
        mscBitMap = New Drawing.Bitmap(System.Drawing.Image.FromStream(FS), iWdth, iHght)
        FS.Close() : FS = Nothing

        mBMPDataImage = _PictureBitMap.LockBits(New Drawing.Rectangle(0, 0, _PictureBitMap.Width, _PictureBitMap.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        OffsetImage = mBMPDataImage.Stride - _PictureBitMap.Width * 4

        mBMPDataMask = mscBitMap.LockBits(New Drawing.Rectangle(0, 0, mscBitMap.Width, mscBitMap.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        OffsetMask = mBMPDataMask.Stride - mscBitMap.Width * 4

        RepH = 0
        For i = _Top To _Bottom
            ' Rows and columns outside the bitmap are skipped but still advance RepH and RepW, so
            ' the mask stays aligned when the frame hangs over an edge. The Rep limits stop at the
            ' mask's last row and column, since _Top to _Bottom can span one more than iHght.
            If i >= 0 And i < _PictureBitMap.Height And RepH < mscBitMap.Height Then
                RepW = 0
                For j = _Left To _Right
                    If j >= 0 And j < _PictureBitMap.Width And RepW < mscBitMap.Width Then
                        ptrMask = mBMPDataMask.Scan0
                        ptrMask = ptrMask.ToInt64 + RepH * OffsetMask + 4 * ((RepH) * mscBitMap.Width + RepW)

                        Value = Runtime.InteropServices.Marshal.ReadByte(ptrMask, 0)

                        ptrImg = mBMPDataImage.Scan0
                        ' This uses the same addressing as FillEffectMatrix: row i starts at i *
                        ' Stride, and byte 3 of each pixel is alpha.
                        ptrImg = ptrImg.ToInt64 + i * OffsetImage + 4 * ((i) * _PictureBitMap.Width + j)

                        Runtime.InteropServices.Marshal.WriteByte(ptrImg, 3, CByte(Value))
                    End If
                    RepW += 1
                Next
            End If

            ' One progress step per frame row, in line with the maximum passed to
            ' SetProgressVisible.
            If isSetProgress Then RaiseEvent IncreaseProgressBar()

            RepH += 1
        Next

        _PictureBitMap.UnlockBits(mBMPDataImage)
        mscBitMap.UnlockBits(mBMPDataMask)
        mscBitMap.Dispose() : mscBitMap = Nothing

        DoCrop(_PictureBitMap, _Left, _Right, _Top, _Bottom)

        If isSetProgress Then RaiseEvent SetProgressUnvisible()
    End Sub

    ''' <summary>
    ''' Applies the mask to the full-size picture without cropping or turning the picture. The mask
    ''' itself is turned by the frame angle and laid over Bounds, scaled by rx and ry. Only mask
    ''' pixels with alpha above 0 change the picture, setting its alpha to the mask's blue byte;
    ''' every other picture pixel keeps its alpha.
    ''' </summary>
    Public Sub DoMaskWithoutCrop(ByRef _PictureBitMap As Drawing.Bitmap, ByVal _pbPicture As PictureBox, ByVal MasksPath As String, ByVal isSetProgress As Boolean)
        If Visible = False Then Exit Sub

        Dim ms As Drawing.Bitmap
        Dim i, j As Integer
        Dim rx, ry As Double
        Dim mBMPDataImage, mBMPDataMask As BitmapData
        Dim ptrImg, ptrMask As IntPtr
        Dim OffsetImage, OffsetMask As Integer
        Dim angle, iWdth, iHght, Left0, Right0, Top0, Bottom0, RepW, RepH, Value0, Value1 As Integer
        Dim FS As IO.Stream

        rx = _PictureBitMap.Width / _pbPicture.Width
        ry = _PictureBitMap.Height / _pbPicture.Height

        If isSetProgress Then
            RaiseEvent SetProgressVisible(Height * ry)
        End If

        iWdth = Math.Ceiling(Width * rx)
        iHght = Math.Ceiling(Height * ry)

        SelectedMaskPath = MasksPath & IO.Path.GetFileName(SelectedMaskPath)
        FS = New IO.FileStream(SelectedMaskPath, IO.FileMode.Open, IO.FileAccess.Read)
        ms = New Drawing.Bitmap(System.Drawing.Image.FromStream(FS), iWdth, iHght)
        FS.Close()
        FS = Nothing

        angle = RotateAngle
        If Not angle = 0 Then
            ' The mask bitmap, rather than the picture, is turned by the frame angle before it is
            ' laid into the bounding box.
            RotateImage(ms, angle)
        End If

        ' Bounds comes from the last Draw, so a paint must have followed the last change to the
        ' frame.
        Left0 = Bounds.X * rx
        Right0 = Math.Floor((Bounds.X + Bounds.Width) * rx)
        Top0 = Bounds.Y * ry
        Bottom0 = Math.Floor((Bounds.Y + Bounds.Height) * ry)

        mBMPDataImage = _PictureBitMap.LockBits(New Drawing.Rectangle(0, 0, _PictureBitMap.Width, _PictureBitMap.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        OffsetImage = mBMPDataImage.Stride - _PictureBitMap.Width * 4

        mBMPDataMask = ms.LockBits(New Drawing.Rectangle(0, 0, ms.Width, ms.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        OffsetMask = mBMPDataMask.Stride - ms.Width * 4

        RepH = 0
        For i = Top0 To Bottom0
            If i >= 0 And i < _PictureBitMap.Height And RepH < ms.Height Then
                RepW = 0
                For j = Left0 To Right0
                    If j >= 0 And j < _PictureBitMap.Width And RepW < ms.Width Then
                        ptrMask = mBMPDataMask.Scan0
                        ptrMask = ptrMask.ToInt64 + RepH * OffsetMask + 4 * ((RepH) * ms.Width + RepW)

                        Value0 = Runtime.InteropServices.Marshal.ReadByte(ptrMask, 0)
                        Value1 = Runtime.InteropServices.Marshal.ReadByte(ptrMask, 3)

                        ' Where the mask's alpha is 0, the picture pixel is left as it was.
                        If Value1 > 0 Then
                            Value1 = Value0

                            ptrImg = mBMPDataImage.Scan0
                            ptrImg = ptrImg.ToInt64 + i * OffsetImage + 4 * ((i) * _PictureBitMap.Width + j)

                            Runtime.InteropServices.Marshal.WriteByte(ptrImg, 3, CByte(Value1))
                        End If
                    End If
                    RepW += 1
                Next
            End If

            If isSetProgress Then RaiseEvent IncreaseProgressBar()

            RepH += 1
        Next

        _PictureBitMap.UnlockBits(mBMPDataImage)
        ms.UnlockBits(mBMPDataMask)
        ms.Dispose()
        ms = Nothing

        If isSetProgress Then RaiseEvent SetProgressUnvisible()
    End Sub
#End Region

#Region "PictureBox Corners"
    ''' <summary>
    ''' Draws one 14-pixel disc with a blue gradient and a black rim, and gives each handle its own
    ''' clone of it. pbCornerArray starts with one slot; each InitializeCorner fills the last slot
    ''' and adds one more. After eight calls there are nine slots, and the ReDim to Length - 2
    ''' leaves indices 0 to 7.
    ''' </summary>
    Private Sub InitializeCorners()
        Dim crnrImg As New Drawing.Bitmap(CornWidth, CornWidth, Imaging.PixelFormat.Format32bppPArgb)
        Dim linGrBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(crnrImg.Width - 1, crnrImg.Height - 1), Color.MediumBlue, Color.LightSkyBlue)
        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(crnrImg)
        GraphicsSettings(g)
        g.FillEllipse(linGrBrush, 0, 0, crnrImg.Width - 1, crnrImg.Height - 1)
        g.DrawEllipse(Drawing.Pens.Black, 0, 0, crnrImg.Width - 1, crnrImg.Height - 1)

        InitializeCorner(pbCornerT, "pbCornerT", crnrImg)
        InitializeCorner(pbCornerB, "pbCornerB", crnrImg)
        InitializeCorner(pbCornerL, "pbCornerL", crnrImg)
        InitializeCorner(pbCornerR, "pbCornerR", crnrImg)
        InitializeCorner(pbCornerBR, "pbCornerBR", crnrImg)
        InitializeCorner(pbCornerBL, "pbCornerBL", crnrImg)
        InitializeCorner(pbCornerTR, "pbCornerTR", crnrImg)
        InitializeCorner(pbCornerTL, "pbCornerTL", crnrImg)

        ReDim Preserve pbCornerArray(pbCornerArray.Length - 2)

        crnrImg.Dispose()
        crnrImg = Nothing
        linGrBrush.Dispose()
        linGrBrush = Nothing

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Setting the ByRef argument writes the WithEvents field, which hooks up the Handles clauses
    ''' below. Each handle starts hidden and takes its own clone of the image, so the shared disc
    ''' can be disposed afterwards.
    ''' </summary>
    Private Sub InitializeCorner(ByRef pbCorner As PictureBox, ByVal CornName As String, ByVal CornImage As Drawing.Bitmap)
        pbCorner = New PictureBox
        pbCorner.Name = CornName
        pbCorner.Width = CornWidth
        pbCorner.Height = CornWidth
        pbCorner.SizeMode = PictureBoxSizeMode.StretchImage

        pbCorner.BackColor = Color.Transparent
        pbCorner.Visible = False

        pbCorner.Image = CornImage.Clone

        pbCornerArray(pbCornerArray.Length - 1) = pbCorner

        ReDim Preserve pbCornerArray(pbCornerArray.Length)

    End Sub

    ''' <summary>
    ''' Puts each handle's centre on its point of the unturned frame, then turns all eight centres
    ''' about the frame centre. For example, Left 100, Top 50, Width 200 and a 14-pixel handle put T
    ''' at Top 43 and Left 193.
    ''' </summary>
    Private Sub LocateCorners()

        pbCornerT.Top = Top - pbCornerT.Height / 2
        pbCornerT.Left = (Left + Width / 2) - pbCornerT.Width / 2

        pbCornerB.Top = Top + Height - pbCornerB.Height / 2
        pbCornerB.Left = (Left + Width / 2) - pbCornerB.Width / 2

        pbCornerL.Top = Top + Height / 2 - pbCornerL.Height / 2
        pbCornerL.Left = Left - pbCornerL.Width / 2

        pbCornerR.Top = Top + Height / 2 - pbCornerR.Height / 2
        pbCornerR.Left = Left + Width - pbCornerR.Width / 2

        pbCornerBR.Top = Top + Height - pbCornerBR.Height / 2
        pbCornerBR.Left = Left + Width - pbCornerBR.Width / 2

        pbCornerBL.Top = Top + Height - pbCornerBL.Height / 2
        pbCornerBL.Left = Left - pbCornerBL.Width / 2

        pbCornerTR.Top = Top - pbCornerTR.Height / 2
        pbCornerTR.Left = Left + Width - pbCornerTR.Width / 2

        pbCornerTL.Top = Top - pbCornerTL.Height / 2
        pbCornerTL.Left = Left - pbCornerTL.Width / 2

        If Not RotateAngle = 0 Then
            Dim p(7) As PointF

            Dim m As System.Drawing.Drawing2D.Matrix = New Drawing2D.Matrix
            m.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))

            Dim i As Integer
            ' pbCornerArray holds the eight handles, one for each slot of p.
            For i = 0 To pbCornerArray.Length - 1
                p(i).X = pbCornerArray(i).Left + pbCornerArray(i).Width / 2
                p(i).Y = pbCornerArray(i).Top + pbCornerArray(i).Height / 2
            Next i
            m.TransformPoints(p)

            For i = 0 To pbCornerArray.Length - 1
                pbCornerArray(i).Left = p(i).X - pbCornerArray(i).Width / 2
                pbCornerArray(i).Top = p(i).Y - pbCornerArray(i).Height / 2
            Next i

            m.Dispose()
            m = Nothing
        End If

        ' Handles stay hidden while the frame is hidden or in preview.
        If Visible And Not isPreviewDraw Then SetCornersVisible()

    End Sub

    Public Sub SetCornersVisible()
        pbCornerBR.Visible = True
        pbCornerBL.Visible = True
        pbCornerTR.Visible = True
        pbCornerTL.Visible = True
        pbCornerR.Visible = True
        pbCornerL.Visible = True
        pbCornerB.Visible = True
        pbCornerT.Visible = True

        ' BringToFront keeps the handles above the background's other child controls.
        pbCornerBR.BringToFront()
        pbCornerBL.BringToFront()
        pbCornerTR.BringToFront()
        pbCornerTL.BringToFront()
        pbCornerR.BringToFront()
        pbCornerL.BringToFront()
        pbCornerT.BringToFront()
        pbCornerB.BringToFront()
    End Sub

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

    ''' <summary>
    ''' Drags a handle. CalcDelta turns the screen-pixel mouse delta into the frame's own axes, so a
    ''' drag along a turned edge changes only that edge's size. Corner handles keep mProp: with
    ''' Width 200, Height 100 and mProp 2, dragging BR 10 to the right gives Width 210 and Height
    ''' 105. Edge handles change one size and then recompute mProp. A step is applied only if the
    ''' size it changes directly stays above 1. For a turned frame, CorrectDelta then shifts the
    ''' frame so the opposite handle keeps its place on screen. Any error ends the handler.
    ''' </summary>
    Private Sub pbCorner_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCornerTL.MouseMove, pbCornerTR.MouseMove, pbCornerBL.MouseMove, pbCornerBR.MouseMove, pbCornerT.MouseMove, pbCornerB.MouseMove, pbCornerL.MouseMove, pbCornerR.MouseMove
        Dim pb As PictureBox = CType(sender, PictureBox)

        On Error GoTo L0

        If pb.Name = "pbCornerBR" Or pb.Name = "pbCornerTL" Then
            pb.Cursor = CursorNWSE
        ElseIf pb.Name = "pbCornerTR" Or pb.Name = "pbCornerBL" Then
            pb.Cursor = CursorNESW
        ElseIf pb.Name = "pbCornerT" Or pb.Name = "pbCornerB" Then
            pb.Cursor = CursorNS
        ElseIf pb.Name = "pbCornerL" Or pb.Name = "pbCornerR" Then
            pb.Cursor = CursorWE
        End If

        ' prev_X and prev_Y hold screen coordinates from pbCorner_MouseDown or the last move,
        ' matching Control.MousePosition.
        Dim sd As Point = CalcDelta(New Point(prev_X, prev_Y), New Point(Control.MousePosition.X, Control.MousePosition.Y))

        ' Keeps the divisions by mProp below from dividing by zero.
        If mProp = 0 Then
            mProp = 1
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Dim w0 As Integer = Width
            Dim h0 As Integer = Height
            Dim l0 As Integer = Left
            Dim t0 As Integer = Top

            Dim ChldRedraw As Boolean

            If pb.Name = "pbCornerBR" Then
                If Width + sd.X > 1 Then
                    Width += sd.X
                    Height = Width / mProp
                End If

                If Height + sd.Y > 1 Then
                    Height += sd.Y
                    Width = Height * mProp
                End If

                If RotateAngle <> 0 Then
                    CorrectDelta(pbCornerTL)
                End If

            ElseIf pb.Name = "pbCornerTR" Then
                If Width + sd.X > 1 Then
                    Width += sd.X
                    ' Top moves up by the height growth so the bottom edge stays put: Width 200 to
                    ' 210 at mProp 2 grows Height from 100 to 105 and moves Top by -5.
                    Top -= (Width / mProp - Height)
                    Height = Width / mProp
                End If

                If Height - sd.Y > 1 Then
                    Top += sd.Y
                    Height -= sd.Y
                    Width = Height * mProp
                End If

                If RotateAngle <> 0 Then
                    CorrectDelta(pbCornerBL)
                End If

            ElseIf pb.Name = "pbCornerTL" Then
                If Width - sd.X > 1 Then
                    Left += sd.X
                    Width -= sd.X

                    Top -= (Width / mProp - Height)
                    Height = Width / mProp
                End If

                If Height - sd.Y > 1 Then
                    Top += sd.Y
                    Height -= sd.Y

                    ' Left moves by the width growth so the right edge stays put while Width
                    ' follows the new height.
                    Left -= (Height * mProp - Width)
                    Width = Height * mProp
                End If

                If RotateAngle <> 0 Then
                    CorrectDelta(pbCornerBR)
                End If

            ElseIf pb.Name = "pbCornerBL" Then
                If Width - sd.X > 1 Then
                    Left += sd.X
                    Width -= sd.X

                    Height = Width / mProp
                End If

                If Height + sd.Y > 1 Then
                    Height += sd.Y
                    ' Keeps the right edge in place as Width follows the new height.
                    Left += (Width - Height * mProp)
                    Width = Height * mProp
                End If

                If RotateAngle <> 0 Then
                    CorrectDelta(pbCornerTR)
                End If

            ElseIf pb.Name = "pbCornerT" Then
                If Height - sd.Y > 1 Then
                    Top += sd.Y
                    Height -= sd.Y

                    ChldRedraw = True

                    If RotateAngle <> 0 Then
                        CorrectDelta(pbCornerB)
                    End If
                End If

            ElseIf pb.Name = "pbCornerB" Then
                If Height + sd.Y > 1 Then
                    Height += sd.Y

                    ChldRedraw = True

                    If RotateAngle <> 0 Then
                        CorrectDelta(pbCornerT)
                    End If
                End If

            ElseIf pb.Name = "pbCornerL" Then
                If Width - sd.X > 1 Then
                    Left += sd.X
                    Width -= sd.X

                    ChldRedraw = True

                    If RotateAngle <> 0 Then
                        CorrectDelta(pbCornerR)
                    End If
                End If

            ElseIf pb.Name = "pbCornerR" Then
                If Width + sd.X > 1 Then
                    Width += sd.X

                    ChldRedraw = True

                    If RotateAngle <> 0 Then
                        CorrectDelta(pbCornerL)
                    End If
                End If
            End If

            prev_X = Control.MousePosition.X
            prev_Y = Control.MousePosition.Y

            If ChldRedraw Then
                ' Edge drags change the ratio freely, so from here on corner drags keep the new
                ' shape.
                mProp = Width / Height
            End If

            RaiseEvent Redraw()
        End If

L0:
    End Sub

    ''' <summary>
    ''' Records the screen point the drag starts from and hides the handles until MouseUp puts them
    ''' back.
    ''' </summary>
    Private Sub pbCorner_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCornerTL.MouseDown, pbCornerTR.MouseDown, pbCornerBL.MouseDown, pbCornerBR.MouseDown, pbCornerT.MouseDown, pbCornerB.MouseDown, pbCornerL.MouseDown, pbCornerR.MouseDown
        prev_X = Control.MousePosition.X
        prev_Y = Control.MousePosition.Y

        SetCornersUnvisible()
    End Sub

    Private Sub pbCorner_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCornerTL.MouseUp, pbCornerTR.MouseUp, pbCornerBL.MouseUp, pbCornerBR.MouseUp, pbCornerT.MouseUp, pbCornerB.MouseUp, pbCornerL.MouseUp, pbCornerR.MouseUp
        On Error Resume Next

        LocateCorners()
        RaiseEvent Redraw()
        RaiseEvent Changed()
    End Sub

    ''' <summary>
    ''' Turns both points by the negative frame angle and subtracts them, which gives the move in
    ''' the frame's own axes; the choice of pivot doesn't change the difference. A 10-pixel move
    ''' right on a frame turned 90 degrees comes out as (0, -10).
    ''' </summary>
    Private Function CalcDelta(ByVal _P0 As Point, ByVal _P1 As Point) As Point
        Dim d As New Point()

        Dim m As System.Drawing.Drawing2D.Matrix = New Drawing2D.Matrix
        m.RotateAt(-RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))

        Dim p(1) As Point
        p(0) = _P0
        p(1) = _P1
        m.TransformPoints(p)

        _P0 = p(0)
        _P1 = p(1)

        d.X = _P1.X - _P0.X
        d.Y = _P1.Y - _P0.Y

        m.Dispose()
        Return d
    End Function

    ''' <summary>
    ''' Keeps one handle still on screen after a resize of a turned frame. Handles aren't moved
    ''' during a drag, so pbFixedCorner still shows where that point was. The code turns the same
    ''' point of the resized frame about the new centre, then shifts Left and Top by the gap so the
    ''' new turned point lands on the old one.
    ''' </summary>
    Private Sub CorrectDelta(ByVal pbFixedCorner As PictureBox)
        On Error GoTo L0

        Dim m As System.Drawing.Drawing2D.Matrix = New Drawing2D.Matrix
        Dim c As New Point(pbFixedCorner.Left + pbFixedCorner.Width / 2, pbFixedCorner.Top + pbFixedCorner.Height / 2)

        Dim p(0) As Point
        p(0) = New Point

        If pbFixedCorner.Name = "pbCornerT" Then
            p(0).X = Left + Width / 2
            p(0).Y = Top

        ElseIf pbFixedCorner.Name = "pbCornerB" Then
            p(0).X = Left + Width / 2
            p(0).Y = Top + Height

        ElseIf pbFixedCorner.Name = "pbCornerL" Then
            p(0).X = Left
            p(0).Y = Top + Height / 2

        ElseIf pbFixedCorner.Name = "pbCornerR" Then
            p(0).X = Left + Width
            p(0).Y = Top + Height / 2

        ElseIf pbFixedCorner.Name = "pbCornerBR" Then
            p(0).X = Left + Width
            p(0).Y = Top + Height

        ElseIf pbFixedCorner.Name = "pbCornerBL" Then
            p(0).X = Left
            p(0).Y = Top + Height

        ElseIf pbFixedCorner.Name = "pbCornerTR" Then
            p(0).X = Left + Width
            p(0).Y = Top

        ElseIf pbFixedCorner.Name = "pbCornerTL" Then
            p(0).X = Left
            p(0).Y = Top

        End If

        ' The pivot is the new centre, the same one Draw will use.
        m.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
        m.TransformPoints(p)

        p(0).X = c.X - p(0).X
        p(0).Y = c.Y - p(0).Y

        Left += p(0).X
        Top += p(0).Y

        m.Dispose()

L0:
    End Sub

#End Region

#Region "Rotate Cursors"
    ''' <summary>
    ''' Builds unturned cursors. The rotate-arrow resource is drawn at 22x26 and kept as RotArrow,
    ''' then gives corner cursors at 45, 135, 225 and 315 degrees for TR, BR, BL and TL. A second
    ''' resource drawn at 32x32 gives resize cursors at 0, 90, 45 and 135 degrees. Any error leaves
    ''' the remaining cursors as they were.
    ''' </summary>
    Private Sub InitRotateCursors()
        On Error GoTo L0

        Dim crNS As Cursor = New Cursor(New IO.MemoryStream(My.Resources._rotate_l))

        Dim crsrImg As New Drawing.Bitmap(22, 26, Imaging.PixelFormat.Format32bppPArgb)
        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(crsrImg)
        GraphicsSettings(g)

        crNS.DrawStretched(g, New Drawing.Rectangle(0, 0, crsrImg.Width, crsrImg.Height))
        If Not RotArrow Is Nothing Then RotArrow.Dispose()
        RotArrow = CType(crsrImg.Clone(), Drawing.Bitmap)

        If Not RotArCursTR Is Nothing Then RotArCursTR.Dispose() : RotArCursTR = Nothing
        If Not RotArCursBR Is Nothing Then RotArCursBR.Dispose() : RotArCursBR = Nothing
        If Not RotArCursBL Is Nothing Then RotArCursBL.Dispose() : RotArCursBL = Nothing
        If Not RotArCursTL Is Nothing Then RotArCursTL.Dispose() : RotArCursTL = Nothing

        RotArCursTR = CursorFromBitmap(GetRotatedImage(crsrImg, 45))
        RotArCursBR = CursorFromBitmap(GetRotatedImage(crsrImg, 45 + 90))
        RotArCursBL = CursorFromBitmap(GetRotatedImage(crsrImg, 45 + 180))
        RotArCursTL = CursorFromBitmap(GetRotatedImage(crsrImg, 45 + 270))

        g.Dispose()
        crsrImg.Dispose()
        crsrImg = Nothing
        crNS.Dispose()
        crNS = Nothing

        GC.Collect()

        crNS = New Cursor(New IO.MemoryStream(My.Resources._ns_l))

        crsrImg = New Drawing.Bitmap(32, 32, Imaging.PixelFormat.Format32bppPArgb)
        g = Drawing.Graphics.FromImage(crsrImg)

        crNS.DrawStretched(g, New Drawing.Rectangle(0, 0, crsrImg.Width, crsrImg.Height))

        If Not CursorNS Is Nothing Then CursorNS.Dispose()
        If Not CursorWE Is Nothing Then CursorWE.Dispose()
        If Not CursorNESW Is Nothing Then CursorNESW.Dispose()
        If Not CursorNWSE Is Nothing Then CursorNWSE.Dispose()
        ' This cursor is made from the image directly; the others go through GetRotatedImage and
        ' CursorFromBitmap.
        CursorNS = New Cursor(crsrImg.GetHicon)
        CursorWE = CursorFromBitmap(GetRotatedImage(crsrImg, 90))
        CursorNESW = CursorFromBitmap(GetRotatedImage(crsrImg, 45))
        CursorNWSE = CursorFromBitmap(GetRotatedImage(crsrImg, 45 + 90))

        g.Dispose()
        crsrImg.Dispose()
        crsrImg = Nothing
        crNS.Dispose()
        crNS = Nothing

        GC.Collect()

L0:
    End Sub

    ''' <summary>
    ''' Rebuilds the rotate and resize cursors turned by the frame angle so they point the way the
    ''' turned frame does; it does nothing before InitRotateCursors has made RotArrow.
    ''' </summary>
    Private Sub UpdateRotateCursors()
        On Error GoTo L0

        ' At angle 0 the unturned set is rebuilt, as a frame turned back to 0 still has turned cursors.
        If RotArrow Is Nothing Then Exit Sub

        If Not RotArCursTR Is Nothing Then RotArCursTR.Dispose() : RotArCursTR = Nothing
        If Not RotArCursBR Is Nothing Then RotArCursBR.Dispose() : RotArCursBR = Nothing
        If Not RotArCursBL Is Nothing Then RotArCursBL.Dispose() : RotArCursBL = Nothing
        If Not RotArCursTL Is Nothing Then RotArCursTL.Dispose() : RotArCursTL = Nothing

        RotArCursTR = CursorFromBitmap(GetRotatedImage(RotArrow, RotateAngle + 45))
        RotArCursBR = CursorFromBitmap(GetRotatedImage(RotArrow, RotateAngle + 45 + 90))
        RotArCursBL = CursorFromBitmap(GetRotatedImage(RotArrow, RotateAngle + 45 + 180))
        RotArCursTL = CursorFromBitmap(GetRotatedImage(RotArrow, RotateAngle + 45 + 270))

        Dim crNS As Cursor = New Cursor(New IO.MemoryStream(My.Resources._ns_l))

        Dim crsrImg As New Drawing.Bitmap(32, 32, Imaging.PixelFormat.Format32bppPArgb)
        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(crsrImg)
        GraphicsSettings(g)
        crNS.DrawStretched(g, New Drawing.Rectangle(0, 0, crsrImg.Width, crsrImg.Height))

        If Not CursorNS Is Nothing Then CursorNS.Dispose()
        If Not CursorWE Is Nothing Then CursorWE.Dispose()
        If Not CursorNESW Is Nothing Then CursorNESW.Dispose()
        If Not CursorNWSE Is Nothing Then CursorNWSE.Dispose()
        CursorNS = CursorFromBitmap(GetRotatedImage(crsrImg, RotateAngle))
        CursorWE = CursorFromBitmap(GetRotatedImage(crsrImg, RotateAngle + 90))
        CursorNESW = CursorFromBitmap(GetRotatedImage(crsrImg, RotateAngle + 45))
        CursorNWSE = CursorFromBitmap(GetRotatedImage(crsrImg, RotateAngle + 45 + 90))

        g.Dispose()
        crsrImg.Dispose()
        crsrImg = Nothing
        crNS.Dispose()
        crNS = Nothing

        GC.Collect()

L0:
    End Sub

    ''' <summary>
    ''' Checks the four corners' rotate zones in the order BR, BL, TR, TL. The first hit sets _cur
    ''' to that corner's rotate cursor and returns True. The zones follow the handles' current
    ''' positions, which LocateCorners sets.
    ''' </summary>
    Private Function isInRotateZone(ByVal _x As Integer, ByVal _y As Integer, ByRef _cur As Cursor) As Boolean

        On Error GoTo L0

        If RotArrow Is Nothing Then Exit Function

        If isInRotateZoneCorner(_x, _y, pbCornerBR, _cur, RotArCursBR) Then Return True
        If isInRotateZoneCorner(_x, _y, pbCornerBL, _cur, RotArCursBL) Then Return True
        If isInRotateZoneCorner(_x, _y, pbCornerTR, _cur, RotArCursTR) Then Return True
        If isInRotateZoneCorner(_x, _y, pbCornerTL, _cur, RotArCursTL) Then Return True

L0:
        Return False
    End Function

    ''' <summary>
    ''' The zone is the handle's box grown by CornWidth * 2 = 28 pixels on each side, so a handle at
    ''' Left 193 that is 14 wide covers x from 165 to 235. The zone overlaps the frame, but
    ''' MouseDown tests isInFrame first.
    ''' </summary>
    Private Function isInRotateZoneCorner(ByVal _x As Integer, ByVal _y As Integer, ByVal pbCorn As PictureBox, ByRef _cur As Cursor, ByVal ResCur As Cursor) As Boolean
        Dim d As Integer = CornWidth * 2

        On Error GoTo L0

        If (pbCorn.Left - d <= _x And _x <= (pbCorn.Left + pbCorn.Width + d)) And (pbCorn.Top - d <= _y And _y <= pbCorn.Top + pbCorn.Height + d) Then
            _cur = ResCur
            Return True
        End If

L0:
        Return False
    End Function

    ''' <summary>
    ''' Returns the angle at vertex pA from ray pA to pB round to ray pA to pC, from 0 to 360.
    ''' Callers pass the centre, the top middle and the mouse, so 0 is straight up.
    ''' </summary>
    Private Function GetAngleManualRotate(ByVal pA As Point, ByVal pB As Point, ByVal pC As Point) As Single
        Dim ang As Single

        ang = AngleBetweenTwoVectors(New PointF(pB.X - pA.X, pB.Y - pA.Y), New PointF(pC.X - pA.X, pC.Y - pA.Y))
        Return ang Mod 360
    End Function

    ''' <summary>
    ''' The acos of the normalised dot product gives 0 to 180, and when v2 lies left of v1 the
    ''' result becomes 360 minus that. With v1 = (0, -50), straight up, v2 = (50, 0) gives 90 and v2
    ''' = (-50, 0) gives 270. A zero-length vector gives 0.
    ''' </summary>
    Private Function AngleBetweenTwoVectors(ByVal v1 As PointF, ByVal v2 As PointF) As Single
        Dim Num, denom, Result As Single

        Num = Math.Sqrt(v1.X * v1.X + v1.Y * v1.Y) * Math.Sqrt(v2.X * v2.X + v2.Y * v2.Y)
        If Num = 0 Then
            Return 0
        Else
            denom = (v1.X * v2.X + v1.Y * v2.Y) / Num
            Result = Math.Acos(denom) * 180 / Math.PI

            If v2.X < v1.X Then Result = 360 - Result
            Return Result
        End If
    End Function

    ''' <summary>
    ''' Bounds is the axis-aligned box of the turned rectangle, recentred on the frame centre; at
    ''' angle 0 it is the frame itself.
    ''' </summary>
    Private Sub UpdateBounds()
        If RotateAngle <> 0 Then

            Dim mtrx As New System.Drawing.Drawing2D.Matrix
            mtrx.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))

            Dim p As New System.Drawing.Drawing2D.GraphicsPath
            Dim r As New Rectangle(Left, Top, Width, Height)
            p.AddRectangle(r)
            p.Transform(mtrx)

            Bounds = p.GetBounds()

            p.Dispose()
            p = Nothing

            Bounds.X = Left + Width / 2 - Bounds.Width / 2
            Bounds.Y = Top + Height / 2 - Bounds.Height / 2

            mtrx.Dispose()
            mtrx = Nothing
        Else
            Bounds.X = Left
            Bounds.Y = Top
            Bounds.Width = Width
            Bounds.Height = Height
        End If
    End Sub

    ''' <summary>
    ''' True when the frame, turned by this step's new angle, still has its box inside 0 to bckW - 1
    ''' and 0 to bckH - 1. The new angle uses the same formula as MouseMove.
    ''' </summary>
    Private Function isMayRotate(ByVal _DeltaAngle As Double) As Boolean

        Dim cur_Angle As Single = Math.Abs(RotateAngle + Math.Round(_DeltaAngle) + 360) Mod 360

        Dim mtrx As New System.Drawing.Drawing2D.Matrix
        mtrx.RotateAt(cur_Angle, New PointF(Left + Width / 2, Top + Height / 2))

        Dim b As New RectangleF()
        Dim p As New System.Drawing.Drawing2D.GraphicsPath
        Dim r As New Rectangle(Left, Top, Width, Height)
        p.AddRectangle(r)
        p.Transform(mtrx)
        b = p.GetBounds()
        p.Dispose()
        p = Nothing

        b.X = Left + Width / 2 - b.Width / 2
        b.Y = Top + Height / 2 - b.Height / 2

        mtrx.Dispose()
        mtrx = Nothing

        If b.X < 0 Or b.X + b.Width >= bckW Or b.Y < 0 Or b.Y + b.Height >= bckH Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Does the same box test as isMayRotate, but for the current angle.
    ''' </summary>
    Private Function isNotExeed() As Boolean
        Dim mtrx As New System.Drawing.Drawing2D.Matrix
        mtrx.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))

        Dim b As New RectangleF()
        Dim p As New System.Drawing.Drawing2D.GraphicsPath
        Dim r As New Rectangle(Left, Top, Width, Height)
        p.AddRectangle(r)
        p.Transform(mtrx)
        b = p.GetBounds()
        p.Dispose()
        p = Nothing

        b.X = Left + Width / 2 - b.Width / 2
        b.Y = Top + Height / 2 - b.Height / 2

        mtrx.Dispose()
        mtrx = Nothing

        If b.X < 0 Or b.X + b.Width >= bckW Or b.Y < 0 Or b.Y + b.Height >= bckH Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

End Class
