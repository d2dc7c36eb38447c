' Sets which sides of a drawing surface carry rulers and lays out the ruler strips from the
' Graphics visible clip on every paint. SetRulerType picks the RulerType mode and the isShow flag,
' and clears the tracked object rectangle. DrawRulers sizes the horizontal and vertical strips and
' calls ZoomGuides when the clip size changes. It then calls DoDrawRulers and DrawGuides, which
' read the layout fields it has just set.
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Partial Module ImageClasses

    Partial Public Class PageRuler
        Public isShow As Boolean
        Private Const RulWidth As Integer = 10
        Private RulType As RulerType = RulerType.None
        ''' <summary>
        ''' Silver at alpha 100, so content under the ruler strips stays visible.
        ''' </summary>
        Private RulCol As Color = Color.FromArgb(100, Color.Silver.R, Color.Silver.G, Color.Silver.B)
        Private m_fontType As Font
        Private mBrush As Brush
        Private objBrush As Brush
        Private mPen As Pen
        Private objPen As Pen
        Private hWidth As Integer
        Private hHeight As Integer
        Private vWidth As Integer
        Private vHeight As Integer
        Private hLeft As Integer
        Private hTop As Integer
        Private vLeft As Integer
        Private vTop As Integer
        Private MouseX As Integer
        Private MouseY As Integer
        Private isDrawNum As Boolean
        Private TickInterVal As Single = 5
        Private Const TickH_s As Integer = 4
        Private Const TickH_b As Integer = 6
        Private prevX As Long
        Private prevY As Long
        ''' <summary>
        ''' Last seen clip size. It starts at 0 x 0, so the first DrawRulers call always reaches
        ''' ZoomGuides.
        ''' </summary>
        Private mClipBounds As New RectangleF
        Private mObjRect As New Rectangle
        Public isShowObjectBorders As Boolean

        Public isShowGuide As Boolean
        Private GuideCol As Color = Color.Blue
        Private VertGuide() As Integer = Nothing
        Private HorzGuide() As Integer = Nothing
        Private VertSelectId As Integer = -1
        Private HorzSelectId As Integer = -1
        Private StickDist As Integer = 3
        Private NearDist As Integer = 6
        Private isMouseDownVert As Boolean
        Private isMouseDownHorz As Boolean
        Public isOnVGuide As Boolean
        Public isOnHGuide As Boolean


        Public Sub New()
            Try
                ' isDrawNum becomes True only if this font is created without an exception.
                m_fontType = New Font(FontFamily.GenericSerif, 8.5, FontStyle.Regular, GraphicsUnit.Pixel, 0)
                isDrawNum = True
            Catch ex As Exception
            End Try
            mBrush = New SolidBrush(RulCol)
            objBrush = New SolidBrush(Color.FromArgb(150, Color.DarkGray.R, Color.DarkGray.G, Color.DarkGray.B))
            mPen = New Pen(GuideCol)
            objPen = New Pen(Color.DimGray)
        End Sub

        Public Sub SetTickInterval(ByVal tick As Single)
            TickInterVal = tick
        End Sub

        Public Sub SetRulerType(ByVal isLeft As Boolean, ByVal isRight As Boolean)
            ' Both sides give DoubleSide, one side gives that side's mode, and neither gives None.
            If isLeft And isRight Then
                RulType = RulerType.DoubleSide
            ElseIf isLeft Then
                RulType = RulerType.LeftSide
            ElseIf isRight Then
                RulType = RulerType.RightSide
            Else
                RulType = RulerType.None
            End If
            If isLeft Or isRight Then
                isShow = True
            Else
                isShow = False
            End If

            ' Empties the object rectangle, so an earlier object highlight does not carry over
            ' into the new mode.
            mObjRect.Width = 0
            mObjRect.Height = 0
            mObjRect.X = 0
            mObjRect.Y = 0
        End Sub

        Public Sub DrawRulers(ByRef g As Graphics)
            ' ZoomGuides runs before mClipBounds is updated, so during that call mClipBounds still
            ' holds the previous clip size.
            If Not mClipBounds.Width = g.VisibleClipBounds.Width Or Not mClipBounds.Height = g.VisibleClipBounds.Height Then
                ZoomGuides(g.VisibleClipBounds)
                mClipBounds.Width = g.VisibleClipBounds.Width
                mClipBounds.Height = g.VisibleClipBounds.Height
            End If

            ' The Single clip width is converted to Integer on assignment, which rounds to the
            ' nearest whole pixel.
            hWidth = g.VisibleClipBounds.Width
            hHeight = RulWidth
            hLeft = 0
            vWidth = RulWidth
            vHeight = g.VisibleClipBounds.Height
            vLeft = 0

            If RulType = RulerType.DoubleSide Then
                DoDrawRulers(g)
            ElseIf RulType = RulerType.LeftSide Then
                ' Integer /= divides and converts back with rounding. For example, a width of 801
                ' gives 400.5, which becomes 400.
                hWidth /= 2
                DoDrawRulers(g)
            ElseIf RulType = RulerType.RightSide Then
                ' The horizontal strip takes the right half, and the vertical strip moves to its
                ' start. For example, a clip width of 800 gives hWidth, hLeft and vLeft all equal
                ' to 400.
                hWidth /= 2
                hLeft = hWidth
                vLeft = hWidth
                DoDrawRulers(g)
            End If

            ' Guides are drawn after the rulers, so they appear on top of them.
            If isShowGuide Then DrawGuides(g)
        End Sub

    End Class
End Module
