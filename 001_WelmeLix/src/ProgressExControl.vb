''' <summary>
''' Progress bar drawn in DrawingColor over BackColor, with the percentage written on it when
''' PercentageMode is Center.
''' </summary>
Public Class ProgressExControl
    Inherits Control

    ''' <summary>
    ''' None hides the percentage text and Center writes it in the middle of the bar; OnPaint draws
    ''' text only for Center.
    ''' </summary>
    Public Enum PercentageDrawingMode
        None
        Center
    End Enum

    ''' <summary>
    ''' The range starts as 0..100 with Value 0, and the Minimum, Maximum and Value setters keep
    ''' m_minimum &lt;= m_value &lt;= m_maximum.
    ''' </summary>
    Private m_minimum As Integer = 0
    Private m_maximum As Integer = 100
    Private m_value As Integer = 0
    Private m_drawingColor As Color = Color.LimeGreen
    Private m_percentageMode As PercentageDrawingMode = PercentageDrawingMode.Center

    Public Sub New()
        ' Double-buffered user painting avoids flicker, and ResizeRedraw repaints on resize so the
        ' bar width follows ClientSize.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property [Step] As Integer = 10

    Public Property Minimum As Integer
        Get
            Return m_minimum
        End Get
        Set(ByVal value As Integer)
            m_minimum = value
            ' This pushes Maximum up so the range never inverts: Minimum = 150 on 0..100 gives
            ' 150..150.
            If m_maximum < value Then m_maximum = value
            ' The current value is clamped again into the new range, which also repaints; in the
            ' example above, 40 becomes 150.
            Me.Value = m_value
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return m_maximum
        End Get
        Set(ByVal value As Integer)
            m_maximum = value
            ' Minimum is pulled down the same way: Maximum = -5 on 0..100 gives -5..-5 and Value
            ' -5.
            If m_minimum > value Then m_minimum = value
            Me.Value = m_value
        End Set
    End Property

    ' Kept within Minimum..Maximum.
    Public Property Value As Integer
        Get
            Return m_value
        End Get
        Set(ByVal value As Integer)
            ' Clamped first up to Minimum and then down to Maximum, so 120 on 0..100 is stored as
            ' 100.
            m_value = Math.Min(Math.Max(value, m_minimum), m_maximum)
            Invalidate()
        End Set
    End Property

    Public Property DrawingColor As Color
        Get
            Return m_drawingColor
        End Get
        Set(ByVal value As Color)
            m_drawingColor = value
            Invalidate()
        End Set
    End Property

    Public Property PercentageMode As PercentageDrawingMode
        Get
            Return m_percentageMode
        End Get
        Set(ByVal value As PercentageDrawingMode)
            m_percentageMode = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(BackColor)
        Dim percent As Integer = 0
        ' The percentage is floored: Value 2 on 0..3 gives 66. An empty range (Minimum = Maximum)
        ' stays at 0% and avoids dividing by zero.
        If m_maximum > m_minimum Then percent = CInt(Math.Floor(100.0 * (m_value - m_minimum) / (m_maximum - m_minimum)))
        Using br As New SolidBrush(m_drawingColor)
            ' VB's / divides in floating point and CInt then rounds, so a 150-pixel-wide control
            ' at 66% fills 99 pixels.
            g.FillRectangle(br, 0, 0, CInt(ClientSize.Width * percent / 100), ClientSize.Height)
        End Using
        ' The border is drawn after the fill so the bar never covers it, and the text comes last
        ' so it sits on top of both.
        ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        If m_percentageMode = PercentageDrawingMode.Center Then
            TextRenderer.DrawText(g, percent & "%", Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
        MyBase.OnPaint(e)
    End Sub

End Class
