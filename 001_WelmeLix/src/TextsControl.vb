' Represents a text item on a page: it keeps font, alignment, shadow, background and rotation
' settings, paints them through a rotated Graphics transform, and hit-tests the mouse against
' rotated resize handles. State comes in from a TextProperty through the constructor or
' SetTextSettings, and goes back out as a TextProperty through GetTemplateData. UpdateTextSettings
' must run after the direction and alignment fields change, because the StringFormat it builds is
' what DrawTextRotatedAroundCenter lays text out with. DrawControl is the paint entry point: it
' scales model coordinates to the view, then draws background, text and frame in that order, so
' the frame sits on top.
Option Strict Off

Imports WelmeLix.Common

Public Class TextsControl
    Inherits PageSimpleControl

    Protected m_shadowType As TemplatesShadow = TemplatesShadow.None
    ''' <summary>
    ''' Cached shadow bitmap; in this class it is only ever released, in SetShadowColor.
    ''' </summary>
    Protected m_shadowBMP As Bitmap = Nothing
    Protected m_shadowColor As System.Drawing.Color = Color.Black
    Protected m_effectsType As Integer = 0
    Protected m_textString As String = String.Empty
    ''' <summary>
    ''' Nonzero selects right-to-left layout in UpdateTextSettings.
    ''' </summary>
    Protected m_RTL As Integer = 0


    Protected m_fontColor As Color = Color.Black
    Protected m_fontStyles As FontStyle = FontStyle.Regular
    Protected m_fontUnit As GraphicsUnit
    Protected m_fontSize As Single
    Protected m_fontName As String
    Protected m_fontHeight As Single
    Protected m_textAlign As ContentAlignment

    ''' <summary>
    ''' Per-instance layout format rebuilt by UpdateTextSettings and used for both the shadow and
    ''' the main text.
    ''' </summary>
    Private stringFormat As New StringFormat
    ''' <summary>
    ''' Frame pen whose dash style and colour are overwritten on every frame draw to show the
    ''' selection state.
    ''' </summary>
    Private mPen As New Pen(Color.Blue, 1)
    ''' <summary>
    ''' Replaced whenever FontColor is set, so it matches m_fontColor once the constructor has run.
    ''' </summary>
    Private mFontBrush As Brush = Brushes.Black
    ''' <summary>
    ''' Shared by all instances and loaded lazily from the embedded ROTATE.CUR resource on first
    ''' use.
    ''' </summary>
    Private Shared mRotateCursor As Cursor = Nothing

    Sub New(ByVal t As TextProperty)

        MyBase.New(t.ID, t.PageIndex, t.Index, t.X, t.Y, t.Width, t.Height)

        m_RTL = t.RTL
        m_shadowType = t.ShadowType
        m_shadowColor = t.ShadowColor
        ' Goes through the property rather than the field, so the text brush is created to match.
        FontColor = t.FontColor
        m_fontStyles = t.FontStyles
        m_fontUnit = t.FontUnit
        m_fontSize = t.FontSize
        m_fontName = t.FontName
        m_fontHeight = t.FontHeight
        m_textAlign = t.TextAlign
        m_effectsType = t.EffectsType
        m_superGloss = t.SuperGloss
        ' Must follow the RTL and alignment assignments above, because it reads them to build
        ' stringFormat.
        UpdateTextSettings()
        Me.SetBackColor(t.BackColor)
        m_rotateAngle = t.RotateAngle
        Me.m_textString = t.TextString
    End Sub

    Public Property FontColor() As Color
        Get
            Return m_fontColor
        End Get
        Set(ByVal Value As Color)
            m_fontColor = Value
            mFontBrush = New SolidBrush(m_fontColor)
        End Set
    End Property

    Public Property TextString() As String
        Get
            Return Me.m_textString
        End Get
        Set(ByVal Value As String)
            m_textString = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses the cursor for point pont over this item's rectangle and returns a hit code: 11 for
    ''' rotate mode, 1 to 4 for the corners clockwise from top-left, 5 to 8 for the edge midpoints
    ''' clockwise from top, 10 for the body, and 0 for a miss or an item with Index 0.
    ''' </summary>
    Public Function SetCursor(ByRef c As Control, ByRef rect As Rectangle, ByRef pont As Point, ByVal k As System.Windows.Forms.Keys) As Integer
        Dim retValue As Integer = 0
        If (Index > 0) Then
            ' Masking out Alt means R and Alt+R both enter rotate mode, while R with any other
            ' modifier, such as Shift+R, does not.
            If (k And Not Keys.Alt) = Keys.R Then
                If mRotateCursor Is Nothing Then mRotateCursor = New Cursor(Me.GetType(), "ROTATE.CUR")
                c.Cursor = mRotateCursor
                rotateManualFlag = True
                Return 11
            End If
            rotateManualFlag = False
            ' Each handle is a 20 by 20 square; for a rect at (0,0) sized 100 by 60, r2 starts at
            ' (80,0) and r6 at (80,20).
            Dim r1 As New Region(New Rectangle(rect.X, rect.Y, 20, 20))
            Dim r2 As New Region(New Rectangle(rect.X + rect.Width - 20, rect.Y, 20, 20))
            Dim r3 As New Region(New Rectangle(rect.X + rect.Width - 20, rect.Y + rect.Height - 20, 20, 20))
            Dim r4 As New Region(New Rectangle(rect.X, rect.Y + rect.Height - 20, 20, 20))
            Dim r5 As New Region(New Rectangle(CInt(rect.X + (rect.Width - 20) / 2), rect.Y, 20, 20))
            Dim r6 As New Region(New Rectangle(rect.X + rect.Width - 20, CInt(rect.Y + (rect.Height - 20) / 2), 20, 20))
            Dim r7 As New Region(New Rectangle(CInt(rect.X + (rect.Width - 20) / 2), rect.Y + rect.Height - 20, 20, 20))
            Dim r8 As New Region(New Rectangle(rect.X, CInt(rect.Y + (rect.Height - 20) / 2), 20, 20))
            Dim r9 As New Region(rect)

            ' Rotating the regions about the rectangle's centre by the same angle used when
            ' drawing keeps the hit areas over the handles as painted.
            Dim m As New System.Drawing.Drawing2D.Matrix
            m.RotateAt(m_rotateAngle, New PointF(CSng(rect.X + (rect.Width / 2)), CSng(rect.Y + (rect.Height / 2))))
            r1.Transform(m)
            r2.Transform(m)
            r3.Transform(m)
            r4.Transform(m)
            r5.Transform(m)
            r6.Transform(m)
            r7.Transform(m)
            r8.Transform(m)
            r9.Transform(m)

            ' Tests run corners first, then midpoints, then the whole body, so where squares
            ' overlap the body or each other the earlier test wins.
            If r1.IsVisible(pont) Then
                c.Cursor = Cursors.SizeNWSE
                retValue = 1
            ElseIf r2.IsVisible(pont) Then
                c.Cursor = Cursors.SizeNESW
                retValue = 2
            ElseIf r3.IsVisible(pont) Then
                c.Cursor = Cursors.SizeNWSE
                retValue = 3
            ElseIf r4.IsVisible(pont) Then
                c.Cursor = Cursors.SizeNESW
                retValue = 4
            ElseIf r5.IsVisible(pont) Then
                c.Cursor = Cursors.SizeNS
                retValue = 5
            ElseIf r6.IsVisible(pont) Then
                c.Cursor = Cursors.SizeWE
                retValue = 6
            ElseIf r7.IsVisible(pont) Then
                c.Cursor = Cursors.SizeNS
                retValue = 7
            ElseIf r8.IsVisible(pont) Then
                c.Cursor = Cursors.SizeWE
                retValue = 8
            ElseIf r9.IsVisible(pont) Then
                c.Cursor = Cursors.SizeAll
                retValue = 10
            Else
                c.Cursor = Cursors.Arrow
            End If
            ' Regions and the matrix hold GDI+ resources, so they are disposed on every call that
            ' reaches this branch.
            r1.Dispose()
            r2.Dispose()
            r3.Dispose()
            r4.Dispose()
            r5.Dispose()
            r6.Dispose()
            r7.Dispose()
            r8.Dispose()
            r9.Dispose()
            m.Dispose()
        Else
            c.Cursor = System.Windows.Forms.Cursors.Arrow
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' Draws the item's frame and, depending on state, a rotate knob or selection handles, all
    ''' rotated about the rectangle's centre by setting the Graphics transform; mPen is mutated, so
    ''' the caller's pen keeps the last selection style.
    ''' </summary>
    Private Sub DrawTemplateRotatedAroundCenter(ByRef mPen As Pen, ByVal g As Graphics, ByVal tX As Single, ByVal tY As Single, ByVal tW As Single, ByVal tH As Single)

        If m_selected Then
            mPen.DashStyle = Drawing2D.DashStyle.Dash
            mPen.Color = Color.Red
        Else
            mPen.DashStyle = Drawing2D.DashStyle.Solid
            mPen.Color = Color.Blue
        End If

        Dim m As New Drawing2D.Matrix()

        m.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))

        ' Setting the transform lets the shapes below be drawn in unrotated coordinates; it is
        ' reset at the end so later drawing is unaffected.
        g.Transform = m

        ' Static locals in an instance method persist per instance; Reset clears the previous
        ' call's rectangle before reuse.
        Static r As New System.Drawing.Drawing2D.GraphicsPath
        r.Reset()

        r.AddRectangle(New RectangleF(tX, tY, tW, tH))
        g.DrawPath(mPen, r)
        ' In rotate mode, a green knob with a white centre is drawn just inside the top edge
        ' instead of the handles.
        If rotateManualFlag Then
            g.FillEllipse(Brushes.ForestGreen, tX + (tW - 10) / 2, tY + 4, 10, 10)
            g.FillEllipse(Brushes.White, tX + (tW - 6) / 2, tY + 6, 6, 6)
        Else
            If m_selected Then
                ' Created once and reused; the 5-pixel lines mark the same 20-unit corner and
                ' midpoint positions that SetCursor hit-tests.
                Static markPen As New Pen(Color.ForestGreen, 5)
                g.DrawLine(markPen, tX, tY + 20, tX, tY)
                g.DrawLine(markPen, tX, tY, tX + 20, tY)
                g.DrawLine(markPen, tX + tW - 20, tY, tX + tW, tY)
                g.DrawLine(markPen, tX + tW, tY, tX + tW, tY + 20)

                g.DrawLine(markPen, tX + tW, tY + tH - 20, tX + tW, tY + tH)
                g.DrawLine(markPen, tX + tW, tY + tH, tX + tW - 20, tY + tH)
                g.DrawLine(markPen, tX + 20, tY + tH, tX, tY + tH)
                g.DrawLine(markPen, tX, tY + tH, tX, tY + tH - 20)

                g.DrawLine(markPen, tX + tW / 2 - 10, tY, tX + tW / 2 + 10, tY)
                g.DrawLine(markPen, tX + tW, tY + tH / 2 - 10, tX + tW, tY + tH / 2 + 10)
                g.DrawLine(markPen, tX + tW / 2 - 10, tY + tH, tX + tW / 2 + 10, tY + tH)
                g.DrawLine(markPen, tX, tY + tH / 2 - 10, tX, tY + tH / 2 + 10)
            End If
        End If
        m.Dispose()


        m = Nothing
        g.ResetTransform()
    End Sub

    ''' <summary>
    ''' Draws the string, an optional shadow and an optional gloss marker inside the item's
    ''' rectangle rotated about its centre; dividing by sX shrinks the font by the same view scale
    ''' as the rectangle.
    ''' </summary>
    Private Sub DrawTextRotatedAroundCenter(ByVal g As Graphics, ByVal tString As String, ByVal tX As Single, ByVal tY As Single, ByVal tW As Single, ByVal tH As Single, ByVal sX As Single)
        Dim m As New Drawing2D.Matrix()
        Dim dx, dy As Single
        Static mFontGloss As New Font(System.Drawing.FontFamily.GenericSerif, 20, FontStyle.Bold Or FontStyle.Italic)

        m.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))
        Static r As New System.Drawing.Drawing2D.GraphicsPath
        r.Reset()
        r.AddRectangle(New RectangleF(tX, tY, tW, tH))
        r.Transform(m)
        ' The clip is set before g.Transform, so the explicitly rotated path is not rotated a
        ' second time, and text outside the rotated box is cut off.
        g.SetClip(r)
        g.Transform = m

        Dim font As Font
        Try
            ' Example: m_fontSize 24 at sX 2 gives a 12-unit font, so the text scales with the
            ' rectangle.
            font = New Font(m_fontName, m_fontSize / sX, CType(m_fontStyles, FontStyle), m_fontUnit, CType(0, Byte), False)
        Catch ex As Exception
            font = New Font(System.Drawing.FontFamily.GenericSerif, m_fontSize / sX, m_fontUnit)
        End Try

        Dim mShadowBrush As SolidBrush
        If m_shadowType <> TemplatesShadow.None Then
            ' Alpha 90 of 255 makes the shadow translucent whatever the shadow colour's own alpha.
            mShadowBrush = New SolidBrush(Color.FromArgb(90, m_shadowColor))
            dx = tX
            dy = tY

            ' Offsets are 5 percent of the font size in view units, so size 40 at sX 2 moves the
            ' shadow 1 unit per axis; Center shifts up and left the same way as TopLeft, and any
            ' other value leaves the shadow directly under the text.
            Select Case m_shadowType
                Case TemplatesShadow.BottomLeft
                    dx -= (m_fontSize * 0.05 / sX)
                    dy += (m_fontSize * 0.05 / sX)
                Case TemplatesShadow.BottomRight
                    dx += (m_fontSize * 0.05 / sX)
                    dy += (m_fontSize * 0.05 / sX)
                Case TemplatesShadow.Center
                    dx -= (m_fontSize * 0.05 / sX)
                    dy -= (m_fontSize * 0.05 / sX)
                Case TemplatesShadow.TopLeft
                    dx -= (m_fontSize * 0.05 / sX)
                    dy -= (m_fontSize * 0.05 / sX)
                Case TemplatesShadow.TopRight
                    dx += (m_fontSize * 0.05 / sX)
                    dy -= (m_fontSize * 0.05 / sX)
            End Select
            ' The shadow is drawn first so the main text paints over it.
            g.DrawString(tString, font, mShadowBrush, New RectangleF(dx, dy, tW, tH), stringFormat)
            mShadowBrush.Dispose()
        End If
        g.DrawString(tString, font, mFontBrush, New RectangleF(tX, tY, tW, tH), stringFormat)
        font.Dispose()
        font = Nothing

        If m_superGloss = True Then
            ' When super gloss is set, an SG marker is drawn in the rotated space, starting 60
            ' units left of the centre.
            g.DrawString("SG", mFontGloss, Brushes.SeaGreen, tX + tW / 2 - 60, tY + tH / 2)
        End If

        m.Dispose()
        m = Nothing
        ' Clip and transform are both reset so the frame drawn next starts from a clean Graphics.
        g.ResetClip()
        g.ResetTransform()
    End Sub

    ''' <summary>
    ''' Fills the rotated rectangle with the base class's back brush by transforming the path
    ''' itself, so the Graphics transform and clip are left untouched.
    ''' </summary>
    Private Sub DrawBackColorRotatedAroundCenter(ByVal g As Graphics, ByVal tX As Single, ByVal tY As Single, ByVal tW As Single, ByVal tH As Single)
        Dim m As New Drawing2D.Matrix()

        m.RotateAt(m_rotateAngle, New PointF(tX + tW / 2, tY + tH / 2))

        Static r As New System.Drawing.Drawing2D.GraphicsPath
        r.Reset()
        r.AddRectangle(New RectangleF(tX, tY, tW, tH))

        r.Transform(m)

        g.FillPath(mBackBrush, r)
        m.Dispose()
        m = Nothing
    End Sub

    ''' <summary>
    ''' Paints the item: sx and sy are view-to-model ratios that divide model coordinates, and shift
    ''' offsets only the horizontal position; for example, w 2000 over pW 500 gives sx 4, so mX 400
    ''' is drawn at 100 plus shift.
    ''' </summary>
    Public Overrides Sub DrawControl(ByVal k As Keys, ByRef e As System.Windows.Forms.PaintEventArgs, ByVal w As Single, ByVal h As Single, ByVal pW As Single, ByVal pH As Single, ByVal shift As Single)
        Dim sx As Single = w / pW
        Dim sy As Single = h / pH

        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        e.Graphics.CompositingQuality = Drawing.Drawing2D.CompositingQuality.HighSpeed
        e.Graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

        Dim tW As Single = mWidth / sx
        Dim tH As Single = mHeight / sy
        Dim tX As Single = mX / sx
        Dim tY As Single = mY / sy

        ' A back colour equal to ARGB 0,0,0,0 means no fill; the X passed here is rounded by CInt,
        ' while text and frame use the unrounded value.
        If Not Me.m_backColor.Equals(Color.FromArgb(0, 0, 0, 0)) Then DrawBackColorRotatedAroundCenter(e.Graphics, CInt(tX + shift), tY, tW, tH)

        If Me.m_textString.Length > 0 Then
            DrawTextRotatedAroundCenter(e.Graphics, m_textString, tX + shift, tY, tW, tH, sx)
        Else
            ' An empty string draws a placeholder passed through TRE instead, so an empty item is
            ' still visible.
            DrawTextRotatedAroundCenter(e.Graphics, TRE("Type Your Text Here"), tX + shift, tY, tW, tH, sx)
        End If
        ' The frame and handles are skipped only when the key state is exactly Shift, which leaves
        ' the text and background visible.
        If k <> Keys.Shift Then DrawTemplateRotatedAroundCenter(mPen, e.Graphics, tX + shift, tY, tW, tH)
    End Sub

    ''' <summary>
    ''' Snapshots position, size, rotation, text, font, colour and effect settings into a
    ''' TextProperty, including SuperGloss, which SetTextSettings does not read back.
    ''' </summary>
    Public Overrides Function GetTemplateData() As Object
        Dim data As TextProperty
        data.ID = Me.GetID
        data.PageIndex = Me.PageIndex
        data.Index = Me.Index
        data.X = Me.mX
        data.Y = Me.mY
        data.Width = Me.mWidth
        data.Height = Me.mHeight
        data.RotateAngle = m_rotateAngle

        '//text properties
        data.FontColor = Me.m_fontColor
        data.FontStyles = Me.m_fontStyles
        data.FontUnit = Me.m_fontUnit
        data.FontSize = Me.m_fontSize
        data.FontName = Me.m_fontName
        data.FontHeight = Me.m_fontHeight
        data.TextAlign = Me.m_textAlign
        data.RTL = Me.m_RTL

        data.BackColor = Me.m_backColor

        '// TemplateEffect
        data.EffectsType = Me.m_effectsType
        data.ShadowType = Me.m_shadowType
        data.ShadowColor = Me.m_shadowColor

        data.SuperGloss = Me.m_superGloss

        data.TextString = Me.m_textString
        Return data
    End Function

    Public Sub Undo()
    End Sub

    Public Sub Redo()
    End Sub

    Public Overrides Sub TemplateMakeSameSize(ByVal a As TemplatesMakeSameSize, ByVal w As Single, ByVal h As Single)
        MyBase.TemplateMakeSameSize(a, w, h)
    End Sub

    Public Overrides Sub TemplateProportion(ByVal py As Single, ByVal px As Single)
        MyBase.TemplateProportion(py, px)
    End Sub

    Public Overrides Sub TemplateSizeOffset(ByVal dx As Single, ByVal dy As Single, ByVal dw As Single, ByVal dh As Single, ByVal rightLimit As Single, ByVal leftLimit As Single, ByVal prop As Boolean)
        MyBase.TemplateSizeOffset(dx, dy, dw, dh, rightLimit, leftLimit, prop)
    End Sub

    Public Sub SetEffectsType(ByVal effectType As Integer, ByVal shapeType As Integer)
        ' An effectType of -1 keeps the current effect.
        If effectType <> -1 Then m_effectsType = effectType


        RefreshEffects()
    End Sub

    Public Function GetEffectsType() As TemplateEffectsType
        ' Returns the stored integer, converted to TemplateEffectsType under Option Strict Off.
        Return m_effectsType
    End Function

    Public Sub SetShadowType(ByVal shadowType As TemplatesShadow)
        ' Unlike SetShadowColor, this applies even to an item with Index 0.
        m_shadowType = shadowType

    End Sub

    Public Function GetShadowType() As TemplatesShadow
        Return m_shadowType

    End Function

    Private Sub SetShadow(ByVal shadowType As TemplatesShadow)
        If Me.Index = 0 Then Exit Sub
    End Sub

    Public Sub SetShadowColor(ByVal c As Color)
        ' Items with Index 0 ignore the call; when a shadow is active, the cached shadow bitmap is
        ' released after the colour changes.
        If Index = 0 Then Exit Sub
        m_shadowColor = c
        If m_shadowType <> TemplatesShadow.None Then
            If Not m_shadowBMP Is Nothing Then
                m_shadowBMP.Dispose()
                m_shadowBMP = Nothing
            End If
        End If
    End Sub

    Public Sub RefreshEffects()
    End Sub

    ''' <summary>
    ''' Copies the same fields as the constructor except SuperGloss, and calls UpdateTextSettings
    ''' after the RTL and alignment fields are set, because it reads them.
    ''' </summary>
    Public Sub SetTextSettings(ByVal tp As TextProperty)
        m_RTL = tp.RTL
        m_shadowType = tp.ShadowType
        m_shadowColor = tp.ShadowColor
        FontColor = tp.FontColor
        m_fontStyles = tp.FontStyles
        m_fontUnit = tp.FontUnit
        m_fontSize = tp.FontSize
        m_fontName = tp.FontName
        m_fontHeight = tp.FontHeight
        m_textAlign = tp.TextAlign
        m_effectsType = tp.EffectsType
        UpdateTextSettings()

        SetBackColor(tp.BackColor)

        m_rotateAngle = tp.RotateAngle

        Me.TextString = tp.TextString
    End Sub

    Public Sub UpdateTextSettings()
        ' Rebuilds stringFormat from m_RTL and m_textAlign; On Error Resume Next means any failing
        ' assignment is skipped without raising.
        On Error Resume Next

        'RTL Translate
        If m_RTL <> 0 Then
            ' Both branches keep the existing flags and add FitBlackBox; only the right-to-left
            ' bit is switched on or off.
            stringFormat.FormatFlags = (stringFormat.FormatFlags Or StringFormatFlags.FitBlackBox Or StringFormatFlags.DirectionRightToLeft)
        Else
            stringFormat.FormatFlags = (stringFormat.FormatFlags And (Not StringFormatFlags.DirectionRightToLeft)) Or StringFormatFlags.FitBlackBox
        End If


        ' The vertical part of the ContentAlignment maps to LineAlignment and the horizontal part
        ' to Alignment, with Top and Left as Near, Middle and Center as Center, and Bottom and
        ' Right as Far; BottomLeft gives Far and Near, and a value not listed leaves the previous
        ' alignment unchanged.
        Select Case m_textAlign
            Case ContentAlignment.BottomCenter
                stringFormat.LineAlignment = StringAlignment.Far
                stringFormat.Alignment = StringAlignment.Center
            Case ContentAlignment.BottomLeft
                stringFormat.LineAlignment = StringAlignment.Far
                stringFormat.Alignment = StringAlignment.Near
            Case ContentAlignment.BottomRight
                stringFormat.LineAlignment = StringAlignment.Far
                stringFormat.Alignment = StringAlignment.Far
            Case ContentAlignment.MiddleCenter
                stringFormat.LineAlignment = StringAlignment.Center
                stringFormat.Alignment = StringAlignment.Center
            Case ContentAlignment.MiddleLeft
                stringFormat.LineAlignment = StringAlignment.Center
                stringFormat.Alignment = StringAlignment.Near
            Case ContentAlignment.MiddleRight
                stringFormat.LineAlignment = StringAlignment.Center
                stringFormat.Alignment = StringAlignment.Far
            Case ContentAlignment.TopCenter
                stringFormat.LineAlignment = StringAlignment.Near
                stringFormat.Alignment = StringAlignment.Center
            Case ContentAlignment.TopLeft
                stringFormat.LineAlignment = StringAlignment.Near
                stringFormat.Alignment = StringAlignment.Near
            Case ContentAlignment.TopRight
                stringFormat.LineAlignment = StringAlignment.Near
                stringFormat.Alignment = StringAlignment.Far
        End Select

    End Sub
End Class
