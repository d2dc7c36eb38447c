' Provides an interactive selection frame drawn over a host PictureBox. The host forwards its
' mouse events to MouseDown, MouseMove and MouseUp, and calls Draw from its paint handler whenever
' Redraw fires. The geometry lives in Left, Top, Width, Height and RotateAngle, which turns the
' frame about its centre; eight small PictureBox handles, attached to the host by SetFrame, resize
' it, and dragging just outside a corner rotates it. The outline can take one of several shapes
' and can keep a fixed width-to-height ratio, and it can be turned into a blurred grayscale mask
' that FillEffectMatrix spreads over a host-sized matrix. SetFrame has to run before any mouse
' handling, because it attaches the handles and records the host size.
Option Explicit On
Imports WelmeLix.ImageFunctions

''' <summary>
''' Keeps no reference to the host control. The host is passed into SetFrame and MouseDown, and its
''' size is read again from the sender in each Draw.
''' </summary>
Public Class GraphicFrame
    ''' <summary>
    ''' Top, Left, Width and Height are the unrotated frame rectangle in host client pixels; every
    ''' rotation is applied about its centre (Left + Width / 2, Top + Height / 2).
    ''' </summary>
    Public Top As Integer
    Public Left As Integer
    Public Width As Integer
    Public Height As Integer
    ''' <summary>
    ''' The prv fields are a snapshot taken by SavePosition and compared by isChangedPosition.
    ''' </summary>
    Private prvTop As Integer
    Private prvLeft As Integer
    Private prvWidth As Integer
    Private prvHeight As Integer
    Private prvRotateAngle As Integer
    ''' <summary>
    ''' Host size in pixels, set in SetFrame and refreshed on every Draw. Moves, resizes and
    ''' rotations treat it as an exclusive limit, and FillEffectMatrix uses it as its loop range.
    ''' </summary>
    Private bckW As Integer, bckH As Integer
    Public Visible As Boolean
    ''' <summary>
    ''' True only while the frame body is being dragged to a new place; set in MouseDown and cleared
    ''' in MouseUp.
    ''' </summary>
    Public isMouseDown As Boolean
    ''' <summary>
    ''' When true, mProp is held as the width-to-height ratio while drawing, and the four side
    ''' handles are hidden so that only the ratio-keeping corner handles can resize.
    ''' </summary>
    Public isProp As Boolean
    ''' <summary>
    ''' True while a corner rotation drag is in progress; MouseMove then turns the frame instead of
    ''' moving or sizing it.
    ''' </summary>
    Public isRotate As Boolean
    ''' <summary>
    ''' When true, Draw shades everything outside the outline with the translucent gray brush.
    ''' </summary>
    Public isVague As Boolean
    ''' <summary>
    ''' Result of the last hit test made in MouseMove, kept for the host to read.
    ''' </summary>
    Public isNowInFrame As Boolean

    ''' <summary>
    ''' Side of each square handle in pixels. The rotation hot zone extends twice this distance
    ''' beyond a corner handle.
    ''' </summary>
    Private CornWidth As Integer = 10
    ''' <summary>
    ''' Axis-aligned box around the rotated frame. UpdateBounds sets it at the end of each Draw, so
    ''' between paints it describes the last drawn geometry. Move clamping and FillEffectMatrix read
    ''' it.
    ''' </summary>
    Public Bounds As New RectangleF

    'Угловые квадратики: стороны
    Private WithEvents pbCornerT As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Side handles. Their Name strings, set in InitializeCorner, are what the shared handle event
    ''' handlers and CorrectDelta switch on.
    ''' </summary>
    Private WithEvents pbCornerB As System.Windows.Forms.PictureBox
    Private WithEvents pbCornerL As System.Windows.Forms.PictureBox
    Private WithEvents pbCornerR As System.Windows.Forms.PictureBox
    'Угловые квадратики: вершины
    Private WithEvents pbCornerBR As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Corner handles. Their positions also define the rotation hot zones tested by isInRotateZone,
    ''' even while they are hidden.
    ''' </summary>
    Private WithEvents pbCornerBL As System.Windows.Forms.PictureBox
    Private WithEvents pbCornerTR As System.Windows.Forms.PictureBox
    Private WithEvents pbCornerTL As System.Windows.Forms.PictureBox

    'Массив угловых квадратиков
    Dim pbCornerArray(0) As System.Windows.Forms.PictureBox

    'Параметр пропорции
    Private mProp As Double

    ' Изображение маркера
    Private RotArrow As Bitmap
    ''' <summary>
    ''' Rotation cursors for the four corner zones. They are rebuilt from RotArrow at 45-degree
    ''' offsets, so each arrow matches the corner it belongs to.
    ''' </summary>
    Private RotArCursBR As Cursor
    Private RotArCursBL As Cursor
    Private RotArCursTR As Cursor
    Private RotArCursTL As Cursor
    ' Изображения курсоров
    Private CursorNWSE As Cursor
    ''' <summary>
    ''' Resize cursors assigned to the handles in pbCorner_MouseMove; UpdateRotateCursors turns them
    ''' with the frame.
    ''' </summary>
    Private CursorNESW As Cursor
    Private CursorNS As Cursor
    Private CursorWE As Cursor
    Private CursorRotate As Cursor
    Private CursorMove As Cursor

    ''' <summary>
    ''' Frame rotation in degrees, applied through Matrix.RotateAt about the frame centre. MouseMove
    ''' keeps it within 0..359 through Mod 360, and SetFrame resets it to 0.
    ''' </summary>
    Public RotateAngle As Integer
    ''' <summary>
    ''' Last pointer position. MouseDown and MouseMove store host client coordinates here, while the
    ''' handle handlers store screen coordinates from Control.MousePosition; the two uses share the
    ''' field and never mix within one drag.
    ''' </summary>
    Private prev_X As Long
    Private prev_Y As Long
    ''' <summary>
    ''' Pointer angle around the frame centre at the last accepted rotation step; each rotation
    ''' delta is measured from it.
    ''' </summary>
    Private prev_Ang As Double

    ''' <summary>
    ''' The yellow pen is dashed over the solid black one so the outline shows on light and dark
    ''' images alike. The wide light pen under the thick black one gives the centre cross a halo.
    ''' The dashed light pen outlines templates.
    ''' </summary>
    Private mPenY As New Pen(Color.Yellow)
    Private mPenB As New Pen(Color.Black)
    Private mPenC As New Pen(Color.Black, 3)
    Private mPenW As New Pen(Color.Gainsboro, 5)
    Private mPenT As New Pen(Color.WhiteSmoke)
    ''' <summary>
    ''' Gray with alpha 100, so the image stays visible through the shading outside the frame and
    ''' inside the templates.
    ''' </summary>
    Private mBrushT As Brush = New SolidBrush(Color.FromArgb(100, Color.DarkGray.R, Color.DarkGray.G, Color.DarkGray.B))

    ''' <summary>
    ''' Anchor of a frame being drawn from scratch, which is the press point from MouseDown.
    ''' MouseMove places the frame relative to it according to MoveDir.
    ''' </summary>
    Private StartPoint As New Point

    ''' <summary>
    ''' Mask bitmap produced by CreateFrameBMP or UpdShapeMaskBMP. The frame owns it and disposes
    ''' the old one whenever it is replaced.
    ''' </summary>
    Public FrameBMP As System.Drawing.Bitmap = Nothing

    ''' <summary>
    ''' List of TemplateProperty entries. Entry 0 supplies the reference size, and the remaining
    ''' entries are drawn scaled from it inside the frame.
    ''' </summary>
    Private TemplatesArray As ArrayList
    Private isDrawTemplates As Boolean

    ''' <summary>
    ''' Redraw asks the host to repaint and call Draw. Resized is raised only when a mouse or handle
    ''' drag ends.
    ''' </summary>
    Public Event Redraw()
    Public Event Resized()

    ' Для перемещения объекта
    Public Enum MoveDirrection
        BL      'Перемещение влево-вниз
        BR      'Перемещение вправо-вниз
        TL      'Перемещение влево-вверх
        TR      'Перемещение вправо-вверх
        None
    End Enum

    ' Для установки формы фрейма
    Public Enum FrameShape
        Cloud               'Облако
        Diamond             'Ромб
        Heart1              'Сердце, 1
        Heart2              '"Сердце Майя"
        Oval                'Овал
        Polygon             'Шестиугольник
        Rectangle           'Прямоугольник
        RoundedRectangle    'Скругленный Прямоугл.
        Star1               'Звезда пятиконечная
        Star2               'Звезда шестиконечная
        Star3               'Звезда восьмиконечная
        Triangle            'Треугольник
    End Enum

    ''' <summary>
    ''' Reset to None by MouseUp, so every new rubber-band drag picks its direction afresh.
    ''' </summary>
    Private MoveDir As MoveDirrection = MoveDirrection.None
    ''' <summary>
    ''' Current outline shape used by Draw and by the mask builders.
    ''' </summary>
    Private FrShape As FrameShape = FrameShape.Rectangle

    ''' <summary>
    ''' Builds the hidden handles first, then sets 8-on/8-off and 5-on/5-off dash patterns and loads
    ''' the cursors. The handles are not attached to any control until SetFrame runs.
    ''' </summary>
    Sub New()
        InitializeCorners()
        mPenY.DashStyle = Drawing2D.DashStyle.Custom
        mPenY.DashPattern = New Single() {8, 8}
        mPenT.DashStyle = Drawing2D.DashStyle.Custom
        mPenT.DashPattern = New Single() {5, 5}
        InitRotateCursors()
    End Sub

    ''' <summary>
    ''' Releases the mask, the handle images and controls, the rotation images and cursors, and the
    ''' drawing tools. The pens and handles are gone afterwards, so the object must not be drawn or
    ''' receive further events.
    ''' </summary>
    Public Sub Dispose()

        ' FrameBMP is owned by the frame, so it is disposed here rather than by the host.
        If FrameBMP IsNot Nothing Then FrameBMP.Dispose()

        ' Each handle holds its own clone of the dot image, so every image is disposed separately
        ' before its control.
        If pbCornerT.Image IsNot Nothing Then pbCornerT.Image.Dispose()
        If pbCornerB.Image IsNot Nothing Then pbCornerB.Image.Dispose()
        If pbCornerL.Image IsNot Nothing Then pbCornerL.Image.Dispose()
        If pbCornerR.Image IsNot Nothing Then pbCornerR.Image.Dispose()
        If pbCornerBR.Image IsNot Nothing Then pbCornerBR.Image.Dispose()
        If pbCornerBL.Image IsNot Nothing Then pbCornerBL.Image.Dispose()
        If pbCornerTR.Image IsNot Nothing Then pbCornerTR.Image.Dispose()
        If pbCornerTL.Image IsNot Nothing Then pbCornerTL.Image.Dispose()
        '
        If pbCornerT IsNot Nothing Then pbCornerT.Dispose()
        If pbCornerB IsNot Nothing Then pbCornerB.Dispose()
        If pbCornerL IsNot Nothing Then pbCornerL.Dispose()
        If pbCornerR IsNot Nothing Then pbCornerR.Dispose()
        If pbCornerBR IsNot Nothing Then pbCornerBR.Dispose()
        If pbCornerBL IsNot Nothing Then pbCornerBL.Dispose()
        If pbCornerTR IsNot Nothing Then pbCornerTR.Dispose()
        If pbCornerTL IsNot Nothing Then pbCornerTL.Dispose()

        ReDim pbCornerArray(0)
        pbCornerArray = Nothing

        If RotArrow IsNot Nothing Then RotArrow.Dispose()
        If RotArCursBR IsNot Nothing Then RotArCursBR.Dispose()
        If RotArCursBL IsNot Nothing Then RotArCursBL.Dispose()
        If RotArCursTL IsNot Nothing Then RotArCursTL.Dispose()
        If RotArCursTR IsNot Nothing Then RotArCursTR.Dispose()
        If CursorRotate IsNot Nothing Then CursorRotate.Dispose()
        If CursorMove IsNot Nothing Then CursorMove.Dispose()

        mPenY.Dispose()
        mPenB.Dispose()
        mPenC.Dispose()
        mPenW.Dispose()
        mPenT.Dispose()
        mBrushT.Dispose()

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Starts a new frame at the given place and size, resets rotation, sets the ratio mode,
    ''' attaches all eight handles to the host and places them. It raises Redraw so the host
    ''' repaints.
    ''' </summary>
    Public Sub SetFrame(ByRef BckGrnd As System.Windows.Forms.PictureBox,
                        ByVal _Left As Integer, ByVal _Top As Integer,
                        ByVal _Width As Integer, ByVal _Height As Integer,
                        Optional ByVal _Prop As Double = Nothing,
                        Optional ByVal _SetVague As Boolean = True,
                        Optional ByVal _SetVisible As Boolean = True)

        ' A zero or negative size returns at once, before any field changes, so the previous frame
        ' stays as it was.
        If _Width <= 0 Or _Height <= 0 Then Exit Sub

        Top = _Top
        Left = _Left
        Width = _Width
        Height = _Height
        RotateAngle = 0

        ' An omitted Double defaults to Nothing, which is 0, so this branch runs only for a
        ' nonzero ratio. Example: Width 300 with _Prop 1.5 gives Height 200. Integer assignment
        ' rounds the result, so Width 100 with ratio 3 gives 33.
        If _Prop <> Nothing Then
            mProp = _Prop
            Height = Width / mProp
            isProp = True
        Else
            ' Without a ratio, mProp still records the current shape, for example 3 / 2 = 1.5.
            ' Corner handle drags rely on this value even when isProp is False.
            mProp = Width / Height
            isProp = False
        End If

        ' The host size is cached so that bounds checks work before the first Draw refreshes it.
        bckW = BckGrnd.Width
        bckH = BckGrnd.Height

        isVague = _SetVague

        ' Making the handles children of the host puts their Top and Left in the same client
        ' coordinates as the frame.
        BckGrnd.Controls.Add(pbCornerT)
        BckGrnd.Controls.Add(pbCornerB)
        BckGrnd.Controls.Add(pbCornerL)
        BckGrnd.Controls.Add(pbCornerR)
        '
        BckGrnd.Controls.Add(pbCornerBR)
        BckGrnd.Controls.Add(pbCornerBL)
        BckGrnd.Controls.Add(pbCornerTR)
        BckGrnd.Controls.Add(pbCornerTL)

        Visible = _SetVisible

        ' Rebuilds the cursors for angle 0, matching the RotateAngle reset above.
        InitRotateCursors()

        ' LocateCorners shows the handles only when Visible was just set True.
        LocateCorners()

        RaiseEvent Redraw()

    End Sub

    ''' <summary>
    ''' Switches to a fixed ratio. If the height derived from the current width still ends above the
    ''' host bottom, the width is kept; otherwise the height is kept and the width is derived.
    ''' Example: Top 100, Width 400, Height 250, bckH 400, ratio 1: 100 + 400 is not below 400, so
    ''' Width becomes 250.
    ''' </summary>
    Public Sub ResetProportion(ByVal _Prop As Double)
        isProp = True
        mProp = _Prop
        If Top + Width / mProp < bckH Then
            Height = Width / mProp
        Else
            Width = Height * mProp
        End If
        LocateCorners()
        RaiseEvent Redraw()
    End Sub

    ''' <summary>
    ''' Keeps the last mProp value but lifts the ratio lock. LocateCorners then brings back the side
    ''' handles through SetCornersVisible.
    ''' </summary>
    Public Sub RemoveProportion()
        isProp = False
        LocateCorners()
        RaiseEvent Redraw()
    End Sub

    ''' <summary>
    ''' Shows the frame and its handles at the current geometry and requests a repaint.
    ''' </summary>
    Public Sub SetVisible()
        Visible = True
        LocateCorners()
        RaiseEvent Redraw()
    End Sub

    ''' <summary>
    ''' Does nothing when the frame is already hidden, which avoids a needless Redraw.
    ''' </summary>
    Public Sub SetUnvisible()

        If Visible Then
            SetCornersUnvisible()
            Visible = False

            RaiseEvent Redraw()
        End If

    End Sub

    ''' <summary>
    ''' Only the outline changes here. FrameBMP keeps the old shape until UpdShapeMaskBMP or
    ''' CreateFrameBMP is called again.
    ''' </summary>
    Public Sub SetShape(ByVal _FrShape As FrameShape)
        FrShape = _FrShape
        RaiseEvent Redraw()
    End Sub

    ''' <summary>
    ''' Rotates the graphics about the frame centre, builds the outline at Left and Top, and draws
    ''' it black with yellow dashes over it. It shades the outside in vague mode, then adds the
    ''' centre cross and templates when the handles are showing and the frame is large enough. Last
    ''' it resets the transform and refreshes Bounds. The sender must expose Width and Height; they
    ''' are read late-bound.
    ''' </summary>
    Public Sub Draw(ByRef g As Graphics, ByVal sender As Object)
        ' Any error ends the method silently, and the steps after the failing one, including
        ' UpdateBounds, are then skipped.
        On Error GoTo L0

        Dim matrix As New System.Drawing.Drawing2D.Matrix
        Dim grphPath As New System.Drawing.Drawing2D.GraphicsPath

        ' Floating division places the centre on a half pixel for odd sizes; for example Width 101
        ' gives Left + 50.5.
        matrix.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
        g.Transform = matrix

        ' Reading the sender's size on every paint keeps the host limits current after the host is
        ' resized.
        bckW = sender.Width
        bckH = sender.Height

        CreateGraphPath(grphPath, FrShape, Left, Top)

        GraphicsSettings(g)
        ' The dashed yellow pen is drawn over solid black, so its gaps show black.
        g.DrawPath(mPenB, grphPath)
        g.DrawPath(mPenY, grphPath)

        If isVague Then
            ' A new Region covers the whole plane. Excluding the path leaves only the outside of
            ' the shape, which is filled under the same rotation as the outline.
            Dim region As New Region
            region.Exclude(grphPath)
            g.FillRegion(mBrushT, region)
            region.Dispose()
        End If

        grphPath.Dispose()
        grphPath = Nothing

        ' Handle visibility acts as the "no drag in progress" signal, because MouseDown and the
        ' handle MouseDown both hide the handles. While a drag runs, the cross and templates are
        ' therefore left out.
        If pbCornerBR.Visible Then
            Dim L As Integer = 21
            ' With L = 21 the cross needs Width above 21 and Height above 42.
            If Width > L And Height > L * 2 Then
                DrawCenter(g, L)
                If isDrawTemplates Then
                    DrawTemplates(g)
                End If
            End If
        End If

        g.ResetTransform()

        matrix.Dispose()
        matrix = Nothing

        GC.Collect()

        ' Bounds is updated only here, so it follows the geometry of the last paint rather than
        ' the current field values.
        UpdateBounds()

L0:
    End Sub

    ''' <summary>
    ''' Draws a centre cross from four segments L/3 long, leaving a gap of L/3 at the centre.
    ''' Example: Left 0, Width 200, L 21: p0.X is 89.5, which rounds to 90, so the segments run 90
    ''' to 97 and 104 to 111.
    ''' </summary>
    Private Sub DrawCenter(ByRef g As Graphics, ByVal L As Integer)

        Dim p0 As New Point
        Dim p1 As New Point

        p0.X = Left + Width / 2 - L / 2
        p0.Y = Top + Height / 2

        p1.X = p0.X + L / 3
        p1.Y = p0.Y

        ' The wide light stroke goes first and the narrower black stroke over it, which gives each
        ' segment a light halo.
        g.DrawLine(mPenW, p0, p1)
        g.DrawLine(mPenC, p0, p1)

        ' Jumps past the first segment and the middle gap: 90 + 14 = 104 in the example.
        p0.X = p0.X + L * 2 / 3
        p1.X = p0.X + L / 3

        g.DrawLine(mPenW, p0, p1)
        g.DrawLine(mPenC, p0, p1)

        ' The vertical arm follows the same pattern along Y, centred on the frame centre.
        p0.X = Left + Width / 2
        p0.Y = Top + Height / 2 - L / 2

        p1.X = p0.X
        p1.Y = p0.Y + L / 3

        g.DrawLine(mPenW, p0, p1)
        g.DrawLine(mPenC, p0, p1)

        p0.Y = p0.Y + L * 2 / 3
        p1.Y = p0.Y + L / 3

        g.DrawLine(mPenW, p0, p1)
        g.DrawLine(mPenC, p0, p1)

    End Sub

    ''' <summary>
    ''' Draws each template entry after the first, scaled from the reference size in entry 0 to the
    ''' current frame size. Each one gets the frame rotation and its own rotation.
    ''' </summary>
    Private Sub DrawTemplates(ByRef g As Graphics)

        Dim cnt As Integer = TemplatesArray.Count
        ' Nothing is drawn unless there is a reference entry plus at least one overlay.
        If cnt < 2 Then Exit Sub

        Dim indx As Integer
        Dim X As Integer, Y As Integer, W As Integer, H As Integer

        Dim pTmpl As TemplateProperty

        '1-е шаблон является фоновым, поэтому в массиве координаты абс, а не относительные
        Dim pTemplBckgr As TemplateProperty = TemplatesArray(0)
        ' Example: a reference 1000 wide and a frame 250 wide give RW 0.25, so a template at X 400
        ' is drawn at Left + 100 with a quarter of its width.
        Dim RW As Single = Width / pTemplBckgr.Width
        Dim RH As Single = Height / pTemplBckgr.Height

        ' Each overlay gets a fresh matrix, because the template rotation centre (X + W / 2, Y + H
        ' / 2) differs for every entry.
        For indx = 1 To cnt - 1

            pTmpl = TemplatesArray(indx)
            X = Left + pTmpl.X * RW
            Y = Top + pTmpl.Y * RH
            W = pTmpl.Width * RW
            H = pTmpl.Height * RH

            Dim matrix As New System.Drawing.Drawing2D.Matrix
            If RotateAngle <> 0 Then matrix.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))

            Dim matrixT As New System.Drawing.Drawing2D.Matrix
            If pTmpl.RotateAngle <> 0 Then
                matrixT.RotateAt(pTmpl.RotateAngle, New PointF(X + W / 2, Y + H / 2))
                ' Multiply prepends by default, so a point is turned about the template centre
                ' first and then about the frame centre.
                matrix.Multiply(matrixT)
            End If

            g.Transform = matrix

            Dim grphPath As System.Drawing.Drawing2D.GraphicsPath

            CreateShapePath(grphPath, pTmpl.ShapeType, X, Y, W, H)

            g.DrawPath(System.Drawing.Pens.DarkBlue, grphPath)
            g.DrawPath(mPenT, grphPath)
            ' Uses the same translucent gray as the outside shading, so the image stays visible
            ' through the templates.
            g.FillPath(mBrushT, grphPath)

            ' The transform is reset before the next entry so rotations do not pile up from one
            ' template to the next.
            g.ResetTransform()

            grphPath.Dispose()
            grphPath = Nothing

            matrixT.Dispose()
            matrixT = Nothing

            matrix.Dispose()
            matrix = Nothing

        Next

    End Sub

    ''' <summary>
    ''' Keeps a reference to the caller's list rather than a copy, so later changes to that list
    ''' appear on the next Draw. Drawing is switched on only when the list has more than one entry.
    ''' </summary>
    Public Sub AddTemplates(ByVal _Templates As ArrayList)

        TemplatesArray = _Templates

        isDrawTemplates = (TemplatesArray.Count > 1)
        RaiseEvent Redraw()

    End Sub

    ''' <summary>
    ''' Only stops drawing; the list is kept, and AddTemplates is needed to show the templates
    ''' again.
    ''' </summary>
    Public Sub RemoveTemplates()
        isDrawTemplates = False
        RaiseEvent Redraw()
    End Sub

    ''' <summary>
    ''' Appends the outline of the given shape, placed at (X, Y) and sized by the Width and Height
    ''' fields rather than by parameters, then closes the figure. Straight-edged shapes list
    ''' consecutive segments, and CloseFigure joins the last point back to the first. Any exception
    ''' while building, such as a missing font, falls back to a plain rectangle.
    ''' </summary>
    Private Sub CreateGraphPath(ByRef _grphPath As System.Drawing.Drawing2D.GraphicsPath, ByVal _FrShape As FrameShape, ByVal X As Integer, ByVal Y As Integer)

        Dim matrix As New Drawing2D.Matrix

        Try

            ' Only three sides are added; CloseFigure below supplies the top edge from (X + Width,
            ' Y) back to (X, Y).
            If _FrShape = FrameShape.Rectangle Then
                _grphPath.AddLine(X, Y, X, Y + Height)
                _grphPath.AddLine(X, Y + Height, X + Width, Y + Height)
                _grphPath.AddLine(X + Width, Y + Height, X + Width, Y)
            ElseIf _FrShape = FrameShape.Triangle Then
                _grphPath.AddLine(X, Y + Height, X + Width \ 2, Y)
                _grphPath.AddLine(X + Width \ 2, Y, X + Width, Y + Height)
            ElseIf _FrShape = FrameShape.Oval Then
                _grphPath.AddEllipse(X, Y, Width, Height)
            ElseIf _FrShape = FrameShape.Diamond Then
                ' Three edges from the left point over the top and right points to the bottom;
                ' closing adds the fourth edge.
                _grphPath.AddLine(X, Y + Height \ 2, X + Width \ 2, Y)
                _grphPath.AddLine(X + Width \ 2, Y, X + Width, Y + Height \ 2)
                _grphPath.AddLine(X + Width, Y + Height \ 2, X + Width \ 2, Y + Height)
            ElseIf _FrShape = FrameShape.Star1 Then
                ' Vertices sit at fixed fractions of the box. CInt rounds to the nearest even
                ' value at .5, so Width 200 gives 0.4 * 200 = 80 exactly, while Width 205 gives
                ' 82.
                _grphPath.AddLine(X, Y + Height \ 2, X + CInt(Width * 0.4), Y + CInt(Height * 0.4))
                _grphPath.AddLine(X + CInt(Width * 0.4), Y + CInt(Height * 0.4), X + Width \ 2, Y)
                _grphPath.AddLine(X + Width \ 2, Y, X + CInt(Width * 0.6), Y + CInt(Height * 0.4))
                _grphPath.AddLine(X + CInt(Width * 0.6), Y + CInt(Height * 0.4), X + Width, Y + Height \ 2)
                _grphPath.AddLine(X + Width, Y + Height \ 2, X + CInt(Width * 0.6), Y + CInt(Height * 0.6))
                _grphPath.AddLine(X + CInt(Width * 0.6), Y + CInt(Height * 0.6), X + Width \ 2, Y + Height)
                _grphPath.AddLine(X + Width \ 2, Y + Height, X + CInt(Width * 0.4), Y + CInt(Height * 0.6))
            ElseIf _FrShape = FrameShape.Star2 Then
                ' The points are fixed fractions of the box, joined in order around the outline;
                ' the closing edge returns to the top point.
                _grphPath.AddLine(X + Width \ 2, Y, X + CInt(Width * 0.63), Y + CInt(Height * 0.37))
                _grphPath.AddLine(X + CInt(Width * 0.63), Y + CInt(Height * 0.37), X + Width, Y + CInt(Height * 0.37))
                _grphPath.AddLine(X + Width, Y + CInt(Height * 0.37), X + CInt(Width * 0.7), Y + CInt(Height * 0.62))
                _grphPath.AddLine(X + CInt(Width * 0.7), Y + CInt(Height * 0.62), X + CInt(Width * 0.8), Y + Height)
                _grphPath.AddLine(X + CInt(Width * 0.8), Y + Height, X + Width \ 2, Y + CInt(Height * 0.75))
                _grphPath.AddLine(X + Width \ 2, Y + CInt(Height * 0.75), X + CInt(Width * 0.2), Y + Height)
                _grphPath.AddLine(X + CInt(Width * 0.2), Y + Height, X + CInt(Width * 0.3), Y + CInt(Height * 0.62))
                _grphPath.AddLine(X + CInt(Width * 0.3), Y + CInt(Height * 0.62), X, Y + CInt(Height * 0.37))
                _grphPath.AddLine(X, Y + CInt(Height * 0.37), X + CInt(Width * 0.37), Y + CInt(Height * 0.37))
            ElseIf _FrShape = FrameShape.Star3 Then
                ' Sixteen vertices at 0.15, 0.35, 0.65 and 0.85 of each side, joined in order,
                ' with the figure closed back to the top centre.
                _grphPath.AddLine(X + Width \ 2, Y, X + CInt(Width * 0.65), Y + CInt(Height * 0.15))
                _grphPath.AddLine(X + CInt(Width * 0.65), Y + CInt(Height * 0.15), X + CInt(Width * 0.85), Y + CInt(Height * 0.15))
                _grphPath.AddLine(X + CInt(Width * 0.85), Y + CInt(Height * 0.15), X + CInt(Width * 0.85), Y + CInt(Height * 0.35))
                _grphPath.AddLine(X + CInt(Width * 0.85), Y + CInt(Height * 0.35), X + Width, Y + Height \ 2)
                _grphPath.AddLine(X + Width, Y + Height \ 2, X + CInt(Width * 0.85), Y + CInt(Height * 0.65))
                _grphPath.AddLine(X + CInt(Width * 0.85), Y + CInt(Height * 0.65), X + CInt(Width * 0.85), Y + CInt(Height * 0.85))
                _grphPath.AddLine(X + CInt(Width * 0.85), Y + CInt(Height * 0.85), X + CInt(Width * 0.65), Y + CInt(Height * 0.85))
                _grphPath.AddLine(X + CInt(Width * 0.65), Y + CInt(Height * 0.85), X + Width \ 2, Y + Height)
                _grphPath.AddLine(X + Width \ 2, Y + Height, X + CInt(Width * 0.35), Y + CInt(Height * 0.85))
                _grphPath.AddLine(X + CInt(Width * 0.35), Y + CInt(Height * 0.85), X + CInt(Width * 0.15), Y + CInt(Height * 0.85))
                _grphPath.AddLine(X + CInt(Width * 0.15), Y + CInt(Height * 0.65), X + CInt(Width * 0.15), Y + CInt(Height * 0.65))
                _grphPath.AddLine(X + CInt(Width * 0.15), Y + CInt(Height * 0.65), X, Y + Height \ 2)
                _grphPath.AddLine(X, Y + Height \ 2, X + CInt(Width * 0.15), Y + CInt(Height * 0.35))
                _grphPath.AddLine(X + CInt(Width * 0.15), Y + CInt(Height * 0.35), X + CInt(Width * 0.15), Y + CInt(Height * 0.15))
                _grphPath.AddLine(X + CInt(Width * 0.15), Y + CInt(Height * 0.15), X + CInt(Width * 0.35), Y + CInt(Height * 0.15))
            ElseIf _FrShape = FrameShape.RoundedRectangle Then
                ' Arcs are laid out in a 100 by 100 box with 30-unit corners and then scaled, so
                ' the rounding grows with the frame: a 200 by 50 frame gets corners 60 wide and 15
                ' tall. AddArc joins consecutive arcs with straight lines.
                Dim D As Single = 30
                _grphPath.AddArc(0, 0, D, D, 180, 90)
                _grphPath.AddArc(100 - D, 0, D, D, 270, 90)
                _grphPath.AddArc(100 - D, 100 - D, D, D, 0, 90)
                _grphPath.AddArc(0, 100 - D, D, D, 90, 90)
                ' With the default prepend order the scale acts on the points first and the
                ' translation second, so the unit box is sized and then moved to (X, Y).
                matrix.Translate(X, Y)
                matrix.Scale(Width / 100, Height / 100)
                _grphPath.Transform(matrix)
            ElseIf _FrShape = FrameShape.Heart1 Then
                ' The outline comes from a glyph in a symbol font. AddString draws it at em size 1
                ' with style 0, its bounding box is moved to the origin and stretched to Width by
                ' Height, and then it is moved to (X, Y). The FontFamily constructor throws when
                ' the font is not installed, which sends this shape to the rectangle fallback.
                Dim fntFamily As New System.Drawing.FontFamily("Bookshelf Symbol 7")
                _grphPath.AddString("w", fntFamily, 0, 1, New PointF(0, 0), New StringFormat)
                Dim rtPath As RectangleF
                rtPath = _grphPath.GetBounds()
                matrix.Translate(-rtPath.Left, -rtPath.Top)
                ' Append order applies these steps in the order written. Example: glyph bounds 0.8
                ' by 0.7 and a 160 by 140 frame give a scale of 200 on both axes.
                matrix.Scale(Width / rtPath.Width, Height / rtPath.Height, Drawing2D.MatrixOrder.Append)
                matrix.Translate(X, Y, Drawing2D.MatrixOrder.Append)
                _grphPath.Transform(matrix)
                fntFamily.Dispose()
                fntFamily = Nothing
            ElseIf _FrShape = FrameShape.Heart2 Then
                ' Same glyph-to-box method as above with a different font and character.
                Dim fntFamily As New System.Drawing.FontFamily("Webdings")
                _grphPath.AddString("Y", fntFamily, 0, 1, New PointF(0, 0), New StringFormat)
                Dim rtPath As RectangleF
                rtPath = _grphPath.GetBounds()
                matrix.Translate(-rtPath.Left, -rtPath.Top)
                matrix.Scale(Width / rtPath.Width, Height / rtPath.Height, Drawing2D.MatrixOrder.Append)
                matrix.Translate(X, Y, Drawing2D.MatrixOrder.Append)
                _grphPath.Transform(matrix)
                fntFamily.Dispose()
                fntFamily = Nothing
            ElseIf _FrShape = FrameShape.Cloud Then
                ' Same glyph-to-box method; only the font and the character differ.
                Dim fntFamily As New System.Drawing.FontFamily("Webdings")
                _grphPath.AddString("*", fntFamily, 0, 1, New PointF(0, 0), New StringFormat)
                Dim rtPath As RectangleF
                rtPath = _grphPath.GetBounds()
                matrix.Translate(-rtPath.Left, -rtPath.Top)
                matrix.Scale(Width / rtPath.Width, Height / rtPath.Height, Drawing2D.MatrixOrder.Append)
                matrix.Translate(X, Y, Drawing2D.MatrixOrder.Append)
                _grphPath.Transform(matrix)
                fntFamily.Dispose()
                fntFamily = Nothing
            ElseIf _FrShape = FrameShape.Polygon Then
                ' Same glyph-to-box method; only the font and the character differ.
                Dim fntFamily As New System.Drawing.FontFamily("Wingdings 2")
                _grphPath.AddString("ֳ", fntFamily, 0, 1, New PointF(0, 0), New StringFormat)
                Dim rtPath As RectangleF
                rtPath = _grphPath.GetBounds()
                matrix.Translate(-rtPath.Left, -rtPath.Top)
                matrix.Scale(Width / rtPath.Width, Height / rtPath.Height, Drawing2D.MatrixOrder.Append)
                matrix.Translate(X, Y, Drawing2D.MatrixOrder.Append)
                _grphPath.Transform(matrix)
                fntFamily.Dispose()
                fntFamily = Nothing
            End If

        Catch ex As Exception

            ' Fallback rectangle drawn with the same three sides as the Rectangle case;
            ' CloseFigure adds the fourth.
            _grphPath.AddLine(X, Y, X, Y + Height)
            _grphPath.AddLine(X, Y + Height, X + Width, Y + Height)
            _grphPath.AddLine(X + Width, Y + Height, X + Width, Y)

        End Try

        ' Closes every shape, including the open line lists above, so fills and Region.Exclude
        ' treat the outline as a closed area.
        _grphPath.CloseFigure()

        matrix.Dispose()

    End Sub

#Region "Mouse Events"
    ''' <summary>
    ''' Decides what a left press starts. A press inside the rotated frame starts a move, a press
    ''' near a corner handle starts a rotation, and anywhere else a new 3-pixel frame is created at
    ''' the press point for rubber-band drawing. In all three cases the handles are hidden and the
    ''' press point is stored as the reference for the next MouseMove.
    ''' </summary>
    Public Sub MouseDown(ByRef BckGrnd As System.Windows.Forms.PictureBox, _
                         ByVal e As System.Windows.Forms.MouseEventArgs, _
                         ByVal FrameProp As Double, _
                         ByRef _cur As Cursor, _
                         Optional ByVal _SetVague As Boolean = True)

        ' A hidden frame ignores presses, so the host has to call SetFrame or SetVisible before
        ' the first drag.
        If Not Visible Then Exit Sub

        'Если нажата левая клавиша мыши
        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            'Выполняется, если изменяется пропорция
            Dim Amplitude, DltV As Integer

            'Если нажатие в области фрейма, то перемещение
            If isInFrame(e.X, e.Y) Then
                ' Only the move flag is set; the actual movement happens in MouseMove using the
                ' deltas from prev_X and prev_Y.
                isMouseDown = True
                'Если рисование фрейма (нажатие в области фрейма будет сразу последующим за mouse_up)
            Else
                'Если нажатие в области маркера вращения
                If isInRotateZone(e.X, e.Y, _cur) Then
                    ' prev_Ang is the angle at the centre between the top-centre direction and the
                    ' press point, so later moves rotate by the change in that angle.
                    isRotate = True
                    Dim pO As New Point(Left + Width / 2, Top + Height / 2)
                    Dim pTop As New Point(Left + Width / 2, Top)
                    Dim pClick As New Point(e.X, e.Y)
                    'Угол, на который нужно повернуть изображение
                    prev_Ang = GetAngleManualRotate(pO, pTop, pClick)
                Else
                    ' DltV = CInt(3 / FrameProp - 1). Example: FrameProp 1.5 gives 1 and FrameProp
                    ' 0.5 gives 5, while FrameProp 4 gives CInt(-0.25) = 0, which is raised to 1
                    ' so SetFrame accepts it.
                    Amplitude = 3        'Начальная ширина фрейма в пикселах
                    DltV = CInt(Amplitude / FrameProp - 1)      ' Начальная высота фрейма
                    If DltV <= 0 Then DltV = 1
                    StartPoint = New Point(e.X, e.Y)
                    ' The ratio mode of the previous frame decides whether the new one is locked
                    ' to FrameProp. Without the lock, SetFrame takes 3 / DltV as the ratio.
                    If isProp Then
                        SetFrame(BckGrnd, e.X, e.Y, Amplitude, DltV, FrameProp, _SetVague)
                    Else
                        SetFrame(BckGrnd, e.X, e.Y, Amplitude, DltV, , _SetVague)
                    End If
                End If
            End If
            
            ' The handles stay hidden for the whole drag; MouseUp places them again and shows
            ' them.
            SetCornersUnvisible()
            prev_X = e.X
            prev_Y = e.Y

        End If

    End Sub

    ''' <summary>
    ''' Updates the cursor and isNowInFrame on every move. While the left button is held it does one
    ''' of three things: a move clamped to the host using Bounds, a rotation accepted only if the
    ''' turned box still fits, or a rubber-band resize around StartPoint for a frame being drawn.
    ''' Redraw is raised after each handled step.
    ''' </summary>
    Public Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs, _
                         ByRef _cur As Cursor)

        If Not Visible Then Exit Sub

        isNowInFrame = isInFrame(e.X, e.Y)

        '       переменные для перемещения/изменения размера объекта на форме
        Dim delta_X As Integer = e.X - prev_X
        ' Deltas are in host client pixels since the last handled event, because prev_X and prev_Y
        ' come from MouseDown or from the previous MouseMove.
        Dim delta_Y As Integer = e.Y - prev_Y
        Dim xAngle As Double, deltaAngle As Double

        If Visible Then
            If isRotate Then
                ' The same angle measure as in MouseDown, so deltaAngle is the pointer's turn
                ' about the centre since the last accepted step.
                Dim pO As New Point(Left + Width / 2, Top + Height / 2)
                Dim pTop As New Point(Left + Width / 2, Top)
                Dim pClick As New Point(e.X, e.Y)
                xAngle = GetAngleManualRotate(pO, pTop, pClick)
                deltaAngle = xAngle - prev_Ang
                ' The rotate cursor is created from its resource on first use and then reused.
                If CursorRotate Is Nothing Then CursorRotate = New Cursor(New System.IO.MemoryStream(My.Resources.ROTATE))
                _cur = CursorRotate
            Else
                If isNowInFrame Then
                    ' The move cursor appears only when hovering over the frame with no button
                    ' held, so it does not replace a cursor set during a drag.
                    If e.Button = Windows.Forms.MouseButtons.None Then
                        If CursorMove Is Nothing Then CursorMove = New Cursor(New System.IO.MemoryStream(My.Resources._move_l))
                        _cur = CursorMove
                    End If
                ElseIf Not isInRotateZone(e.X, e.Y, _cur) Then
                    _cur = Cursors.Default
                End If
            End If
        Else
            _cur = Cursors.Default
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            If isMouseDown Then

                'Проверка на непревышение границ изображения
                If Bounds.X + delta_X < 0 Then delta_X = -Bounds.X
                ' Each delta is cut so the rotated box stays inside 0..bckW-1. Example: Bounds.X 5
                ' with delta_X -8 becomes -5. With bckW 500, a right edge at 495 and delta_X 10,
                ' the delta becomes 4, so the new right edge is at 499.
                If Bounds.X + Bounds.Width + delta_X >= bckW Then delta_X = bckW - (Bounds.X + Bounds.Width) - 1
                If Bounds.Y + delta_Y < 0 Then delta_Y = -Bounds.Y
                If Bounds.Y + Bounds.Height + delta_Y >= bckH Then delta_Y = bckH - (Bounds.Y + Bounds.Height) - 1

                ' Only the position changes; Bounds catches up on the next Draw.
                Left += delta_X
                Top += delta_Y

            Else              'если !isMouseDown, изменение формы фрейма

                'Если изменение угла
                If isRotate Then
                    'Максимальный - допустимый угол поворота:
                    If isMayRotate(deltaAngle) Then
                        ' Wraps the candidate angle into 0..359; for example 10 + (-25) + 360 =
                        ' 345. A refused step leaves prev_Ang unchanged, so the next move is
                        ' measured from the last accepted angle.
                        RotateAngle = Math.Abs(RotateAngle + Math.Round(deltaAngle) + 360) Mod 360
                        prev_Ang = xAngle
                    End If
                Else

                    ' The direction is chosen while it is unknown, and chosen again when the frame
                    ' has shrunk below 3 pixels, which is when the pointer has come back to the
                    ' anchor. The tests run in order, so zero deltas select BR.
                    If (MoveDir = MoveDirrection.None) Or
                       Width < 3 Or
                       Height < 3 Then

                        ' Определяем направление движения
                        'Перемещение вправо-вниз
                        If delta_X >= 0 And delta_Y >= 0 Then
                            MoveDir = MoveDirrection.BR
                            'Перемещение вправо-вверх
                        ElseIf delta_X >= 0 And delta_Y <= 0 Then
                            MoveDir = MoveDirrection.TR
                            'Перемещение влево-вверх
                        ElseIf delta_X <= 0 And delta_Y <= 0 Then
                            MoveDir = MoveDirrection.TL
                            'Перемещение влево-вниз
                        ElseIf delta_X <= 0 And delta_Y >= 0 Then
                            MoveDir = MoveDirrection.BL
                        End If
                        '
                        If Width < 0 Then Width = -Width
                        If Height < 0 Then Height = -Height
                    End If

                    ' Grows the width, then the height, refusing each step that would reach a host
                    ' edge. An Exit Sub also skips the prev_X update below, so the refused
                    ' movement is added to the next delta.
                    If MoveDir = MoveDirrection.BR Then
                        _cur = Cursors.SizeNWSE
                        '
                        If Left + Width + delta_X >= bckW Then Exit Sub
                        ' In ratio mode the height derived from the new width has to fit above the
                        ' bottom edge as well.
                        If isProp And Top + (Width + delta_X) / mProp + 1 >= bckH Then Exit Sub

                        Width += delta_X
                        If isProp Then Height = Width / mProp

                        If Top + Height + delta_Y >= bckH Then Exit Sub
                        If isProp And Left + (Height + delta_Y) * mProp >= bckW Then Exit Sub

                        Height += delta_Y
                        ' Applied one after the other, the height step decides the final width in
                        ' ratio mode. Example: mProp 2, Width 100, delta (10, 2): Width 110,
                        ' Height 55, then Height 57 and Width 114.
                        If isProp Then Width = Height * mProp

                        'Проверка на изменение направления движения при изменении размеров
                        If e.X < Left And e.Y < Top Then
                            MoveDir = MoveDirrection.TL
                        ElseIf e.X < Left Then
                            MoveDir = MoveDirrection.BL
                        ElseIf e.Y < Top Then
                            MoveDir = MoveDirrection.TR
                        End If

                    ElseIf MoveDir = MoveDirrection.TR Then
                        ' The width grows to the right while the height grows upward. Top moves by
                        ' delta_Y and Height shrinks by the same amount, because delta_Y is
                        ' negative when moving up.
                        _cur = Cursors.SizeNESW

                        If Left + Width + delta_X >= bckW Then Exit Sub
                        If isProp And Top - ((Width + delta_X) / mProp - Height) <= 0 Then Exit Sub

                        Width = Width + delta_X
                        If isProp Then
                            ' Raises Top by the height gain so the bottom edge stays at the
                            ' anchor. Example: mProp 2, Width 110, Height 50: Top goes up by 5 and
                            ' Height becomes 55.
                            Top = Top - (Width / mProp - Height)
                            Height = Width / mProp
                        End If

                        If Top + delta_Y <= 0 Then Exit Sub
                        If isProp And Left + (Height - delta_Y) * mProp >= bckW Then Exit Sub

                        Top = Top + delta_Y
                        Height = Height - delta_Y
                        If isProp Then Width = Height * mProp

                        ' Switches direction once the pointer has passed the anchor in X, below
                        ' the frame, or both.
                        If e.X < Left And e.Y > Top + Height Then
                            MoveDir = MoveDirrection.BL
                        ElseIf e.X < Left Then
                            MoveDir = MoveDirrection.TL
                        ElseIf e.Y > Top + Height Then
                            MoveDir = MoveDirrection.BR
                        End If

                    ElseIf MoveDir = MoveDirrection.TL Then
                        ' Both Left and Top move, so the bottom-right corner stays at the anchor.
                        _cur = Cursors.SizeNWSE

                        If Left + delta_X <= 0 Then Exit Sub
                        If isProp And Top - ((Width - delta_X) / mProp - Height) <= 0 Then Exit Sub

                        Left = Left + delta_X
                        Width = Width - delta_X

                        If isProp Then
                            Top = Top - (Width / mProp - Height)
                            Height = Width / mProp
                        End If

                        If Top + delta_Y <= 0 Then Exit Sub
                        ' In ratio mode the width derived from the new height must not push Left
                        ' past the left host edge.
                        If isProp And Left - ((Height - delta_Y) * mProp - Width) <= 0 Then Exit Sub

                        Top = Top + delta_Y
                        Height = Height - delta_Y

                        If isProp Then
                            ' Moves Left by the width gain so the right edge stays fixed when the
                            ' height step sets the width.
                            Left = Left - (Height * mProp - Width)
                            Width = Height * mProp
                        End If

                        If e.X > Left + Width And e.Y > Top + Height Then
                            MoveDir = MoveDirrection.BR
                        ElseIf e.X > Left + Width Then
                            MoveDir = MoveDirrection.TR
                        ElseIf e.Y > Top + Height Then
                            MoveDir = MoveDirrection.BL
                        End If

                    ElseIf MoveDir = MoveDirrection.BL Then
                        ' Left moves with the pointer while the height grows downward from the
                        ' anchor.
                        _cur = Cursors.SizeNESW

                        If Left + delta_X <= 0 Then Exit Sub
                        If isProp And Top + (Width - delta_X) / mProp >= bckH Then Exit Sub

                        Left = Left + delta_X
                        Width = Width - delta_X

                        If isProp Then Height = Width / mProp

                        If Top + Height + delta_Y >= bckH Then Exit Sub
                        If isProp And Left - ((Height + delta_Y) * mProp - Width) <= 0 Then Exit Sub

                        Height = Height + delta_Y
                        If isProp Then
                            ' Moves Left by the width change so the right edge stays at the
                            ' anchor.
                            Left = Left + (Width - Height * mProp)
                            Width = Height * mProp
                        End If

                        ' Switches to the matching direction once the pointer crosses the anchor.
                        If e.X > Left + Width And e.Y < Top Then
                            MoveDir = MoveDirrection.TR
                        ElseIf e.X > Left + Width Then
                            MoveDir = MoveDirrection.BR
                        ElseIf e.Y < Top Then
                            MoveDir = MoveDirrection.TL
                        End If
                    End If

                    ' Re-derives the position from StartPoint so that the corner opposite the
                    ' pointer stays on the press point. Example for TL: StartPoint (200, 150),
                    ' Width 60, Height 40 gives Left 140 and Top 110.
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

            ' Recorded only when the step went through; an early exit above leaves the old
            ' reference in place.
            prev_X = e.X
            prev_Y = e.Y

            RaiseEvent Redraw()

        End If

    End Sub

    ''' <summary>
    ''' Ends any drag and resets the rubber-band direction. It rebuilds the cursors for the new
    ''' angle, puts the handles back at the new geometry (which shows them), then raises Redraw
    ''' followed by Resized.
    ''' </summary>
    Public Sub MouseUp()

        If Not Visible Then Exit Sub

        isMouseDown = False
        isRotate = False

        'Обнуление - неизвестно, с какой стороны увеличиваем размер фрейма 
        MoveDir = MoveDirrection.None
        UpdateRotateCursors()
        LocateCorners()
        RaiseEvent Redraw()
        RaiseEvent Resized()

    End Sub

#End Region
    ''' <summary>
    ''' Turns the point back by -RotateAngle about the centre into the frame's unrotated space, then
    ''' makes an inclusive rectangle test. The shape is ignored, so a click in a star's empty corner
    ''' still counts as inside.
    ''' </summary>
    Public Function isInFrame(ByVal _x As Integer, ByVal _y As Integer) As Boolean

        If RotateAngle <> 0 Then
            Dim matrixT As New System.Drawing.Drawing2D.Matrix
            matrixT.RotateAt(-RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
            Dim points(0) As PointF
            points(0) = New PointF(_x, _y)
            matrixT.TransformPoints(points)
            ' Assigning a Single to an Integer rounds, so the test works on whole pixels.
            _x = points(0).X : _y = points(0).Y
            matrixT.Dispose()
            matrixT = Nothing
        End If

        ' The edges are inclusive, so a point exactly at (Left + Width, Top + Height) counts as
        ' inside.
        If Left <= _x And _x <= Left + Width And
           Top <= _y And _y <= Top + Height Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Width / Height uses Double division, so Height 0 gives infinity rather than an exception.
    ''' </summary>
    Public Function GetProp() As Double
        GetProp = Width / Height
    End Function

    ''' <summary>
    ''' Builds a rectangular mask at half resolution. Cells inside a margin are set to 1,
    ''' BlurAnyMatrix softens the edge, and each cell is written as the blue byte of FrameBMP with
    ''' full alpha. Red and green keep the zero a new bitmap starts with.
    ''' </summary>
    Public Sub CreateFrameBMP(ByVal _w As Integer, ByVal _h As Integer, _
                              ByVal BlurDist As Integer)

        Dim x As Integer, y As Integer, pxlColor As Integer, pxlOffsetI As Integer
        Dim M(0, 0) As Single
        Dim j As Integer
        ' ReDim takes upper bounds, so _w 400 and _h 300 give a 201 by 151 array. Odd sizes round
        ' at .5 to even, so 401 * 0.5 = 200.5 gives 200.
        ReDim M(_w * 0.5, _h * 0.5)
        j = BlurDist

        ' Halved to match the half-scale array. Integer assignment rounds to even, so 5 gives 2
        ' and 1 gives 0.
        BlurDist = BlurDist * 0.5        'В массиве сжатое изображение

        ' The margin on each side is twice the halved distance. Example: 201 columns with BlurDist
        ' 2 set columns 4 through 196 to 1.
        For y = 2 * BlurDist To M.GetLength(1) - 2 * BlurDist - 1
            For x = 2 * BlurDist To M.GetLength(0) - 2 * BlurDist - 1
                M(x, y) = 1
            Next
        Next

        ' A halved distance of 0 skips blurring, which leaves a hard-edged rectangle.
        If BlurDist > 0 Then BlurAnyMatrix(M, BlurDist, True)
        BlurDist = j

        If FrameBMP IsNot Nothing Then FrameBMP.Dispose()

        ' The bitmap takes the array size, including the extra row and column that ReDim adds.
        FrameBMP = New System.Drawing.Bitmap(M.GetLength(0), M.GetLength(1))

        'Lock the bitmap's bits.
        Dim bmData As System.Drawing.Imaging.BitmapData = FrameBMP.LockBits(New System.Drawing.Rectangle(0, 0, FrameBMP.Width, FrameBMP.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)

        'Get the address of the first line in FrameBMP
        Dim pntr As System.IntPtr = bmData.Scan0

        'Стоки выравниваются по границе двойного слова (стока может содержать за сторокой служебные байты) - вычисляем их:
        pxlOffsetI = bmData.Stride - FrameBMP.Width * 4

        'Цикл по пикселям: меняем цвет
        For y = 0 To FrameBMP.Height - 1
            ' The address is Scan0 + y * Stride + 4 * x. The sum below writes the same thing as
            ' the row padding times y plus 4 bytes per pixel.
            For x = 0 To FrameBMP.Width - 1

                'Здесь задаем координаты пикселей
                pntr = bmData.Scan0
                'Каждый пиксель занимает 4 байта 
                pntr = pntr + y * pxlOffsetI + 4 * (y * FrameBMP.Width + x)         'Смещение до начала y-й строки + смещение до x-го пикселя

                'Задаем новый цвет
                pxlColor = CInt(M(x, y) * 255)
                ' The value is clamped to 0..255 before CByte, because CByte throws for anything
                ' outside the byte range.
                If pxlColor < 0 Then pxlColor = 0
                If pxlColor > 255 Then pxlColor = 255

                ' In 32bpp ARGB memory, byte 0 is blue and byte 3 is alpha. The mask value goes to
                ' blue, and alpha is made opaque.
                Runtime.InteropServices.Marshal.WriteByte(pntr, 0, CByte(pxlColor))
                Runtime.InteropServices.Marshal.WriteByte(pntr, 3, 255)

            Next x
        Next y

        FrameBMP.UnlockBits(bmData)
        ' The large array is replaced with a one-cell array so its memory can be reclaimed
        ' straight away.
        M = New Single(0, 0) {}

    End Sub

    ''' <summary>
    ''' Uses FrameBMP, so CreateFrameBMP or UpdShapeMaskBMP must have produced it first.
    ''' </summary>
    Public Sub FillEffectMatrix(ByRef EffectMatrix As Single(,))
        Me.FillEffectMatrix(EffectMatrix, FrameBMP)
    End Sub

    ''' <summary>
    ''' Scales the mask to the current frame size, rotates it by RotateAngle, and then fills a
    ''' host-sized matrix. Pixels inside Bounds get the mask's blue byte divided by 255, and all
    ''' others get 0. EffectMatrix must be at least bckW by bckH.
    ''' </summary>
    Public Sub FillEffectMatrix(ByRef EffectMatrix As Single(,), ByVal _MaskImgBitMap As System.Drawing.Bitmap)

        Dim x As Integer, y As Integer, X_diff As Integer, Y_diff As Integer, pxlOffsetI As Integer

        Dim MaskBMP As System.Drawing.Bitmap = _
                        _MaskImgBitMap.GetThumbnailImage(Width, Height,
                                                         Nothing, New IntPtr())

        ' The mask is turned by the frame angle so its content lines up with the rotated frame
        ' drawn on screen.
        RotateImage(MaskBMP, RotateAngle)

        Dim bmData As System.Drawing.Imaging.BitmapData = _
            MaskBMP.LockBits(New System.Drawing.Rectangle(0, 0, MaskBMP.Width, MaskBMP.Height),
                             Drawing.Imaging.ImageLockMode.ReadWrite,
                             Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' Row padding for the address sum below; it follows the same scheme as CreateFrameBMP.
        pxlOffsetI = bmData.Stride - MaskBMP.Width * 4

        Dim pntr As System.IntPtr = bmData.Scan0

        'Цикл по пикселям
        For y = 0 To bckH - 1
            For x = 0 To bckW - 1

                ' Offsets are taken from the top-left of Bounds, so mask pixel (0, 0) sits on the
                ' corner of the rotated frame's box.
                Y_diff = y - Bounds.Y
                X_diff = x - Bounds.X

                ' Only pixels inside the Bounds box read the mask, and reads are indexed by the
                ' Bounds size. Example: Bounds (10, 20, 100, 50) gives host pixel (15, 25) mask
                ' pixel (5, 5).
                If X_diff >= 0 And X_diff < CInt(Bounds.Width) And Y_diff >= 0 And Y_diff < CInt(Bounds.Height) Then

                    'Здесь задаем координаты пикселей
                    pntr = bmData.Scan0
                    'Каждый пиксель занимает 4 байта 
                    pntr = pntr + Y_diff * pxlOffsetI + 4 * (Y_diff * MaskBMP.Width + X_diff)             'Смещение до начала y-й строки + смещение до x-го пикселя

                    ' A blue byte of 255 gives 1, 128 gives about 0.502, and 0 gives 0.
                    EffectMatrix(x, y) = Runtime.InteropServices.Marshal.ReadByte(pntr, 0) / 255

                Else

                    ' Every host pixel outside the frame's box gets 0, so no earlier contents of
                    ' the matrix remain.
                    EffectMatrix(x, y) = 0

                End If
            Next
        Next

        MaskBMP.UnlockBits(bmData)
        MaskBMP.Dispose()
        MaskBMP = Nothing

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Fills the current shape at the origin of a Width by Height bitmap and reads each pixel's
    ''' alpha as a hard 0 or 255. It blurs those values and writes them back as blue with full
    ''' alpha. The caller owns the returned bitmap.
    ''' </summary>
    Public Function GetShapeMaskBMP(ByVal BlurDist As Integer) As System.Drawing.Bitmap

        Dim GrPath As New System.Drawing.Drawing2D.GraphicsPath
        CreateGraphPath(GrPath, FrShape, 0, 0)

        Dim x As Integer, y As Integer, pxlColor As Integer, pxlOffsetI As Integer
        Dim M(0, 0) As Single
        ' ReDim gives one column and one row more than the bitmap has; the loops below never reach
        ' them.
        ReDim M(Me.Width, Me.Height)

        Dim bmp As New System.Drawing.Bitmap(Me.Width, Me.Height)
        Dim grph As Graphics = Graphics.FromImage(bmp)
        GraphicsSettings(grph)
        ' Any opaque colour would do here, since only the alpha byte is read back.
        grph.FillPath(Brushes.Aqua, GrPath)
        grph.Dispose()
        GrPath.Dispose()

        'Lock the bitmap's bits.
        Dim bmData As System.Drawing.Imaging.BitmapData = bmp.LockBits(New System.Drawing.Rectangle(0, 0, bmp.Width, bmp.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)

        'Стоки выравниваются по границе двойного слова (стока может содержать за сторокой служебные байты) - вычисляем их:
        pxlOffsetI = bmData.Stride - bmp.Width * 4

        'Get the address of the first line in bmp
        Dim pntr As System.IntPtr = bmData.Scan0

        For y = 0 To bmp.Height - 1
            For x = 0 To bmp.Width - 1
                ' Antialiased edge pixels have partial alpha and are counted as inside, so the
                ' hard mask is at least as large as the drawn fill.
                pxlColor = Runtime.InteropServices.Marshal.ReadByte(pntr, 3)
                If pxlColor > 0 Then
                    pxlColor = 255
                Else
                    pxlColor = 0
                End If
                M(x, y) = pxlColor
                pntr = pntr + 4
            Next
            pntr = pntr + pxlOffsetI
        Next

        ' Unlike CreateFrameBMP, the blur runs here even for BlurDist 0, and it runs at full
        ' resolution.
        BlurAnyMatrix(M, BlurDist, True)

        pntr = bmData.Scan0
        For y = 0 To bmp.Height - 1
            For x = 0 To bmp.Width - 1
                ' No clamp is applied before CByte, so this relies on the blurred values staying
                ' within 0..255.
                pxlColor = CInt(M(x, y))
                Runtime.InteropServices.Marshal.WriteByte(pntr, 0, CByte(pxlColor))
                Runtime.InteropServices.Marshal.WriteByte(pntr, 3, 255)
                pntr = pntr + 4
            Next
            pntr = pntr + pxlOffsetI
        Next

        bmp.UnlockBits(bmData)

        ' The bitmap is returned unlocked; disposing it is up to the caller.
        Return bmp

    End Function

    ''' <summary>
    ''' Replaces FrameBMP with a fresh shape mask, so that the one-argument FillEffectMatrix uses
    ''' the current shape, size and blur.
    ''' </summary>
    Public Sub UpdShapeMaskBMP(ByVal BlurDist As Integer)

        If FrameBMP IsNot Nothing Then FrameBMP.Dispose()
        FrameBMP = GetShapeMaskBMP(BlurDist)

    End Sub

    ''' <summary>
    ''' Same steps as GetShapeMaskBMP, but written into the caller's variable. The bitmap it held
    ''' before is disposed first.
    ''' </summary>
    Public Sub UpdShapeMaskBMP(ByRef ShapeMaskBMP As System.Drawing.Bitmap, _
                               ByVal BlurDist As Integer)

        Dim GrPath As New System.Drawing.Drawing2D.GraphicsPath
        CreateGraphPath(GrPath, FrShape, 0, 0)

        Dim x As Integer, y As Integer, pxlColor As Integer, pxlOffsetI As Integer
        Dim M(0, 0) As Single
        ReDim M(Me.Width, Me.Height)

        ' The old bitmap is released here because the variable is overwritten just below.
        If ShapeMaskBMP IsNot Nothing Then
            ShapeMaskBMP.Dispose()
            ShapeMaskBMP = Nothing
        End If

        ShapeMaskBMP = New System.Drawing.Bitmap(Me.Width, Me.Height)
        Dim grph As Graphics = Graphics.FromImage(ShapeMaskBMP)
        GraphicsSettings(grph)
        grph.FillPath(Brushes.Aqua, GrPath)
        grph.Dispose()
        GrPath.Dispose()

        'Lock the bitmap's bits.
        Dim bmData As System.Drawing.Imaging.BitmapData = ShapeMaskBMP.LockBits(New System.Drawing.Rectangle(0, 0, ShapeMaskBMP.Width, ShapeMaskBMP.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)

        'Стоки выравниваются по границе двойного слова (стока может содержать за сторокой служебные байты) - вычисляем их:
        pxlOffsetI = bmData.Stride - ShapeMaskBMP.Width * 4

        'Get the address of the first line in ShapeMaskBMP
        Dim pntr As System.IntPtr = bmData.Scan0

        For y = 0 To ShapeMaskBMP.Height - 1
            For x = 0 To ShapeMaskBMP.Width - 1
                ' Only alpha is read, so any opaque fill colour gives a hard mask of 0 or 255.
                pxlColor = Runtime.InteropServices.Marshal.ReadByte(pntr, 3)
                If pxlColor > 0 Then
                    pxlColor = 255
                Else
                    pxlColor = 0
                End If
                M(x, y) = pxlColor
                pntr = pntr + 4
            Next
            pntr = pntr + pxlOffsetI
        Next

        ' Blurs the hard mask in place before it is written back.
        BlurAnyMatrix(M, BlurDist, True)

        pntr = bmData.Scan0
        For y = 0 To ShapeMaskBMP.Height - 1
            For x = 0 To ShapeMaskBMP.Width - 1
                ' The blurred value becomes the blue byte, and alpha is set opaque, matching what
                ' GetShapeMaskBMP produces.
                pxlColor = CInt(M(x, y))
                Runtime.InteropServices.Marshal.WriteByte(pntr, 0, CByte(pxlColor))
                Runtime.InteropServices.Marshal.WriteByte(pntr, 3, 255)
                pntr = pntr + 4
            Next
            pntr = pntr + pxlOffsetI
        Next

        ShapeMaskBMP.UnlockBits(bmData)

    End Sub

    ''' <summary>
    ''' Draws a preview of one shape on a silver background, with a 2-pixel black stroke and yellow
    ''' dashes over it. The shape index is converted to FrameShape when passed on.
    ''' </summary>
    Public Function GetShapeImage(ByVal _ShapeIndx As Integer, ByVal _W As Integer, ByVal _H As Integer) As Bitmap

        Dim grPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim mPen As New Pen(Color.Yellow, 2)
        Dim mPen_b As New Pen(Color.Black, 2)
        mPen.DashStyle = Drawing2D.DashStyle.Custom
        mPen.DashPattern = New Single() {4, 4}
        ' Sets the frame's own Width and Height so that CreateGraphPath sizes the shape. Calling
        ' this on a live frame therefore changes its size. The 2-pixel margin leaves room for the
        ' stroke.
        Width = _W - 2
        Height = _H - 2
        CreateGraphPath(grPath, _ShapeIndx, 0, 0)

        Dim bmp As New System.Drawing.Bitmap(_W, _H)
        Dim grph As Graphics = Graphics.FromImage(bmp)
        grph.Clear(Color.Silver)
        GraphicsSettings(grph)
        grph.DrawPath(mPen_b, grPath)
        grph.DrawPath(mPen, grPath)
        grph.Dispose()
        grph = Nothing

        grPath.Dispose()
        grPath = Nothing
        mPen.Dispose()
        mPen = Nothing
        mPen_b.Dispose()
        mPen_b = Nothing

        GC.Collect()

        Return bmp

    End Function

    ''' <summary>
    ''' Adds one square preview per FrameShape name, with image i and item i matching through the
    ''' enum order. The list view's width is used as both sides of each preview.
    ''' </summary>
    Public Sub SetShapeList(ByRef _ImageListShape As System.Windows.Forms.ImageList,
                            ByRef _lvwShapeList As System.Windows.Forms.ListView)

        Dim ShapeOrder As Integer, strArr() As String
        strArr = System.Enum.GetNames(GetType(FrameShape))

        _ImageListShape.Images.Clear()
        _lvwShapeList.Items.Clear()

        For ShapeOrder = 0 To strArr.Length - 1
            ' Each call to GetShapeImage changes Width and Height, so the frame's size afterwards
            ' comes from the list width.
            _ImageListShape.Images.Add(GetShapeImage(ShapeOrder, _lvwShapeList.Width, _lvwShapeList.Width))
            _lvwShapeList.Items.Add(strArr(ShapeOrder), ShapeOrder)
        Next

    End Sub

    ''' <summary>
    ''' Take this snapshot before an edit and call isChangedPosition afterwards to find out whether
    ''' position, size or angle changed.
    ''' </summary>
    Public Sub SavePosition()
        prvLeft = Left : prvTop = Top
        prvWidth = Width : prvHeight = Height
        prvRotateAngle = RotateAngle
    End Sub

    ''' <summary>
    ''' True if any of Left, Top, Width, Height or RotateAngle differs from the last SavePosition.
    ''' </summary>
    Public Function isChangedPosition() As Boolean

        If prvLeft <> Left OrElse
           prvTop <> Top OrElse
           prvWidth <> Width OrElse
           prvHeight <> Height Then Return True
        If prvRotateAngle <> RotateAngle Then Return True
        Return False

    End Function

#Region "Corners initialization, locations and visibility"

    ''' <summary>
    ''' Draws one gradient dot the size of a handle and gives every handle its own clone, so the
    ''' source can be disposed here. It also fills pbCornerArray in the order T, B, L, R, BR, BL,
    ''' TR, TL.
    ''' </summary>
    Private Sub InitializeCorners()

        Dim bmpCorner As New Bitmap(CornWidth, CornWidth, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim ColGrad As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(bmpCorner.Width - 1, bmpCorner.Height - 1), System.Drawing.Color.MediumBlue, System.Drawing.Color.LightSkyBlue)

        Dim grphCornerEl As Graphics = Graphics.FromImage(bmpCorner)

        grphCornerEl.FillEllipse(ColGrad, 0, 0, bmpCorner.Width - 1, bmpCorner.Height - 1)
        grphCornerEl.DrawEllipse(System.Drawing.Pens.Black, 0, 0, bmpCorner.Width - 1, bmpCorner.Height - 1)

        InitializeCorner(pbCornerT, "pbCornerT", bmpCorner)
        InitializeCorner(pbCornerB, "pbCornerB", bmpCorner)
        InitializeCorner(pbCornerL, "pbCornerL", bmpCorner)
        InitializeCorner(pbCornerR, "pbCornerR", bmpCorner)

        InitializeCorner(pbCornerBR, "pbCornerBR", bmpCorner)
        InitializeCorner(pbCornerBL, "pbCornerBL", bmpCorner)
        InitializeCorner(pbCornerTR, "pbCornerTR", bmpCorner)
        InitializeCorner(pbCornerTL, "pbCornerTL", bmpCorner)

        ' The array starts with one slot, and each InitializeCorner fills the last slot and adds
        ' one more, leaving nine slots with the last one empty. This trims it to eight (upper
        ' bound 7), matching points(7) in LocateCorners.
        ReDim Preserve pbCornerArray(pbCornerArray.Length - 2)

        bmpCorner.Dispose()
        bmpCorner = Nothing
        ColGrad.Dispose()
        ColGrad = Nothing

        GC.Collect()

    End Sub

    ''' <summary>
    ''' The handle is passed ByRef, so the new box lands in the WithEvents field and its Handles
    ''' hookups attach to it. The Name is what the shared handlers switch on.
    ''' </summary>
    Private Sub InitializeCorner(ByRef pbCorner As System.Windows.Forms.PictureBox,
                                 ByVal CornName As String,
                                 ByVal CornImage As Bitmap)

        pbCorner = New System.Windows.Forms.PictureBox
        pbCorner.Name = CornName
        pbCorner.Width = CornWidth
        pbCorner.Height = CornWidth
        pbCorner.SizeMode = PictureBoxSizeMode.StretchImage
        pbCorner.BackColor = Color.Transparent
        ' Each handle starts hidden and shows only after LocateCorners places it on a visible
        ' frame.
        pbCorner.Visible = False

        ' Each handle gets a clone, so disposing one handle's image leaves the others intact.
        pbCorner.Image = CType(CornImage.Clone, Bitmap)

        ' Stores the handle in the last slot, then grows the array by one for the next call.
        pbCornerArray(pbCornerArray.Length - 1) = pbCorner
        ReDim Preserve pbCornerArray(pbCornerArray.Length)

    End Sub

    ''' <summary>
    ''' Centres each handle on its unrotated corner or edge midpoint. When rotated, it turns those
    ''' centres about the frame centre and re-centres the boxes there. Handles are shown only if
    ''' Visible.
    ''' </summary>
    Private Sub LocateCorners()

        ' Subtracting half the handle size centres it: for a 10-pixel handle, Top - 5.
        pbCornerT.Top = CInt(Top - pbCornerT.Height / 2)
        pbCornerT.Left = CInt(Left + Width / 2 - pbCornerT.Width / 2)

        pbCornerB.Top = CInt(Top + Height - pbCornerB.Height / 2)
        pbCornerB.Left = CInt(Left + Width / 2 - pbCornerB.Width / 2)

        pbCornerL.Top = CInt(Top + Height / 2 - pbCornerL.Height / 2)
        pbCornerL.Left = CInt(Left - pbCornerL.Width / 2)

        pbCornerR.Top = CInt(Top + Height / 2 - pbCornerR.Height / 2)
        pbCornerR.Left = CInt(Left + Width - pbCornerR.Width / 2)

        pbCornerBR.Top = CInt(Top + Height - pbCornerBR.Height / 2)
        pbCornerBR.Left = CInt(Left + Width - pbCornerBR.Width / 2)

        pbCornerBL.Top = CInt(Top + Height - pbCornerBL.Height / 2)
        pbCornerBL.Left = CInt(Left - pbCornerBL.Width / 2)

        pbCornerTR.Top = CInt(Top - pbCornerTR.Height / 2)
        pbCornerTR.Left = CInt(Left + Width - pbCornerTR.Width / 2)

        pbCornerTL.Top = CInt(Top - pbCornerTL.Height / 2)
        pbCornerTL.Left = CInt(Left - pbCornerTL.Width / 2)

        ' Rotation is done on the handle centres rather than their top-left corners, so each box
        ' stays centred on the rotated point.
        If RotateAngle <> 0 Then

            Dim i As Integer
            Dim points(7) As PointF

            Dim matrix As New System.Drawing.Drawing2D.Matrix
            matrix.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))

            'В points заносим центры угловых квадратов
            For i = 0 To pbCornerArray.Length - 1
                ' Index i matches the fill order of pbCornerArray, which is why the same index
                ' maps back in the second loop.
                points(i).X = pbCornerArray(i).Left + pbCornerArray(i).Width / 2
                points(i).Y = pbCornerArray(i).Top + pbCornerArray(i).Height / 2
            Next

            'Рассчитываем преобразование вращения угловых квадратов 
            matrix.TransformPoints(points)

            For i = 0 To pbCornerArray.Length - 1
                pbCornerArray(i).Left = CInt(points(i).X - pbCornerArray(i).Width / 2)
                pbCornerArray(i).Top = CInt(points(i).Y - pbCornerArray(i).Height / 2)
            Next

            matrix.Dispose()
            matrix = Nothing

        End If

        ' A hidden frame keeps updated handle positions without showing them.
        If Visible Then SetCornersVisible()

    End Sub

    ''' <summary>
    ''' The four corner handles are shown in every case. Side handles appear only without a ratio
    ''' lock, because dragging a side changes the ratio. BringToFront keeps the handles above the
    ''' host's other children.
    ''' </summary>
    Public Sub SetCornersVisible()

        pbCornerBR.Visible = True
        pbCornerBL.Visible = True
        pbCornerTR.Visible = True
        pbCornerTL.Visible = True

        If Not isProp Then
            pbCornerR.Visible = True
            pbCornerL.Visible = True
            pbCornerB.Visible = True
            pbCornerT.Visible = True
        Else
            pbCornerR.Visible = False
            pbCornerL.Visible = False
            pbCornerB.Visible = False
            pbCornerT.Visible = False
        End If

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
    ''' Hides all eight handles. Drags call this so the handles do not sit at stale places while the
    ''' frame changes.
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

#End Region

#Region "Corner MouseEvent"

    ''' <summary>
    ''' Resizes the frame while a handle is dragged. The pointer delta is turned into the frame's
    ''' own axes. Corner handles resize while keeping mProp, and side handles change one side and
    ''' then reset mProp. When rotated, the frame is moved so the opposite handle stays where it
    ''' was. A change whose rotated box leaves the host is undone.
    ''' </summary>
    Private Sub pbCorner_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCornerT.MouseMove,
                                                                                                              pbCornerB.MouseMove,
                                                                                                              pbCornerL.MouseMove,
                                                                                                              pbCornerR.MouseMove,
                                                                                                              pbCornerBR.MouseMove,
                                                                                                              pbCornerBL.MouseMove,
                                                                                                              pbCornerTR.MouseMove,
                                                                                                              pbCornerTL.MouseMove

        Dim pbCorner As System.Windows.Forms.PictureBox = CType(sender, System.Windows.Forms.PictureBox)
        Dim isCornT As Boolean

        ' Any error ends the handler silently, which leaves the geometry as it was at that point.
        On Error GoTo L0

        If pbCorner.Name = "pbCornerBR" Or pbCorner.Name = "pbCornerTL" Then
            pbCorner.Cursor = CursorNWSE
        ElseIf pbCorner.Name = "pbCornerTR" Or pbCorner.Name = "pbCornerBL" Then
            pbCorner.Cursor = CursorNESW
        ElseIf pbCorner.Name = "pbCornerT" Or pbCorner.Name = "pbCornerB" Then
            pbCorner.Cursor = CursorNS
        ElseIf pbCorner.Name = "pbCornerL" Or pbCorner.Name = "pbCornerR" Then
            pbCorner.Cursor = CursorWE
        End If

        ' Both points are screen coordinates: prev_X and prev_Y come from the handle MouseDown or
        ' the last step here.
        Dim delta As Point = CalcDelta(New Point(prev_X, prev_Y), New Point(Control.MousePosition.X, Control.MousePosition.Y))

        ' Prevents a division by zero in the ratio steps below.
        If mProp = 0 Then mProp = 1

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            Dim pkWidth As Integer = Width
            Dim pkHeight As Integer = Height
            Dim pkLeft As Integer = Left
            Dim pkTop As Integer = Top

            If pbCorner.Name = "pbCornerBR" Then
                ' Each step is applied only when the result stays above 1 pixel, so a drag can
                ' never flip the frame inside out.
                If Width + delta.X > 1 Then
                    Width += delta.X
                    ' The width step and then the height step both keep mProp. Example: mProp 2,
                    ' 100 by 50, delta (10, 4): Width 110, Height 55, then Height 59 and Width
                    ' 118.
                    Height = Width / mProp
                End If

                If Height + delta.Y > 1 Then
                    Height += delta.Y
                    Width = Height * mProp
                End If

                ' The handles do not move during a drag, so the opposite handle still marks where
                ' that corner was on screen, and CorrectDelta realigns the frame to it.
                If RotateAngle <> 0 Then CorrectDelta(pbCornerTL)

            ElseIf pbCorner.Name = "pbCornerTR" Then

                If Width + delta.X > 1 Then
                    Width += delta.X
                    ' Raises Top by the height gain so the bottom edge stays in place.
                    Top = Top - CInt(Width / mProp - Height)
                    Height = Width / mProp
                End If

                If Height - delta.Y > 1 Then
                    Top += delta.Y
                    Height -= delta.Y
                    Width = Height * mProp
                End If

                If RotateAngle <> 0 Then CorrectDelta(pbCornerBL)

            ElseIf pbCorner.Name = "pbCornerTL" Then

                If Width - delta.X > 1 Then
                    Left += delta.X
                    Width -= delta.X
                    ' Both Left and Top shift so that the bottom-right corner stays fixed.
                    Top = Top - CInt(Width / mProp - Height)
                    Height = Width / mProp
                End If
                If Height - delta.Y > 1 Then
                    Top += delta.Y
                    Height -= delta.Y
                    Left = Left - CInt(Height * mProp - Width)
                    Width = Height * mProp
                End If

                If RotateAngle <> 0 Then CorrectDelta(pbCornerBR)

            ElseIf pbCorner.Name = "pbCornerBL" Then

                If Width - delta.X > 1 Then
                    Left += delta.X
                    Width -= delta.X
                    Height = Width / mProp
                End If
                If Height + delta.Y > 1 Then
                    Height += delta.Y
                    ' Left shifts by the width change so the right edge stays fixed.
                    Left = Left + CInt(Width - Height * mProp)
                    Width = Height * mProp
                End If

                If RotateAngle <> 0 Then CorrectDelta(pbCornerTR)

            ElseIf pbCorner.Name = "pbCornerT" Then

                If Height - delta.Y > 1 Then
                    Top += delta.Y
                    Height -= delta.Y

                    ' Set only by side handles; it makes mProp follow the new shape below.
                    isCornT = True
                    If RotateAngle <> 0 Then CorrectDelta(pbCornerB)
                End If
            ElseIf pbCorner.Name = "pbCornerB" Then

                If Height + delta.Y > 1 Then
                    Height += delta.Y

                    isCornT = True
                    If RotateAngle <> 0 Then CorrectDelta(pbCornerT)
                End If
            ElseIf pbCorner.Name = "pbCornerL" Then

                If Width - delta.X > 1 Then
                    Left += delta.X
                    Width -= delta.X

                    isCornT = True
                    If RotateAngle <> 0 Then CorrectDelta(pbCornerR)
                End If
            ElseIf pbCorner.Name = "pbCornerR" Then

                If Width + delta.X > 1 Then
                    Width += delta.X

                    isCornT = True
                    If RotateAngle <> 0 Then CorrectDelta(pbCornerL)
                End If
            End If

            ' The new screen position is the reference for the next delta.
            prev_X = Control.MousePosition.X
            prev_Y = Control.MousePosition.Y

            'Проверка на непревышение границ изображения
            If Not isNotExeed() Then
                ' Restores the values saved before the change whenever the rotated box would reach
                ' or pass a host edge.
                Width = pkWidth : Height = pkHeight
                Left = pkLeft : Top = pkTop
            End If

            ' A side drag changes the ratio on purpose, and later corner drags keep this new
            ' value.
            If isCornT Then
                mProp = Width / Height
            End If

            RaiseEvent Redraw()

        End If
L0:
    End Sub

    Private Sub pbCorner_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbCornerT.MouseLeave,
                                                                                                 pbCornerB.MouseLeave,
                                                                                                 pbCornerL.MouseLeave,
                                                                                                 pbCornerR.MouseLeave,
                                                                                                 pbCornerBR.MouseLeave,
                                                                                                 pbCornerBL.MouseLeave,
                                                                                                 pbCornerTR.MouseLeave,
                                                                                                 pbCornerTL.MouseLeave

    End Sub

    Private Sub pbCorner_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCornerT.MouseDown,
                                                                                                                   pbCornerB.MouseDown,
                                                                                                                   pbCornerL.MouseDown,
                                                                                                                   pbCornerR.MouseDown,
                                                                                                                   pbCornerBR.MouseDown,
                                                                                                                   pbCornerBL.MouseDown,
                                                                                                                   pbCornerTR.MouseDown,
                                                                                                                   pbCornerTL.MouseDown

        ' Stores screen coordinates, because pbCorner_MouseMove measures against
        ' Control.MousePosition.
        prev_X = Control.MousePosition.X
        prev_Y = Control.MousePosition.Y

        ' Hides the handles for the whole drag; their old positions are still read by
        ' CorrectDelta.
        SetCornersUnvisible()

    End Sub

    Private Sub pbCorner_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCornerT.MouseUp,
                                                                                                                 pbCornerB.MouseUp,
                                                                                                                 pbCornerL.MouseUp,
                                                                                                                 pbCornerR.MouseUp,
                                                                                                                 pbCornerBR.MouseUp,
                                                                                                                 pbCornerBL.MouseUp,
                                                                                                                 pbCornerTR.MouseUp,
                                                                                                                 pbCornerTL.MouseUp

        ' Errors while placing the handles are ignored, so the events below are raised in any
        ' case.
        On Error Resume Next

        ' Puts the handles at the final geometry and shows them again.
        LocateCorners()

        RaiseEvent Redraw()
        RaiseEvent Resized()

    End Sub

    ''' <summary>
    ''' Turns both points back by -RotateAngle about the frame centre and subtracts them, giving the
    ''' movement in the frame's own axes. Example: at 90 degrees, a screen move of (0, 10) becomes
    ''' (10, 0), which widens the frame.
    ''' </summary>
    Private Function CalcDelta(ByVal _P0 As Point, ByVal _P1 As Point) As Point

        Dim delta As New Point

        Dim matrix As New System.Drawing.Drawing2D.Matrix
        matrix.RotateAt(-RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
        Dim points(1) As Point
        points(0) = _P0 : points(1) = _P1
        matrix.TransformPoints(points)
        _P0 = points(0)
        _P1 = points(1)

        delta.X = _P1.X - _P0.X
        delta.Y = _P1.Y - _P0.Y

        matrix.Dispose()

        Return delta

    End Function

    ''' <summary>
    ''' The fixed handle's centre is where the chosen point sat on screen before the change. The
    ''' point is recomputed on the new rectangle, turned about the new centre, and Left and Top are
    ''' shifted by the difference. Without this, the moving rotation centre would make the opposite
    ''' side slide.
    ''' </summary>
    Private Sub CorrectDelta(ByVal pbFixedCorner As System.Windows.Forms.PictureBox)

        On Error GoTo L0

        Dim matrix As New System.Drawing.Drawing2D.Matrix
        ' Handles are not moved during a drag, so this is the old screen position of the point
        ' that must stay put.
        Dim pFixedCurve As New Point(pbFixedCorner.Left + pbFixedCorner.Width / 2, pbFixedCorner.Top + pbFixedCorner.Height / 2)
        Dim p(0) As Point, delta As New Point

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

        ' Turns about the centre of the changed rectangle, which is what moved the point away from
        ' the handle.
        matrix.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
        matrix.TransformPoints(p)

        delta.X = pFixedCurve.X - p(0).X
        delta.Y = pFixedCurve.Y - p(0).Y
        ' Shifting the rectangle moves its centre by the same amount, so the point lands back on
        ' the handle.
        Left += delta.X : Top += delta.Y

        matrix.Dispose()
L0:
    End Sub

#End Region

    ' Назначить курсоры, имеющие отношение к вращению объекта
    Private Sub InitRotateCursors()
        ' Loads the rotate cursor and draws it into a 22 by 26 bitmap, because a cursor cannot be
        ' scaled directly. That image is kept as RotArrow for UpdateRotateCursors and also yields
        ' the four corner rotation cursors. The same is then done at 32 by 32 for the resize
        ' cursors. Any error silently leaves the later cursors unset.
        On Error GoTo L0

        'Создаем массив углового курсора
        Dim _rotateCursor As New Cursor(New System.IO.MemoryStream(My.Resources._rotate_l))

        'Напрямую, без масштабирования загрузить курсор нельзя, поэтому сначала создаем графический объект нужного размера
        Dim bmCursorSize As New Bitmap(22, 26, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim grphCursorSize As Graphics = Graphics.FromImage(bmCursorSize)
        GraphicsSettings(grphCursorSize)

        'Загружаем курсор в bmCursorSize
        _rotateCursor.DrawStretched(grphCursorSize, New Rectangle(0, 0, bmCursorSize.Width, bmCursorSize.Height))

        'Создаем изображение маркера и курсоры
        If RotArrow IsNot Nothing Then RotArrow.Dispose()
        ' A separate clone is kept because bmCursorSize is disposed below.
        RotArrow = CType(bmCursorSize.Clone, Bitmap)
        If RotArCursTR IsNot Nothing Then RotArCursTR.Dispose() : RotArCursTR = Nothing
        If RotArCursBR IsNot Nothing Then RotArCursBR.Dispose() : RotArCursBR = Nothing
        If RotArCursBL IsNot Nothing Then RotArCursBL.Dispose() : RotArCursBL = Nothing
        If RotArCursTL IsNot Nothing Then RotArCursTL.Dispose() : RotArCursTL = Nothing
        ' The corner offsets are TR 45, BR 135, BL 225 and TL 315 degrees, so each arrow points
        ' away from its own corner.
        RotArCursTR = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, 45))
        RotArCursBR = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, 135))
        RotArCursBL = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, 225))
        RotArCursTL = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, 315))

        grphCursorSize.Dispose()
        bmCursorSize.Dispose()
        bmCursorSize = Nothing
        _rotateCursor.Dispose()
        _rotateCursor = Nothing

        GC.Collect()

        'Инициализация обычных курсоров
        _rotateCursor = New Cursor(New System.IO.MemoryStream(My.Resources._ns_l))
        bmCursorSize = New Bitmap(32, 32, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        grphCursorSize = Graphics.FromImage(bmCursorSize)
        _rotateCursor.DrawStretched(grphCursorSize, New Rectangle(0, 0, bmCursorSize.Width, bmCursorSize.Height))
        If CursorNS IsNot Nothing Then CursorNS.Dispose()
        If CursorWE IsNot Nothing Then CursorWE.Dispose()
        If CursorNESW IsNot Nothing Then CursorNESW.Dispose()
        If CursorNWSE IsNot Nothing Then CursorNWSE.Dispose()
        ' The vertical cursor uses the unrotated image, and the other three are the same image
        ' turned by 90, 45 and 135 degrees.
        CursorNS = New Cursor(bmCursorSize.GetHicon)
        CursorWE = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, 90))
        CursorNESW = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, 45))
        CursorNWSE = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, 135))

        grphCursorSize.Dispose()
        bmCursorSize.Dispose()
        bmCursorSize = Nothing
        _rotateCursor.Dispose()
        _rotateCursor = Nothing

        GC.Collect()

L0:
    End Sub

    ' Обновить курсоры, имеющие отношение к вращению объекта
    Private Sub UpdateRotateCursors()
        ' Each cursor is the base image at RotateAngle plus its fixed offset. Example: at angle 30
        ' the TR arrow points at 75°. At angle 0 the unrotated set is rebuilt.
        On Error GoTo L0

        ' With no base image, for example after InitRotateCursors failed, the existing cursors are
        ' left as they are.
        If RotArrow Is Nothing Then Exit Sub

        If RotArCursTR IsNot Nothing Then RotArCursTR.Dispose() : RotArCursTR = Nothing
        If RotArCursBR IsNot Nothing Then RotArCursBR.Dispose() : RotArCursBR = Nothing
        If RotArCursBL IsNot Nothing Then RotArCursBL.Dispose() : RotArCursBL = Nothing
        If RotArCursTL IsNot Nothing Then RotArCursTL.Dispose() : RotArCursTL = Nothing
        RotArCursTR = CursorFromBitmap(ImageFunctions.GetRotatedImage(RotArrow, RotateAngle + 45))
        RotArCursBR = CursorFromBitmap(ImageFunctions.GetRotatedImage(RotArrow, RotateAngle + 45 + 90))
        RotArCursBL = CursorFromBitmap(ImageFunctions.GetRotatedImage(RotArrow, RotateAngle + 45 + 180))
        RotArCursTL = CursorFromBitmap(ImageFunctions.GetRotatedImage(RotArrow, RotateAngle + 45 + 270))

        'Обновление обычных курсоров
        Dim _rotateCursor As New Cursor(New System.IO.MemoryStream(My.Resources._ns_l))
        Dim bmCursorSize As New Bitmap(32, 32, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim grphCursorSize As Graphics = Graphics.FromImage(bmCursorSize)
        GraphicsSettings(grphCursorSize)

        _rotateCursor.DrawStretched(grphCursorSize, New Rectangle(0, 0, bmCursorSize.Width, bmCursorSize.Height))

        If CursorNS IsNot Nothing Then CursorNS.Dispose()
        If CursorWE IsNot Nothing Then CursorWE.Dispose()
        If CursorNESW IsNot Nothing Then CursorNESW.Dispose()
        If CursorNWSE IsNot Nothing Then CursorNWSE.Dispose()
        ' The resize cursors also follow the frame angle. At 20 degrees, vertical points at 20,
        ' horizontal at 110, and the two diagonals at 65 and 155.
        CursorNS = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, RotateAngle))
        CursorWE = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, RotateAngle + 90))
        CursorNESW = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, RotateAngle + 45))
        CursorNWSE = CursorFromBitmap(ImageFunctions.GetRotatedImage(bmCursorSize, RotateAngle + 45 + 90))

        grphCursorSize.Dispose()
        bmCursorSize.Dispose()
        bmCursorSize = Nothing
        _rotateCursor.Dispose()
        _rotateCursor = Nothing

        GC.Collect()

L0:

    End Sub

    ''' <summary>
    ''' Tests the four corner zones in the order BR, BL, TR, TL. The first hit sets _cur to that
    ''' corner's rotation cursor. The handle positions are used even while the handles are hidden.
    ''' </summary>
    Private Function isInRotateZone(ByVal _x As Integer, ByVal _y As Integer, ByRef _cur As Cursor) As Boolean
        On Error GoTo L0

        If RotArrow Is Nothing Then Return False

        'Область нажатия по одному из углов
        If isInRotateZoneCorner(_x, _y, pbCornerBR, _cur, RotArCursBR) Then Return True
        If isInRotateZoneCorner(_x, _y, pbCornerBL, _cur, RotArCursBL) Then Return True
        If isInRotateZoneCorner(_x, _y, pbCornerTR, _cur, RotArCursTR) Then Return True
        If isInRotateZoneCorner(_x, _y, pbCornerTL, _cur, RotArCursTL) Then Return True

L0:
        Return False
    End Function

    ''' <summary>
    ''' Grows the handle box by twice CornWidth on every side, so a 10-pixel handle has a 50 by 50
    ''' zone with inclusive edges. MouseDown checks isInFrame first, so the part of the zone inside
    ''' the frame starts a move instead.
    ''' </summary>
    Private Function isInRotateZoneCorner(ByVal _x As Integer,
                                          ByVal _y As Integer,
                                          ByVal pbCorn As System.Windows.Forms.PictureBox,
                                          ByRef _cur As Cursor,
                                          ByVal ResCur As Cursor) As Boolean

        Dim area As Integer = CornWidth * 2
        On Error GoTo L0

        If pbCorn.Left - area <= _x And _x <= pbCorn.Left + pbCorn.Width + area And
           pbCorn.Top - area <= _y And _y <= pbCorn.Top + pbCorn.Height + area Then
            _cur = ResCur
            Return True
        End If

L0:
        Return False

    End Function

    'Вращение
    Private Function GetAngleManualRotate(ByVal pA As Point, ByVal pB As Point, ByVal pC As Point) As Single
        ' Angle at pA from direction pB to direction pC, in degrees from 0 to 360. Mod 360 maps a
        ' full turn back to 0.
        GetAngleManualRotate = AngleBetweenTwoVectors(New PointF(pB.X - pA.X, pB.Y - pA.Y), _
                                                       New PointF(pC.X - pA.X, pC.Y - pA.Y)) Mod 360
    End Function

    Private Function AngleBetweenTwoVectors(ByVal v1 As PointF, ByVal v2 As PointF) As Single
        ' Acos of the normalised dot product gives 0 to 180 degrees. The side is decided by
        ' comparing X components, and a smaller X for v2 mirrors the angle to 360 - a. Example: v1
        ' (0, -50) and v2 (-30, 0) give 90, which becomes 270. A zero-length vector gives 0.
        Dim len As Single = Math.Sqrt(v1.X * v1.X + v1.Y * v1.Y) * _
                            Math.Sqrt(v2.X * v2.X + v2.Y * v2.Y)
        If len = 0 Then Return 0
        Dim dot As Single = (v1.X * v2.X + v1.Y * v2.Y) / len
        Dim Angl As Single = CSng(System.Math.Acos(dot) * 180 / System.Math.PI)
        If v2.X < v1.X Then Angl = 360 - Angl
        Return Angl
    End Function

    ''' <summary>
    ''' Keeps Bounds as the axis-aligned box of the rotated frame, centred on the frame centre, or
    ''' as the plain rectangle at angle 0.
    ''' </summary>
    Private Sub UpdateBounds()

        If RotateAngle <> 0 Then
            Dim matrix As New System.Drawing.Drawing2D.Matrix
            matrix.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
            Dim grphPath As New System.Drawing.Drawing2D.GraphicsPath
            Dim r As New Rectangle(Left, Top, Width, Height)
            grphPath.AddRectangle(r)
            grphPath.Transform(matrix)
            Bounds = grphPath.GetBounds
            grphPath.Dispose()
            grphPath = Nothing
            ' The box is re-centred on the frame centre. Because the turn is about that same
            ' centre, this matches the box the path gives.
            Bounds.X = Left + Width / 2 - Bounds.Width / 2
            Bounds.Y = Top + Height / 2 - Bounds.Height / 2
            matrix.Dispose()
            matrix = Nothing
        Else
            Bounds.X = Left : Bounds.Y = Top
            Bounds.Width = Width : Bounds.Height = Height
        End If

    End Sub

    ''' <summary>
    ''' Tries the candidate angle with the same wrap-around as MouseMove and reports whether the
    ''' turned box stays strictly inside the host. Example: a 200 by 100 frame at 45 degrees needs a
    ''' box about 212 by 212.
    ''' </summary>
    Private Function isMayRotate(ByVal _DeltaAngle As Double) As Boolean

        Dim xAngle As Single = Math.Abs(RotateAngle + Math.Round(_DeltaAngle) + 360) Mod 360
        Dim matrix As New System.Drawing.Drawing2D.Matrix
        matrix.RotateAt(xAngle, New PointF(Left + Width / 2, Top + Height / 2))
        Dim rect As New RectangleF
        Dim grphPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim r As New Rectangle(Left, Top, Width, Height)
        grphPath.AddRectangle(r)
        grphPath.Transform(matrix)
        rect = grphPath.GetBounds
        grphPath.Dispose()
        grphPath = Nothing
        rect.X = Left + Width / 2 - rect.Width / 2
        rect.Y = Top + Height / 2 - rect.Height / 2
        matrix.Dispose()
        matrix = Nothing

        If rect.X < 0 Or
           rect.X + rect.Width >= bckW Or
           rect.Y < 0 Or
           rect.Y + rect.Height >= bckH Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' The same fit test as isMayRotate, but for the current angle. Handle drags use it to undo a
    ''' resize that would leave the host.
    ''' </summary>
    Private Function isNotExeed() As Boolean

        Dim matrix As New System.Drawing.Drawing2D.Matrix
        matrix.RotateAt(RotateAngle, New PointF(Left + Width / 2, Top + Height / 2))
        Dim rect As New RectangleF
        Dim grphPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim r As New Rectangle(Left, Top, Width, Height)
        grphPath.AddRectangle(r)
        grphPath.Transform(matrix)
        rect = grphPath.GetBounds
        grphPath.Dispose()
        grphPath = Nothing
        rect.X = Left + Width / 2 - rect.Width / 2
        rect.Y = Top + Height / 2 - rect.Height / 2
        matrix.Dispose()
        matrix = Nothing

        If rect.X < 0 Or
           rect.X + rect.Width >= bckW Or
           rect.Y < 0 Or
           rect.Y + rect.Height >= bckH Then
            Return False
        Else
            Return True
        End If

    End Function

End Class
