' SplitFrame is a PictureBox nested in ImageSplitForm that draws one template outline (rectangle,
' oval or rounded rectangle, optionally rotated) into its own bitmap, with four small corner boxes
' as handles and a right-click menu. The constructor stores the template property, builds the
' children, then calls LocateComponent, which also runs on every resize to place the corners and
' redraw through DrawMyTemplateFrm. The drawing reads the property's RotateAngle, Width, Height
' and ShapeType, and the frame's selection flag.
Imports System.Drawing.Drawing2D
Imports MySql.Data.MySqlClient
Imports System.Runtime.Serialization.Formatters.Binary
Imports Ionic.Zip


Partial Public Class ImageSplitForm
    Inherits System.Windows.Forms.Form


    Partial Private Class SplitFrame
        Inherits PictureBox

        Public Event FrameMouseUp As FrameMouseUpEventHandler
        Public Event FrameMouseMove As FrameMouseMoveEventHandler
        Public Event FrameSlctMouseDown As FrameSlctMouseDownEventHandler
        Public Event FrameSlctMouseMove As FrameSlctMouseMoveEventHandler
        Public Event FrameSlctMouseUp As FrameSlctMouseUpEventHandler

#Region "Create Object Region"


#End Region

        ''' <summary>
        ''' mProperty, CornerSize and CornerColor are set before LocateComponent because it, and the
        ''' DrawMyTemplateFrm call it makes, read all three.
        ''' </summary>
        Public Sub New(ByVal _Property As TemplateProperty)
            MyBase.new()
            mProperty = _Property
            InitializeComponent()
            LineWidth = 1
            CornerSize = 8
            CornerColor = Color.SlateBlue
            LocateComponent()
            ' Handles start hidden; SetAllCornersVisible shows them again.
            SetAllCornersUnvisible()
        End Sub
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.pbTLCorner = New System.Windows.Forms.PictureBox()
            Me.pbTRCorner = New System.Windows.Forms.PictureBox()
            Me.pbBLCorner = New System.Windows.Forms.PictureBox()
            Me.pbBRCorner = New System.Windows.Forms.PictureBox()
            Me.ContextMenuSplitFrm = New System.Windows.Forms.ContextMenu()
            Me.MenuItem1 = New System.Windows.Forms.MenuItem()
            Me.MenuItem2 = New System.Windows.Forms.MenuItem()
            Me.MenuItem3 = New System.Windows.Forms.MenuItem()
            Me.MenuItem4 = New System.Windows.Forms.MenuItem()
            Me.MenuItem5 = New System.Windows.Forms.MenuItem()
            Me.MenuItem6 = New System.Windows.Forms.MenuItem()
            Me.MenuItem7 = New System.Windows.Forms.MenuItem()
            Me.MenuItem8 = New System.Windows.Forms.MenuItem()
            Me.MenuItem9 = New System.Windows.Forms.MenuItem()
            Me.SuspendLayout()
            '
            'pbTLCorner
            '
            Me.pbTLCorner.Name = "pbTLCorner"
            Me.pbTLCorner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            '
            'pbTRCorner
            '
            Me.pbTRCorner.Name = "pbTRCorner"
            Me.pbTRCorner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            '
            'pbBLCorner
            '
            Me.pbBLCorner.Name = "pbBLCorner"
            Me.pbBLCorner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            '
            'pbBRCorner
            '
            Me.pbBRCorner.Name = "pbBRCorner"
            Me.pbBRCorner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            '
            'ContextMenuSplitFrm
            '
            Me.ContextMenuSplitFrm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem7, Me.MenuItem8, Me.MenuItem9})
            Me.ContextMenuSplitFrm.RightToLeft = System.Windows.Forms.RightToLeft.No
            '
            'MenuItem1
            '
            Me.MenuItem1.Index = 0
            Me.MenuItem1.Text = "Separate"
            '
            'MenuItem2
            '
            Me.MenuItem2.Index = 1
            Me.MenuItem2.Text = "Join"
            Me.MenuItem2.Enabled = False
            '
            'MenuItem3
            '
            Me.MenuItem3.Index = 2
            Me.MenuItem3.Text = "Delete"
            '
            'MenuItem4
            '
            Me.MenuItem4.Index = 3
            Me.MenuItem4.Text = "Select"
            '
            'MenuItem5
            '
            Me.MenuItem5.Index = 4
            Me.MenuItem5.Text = "Unselect"
            Me.MenuItem5.Enabled = False
            '
            'MenuItem6
            '
            Me.MenuItem6.Index = 5
            Me.MenuItem6.Text = "Select Row"
            '
            'MenuItem7
            '
            Me.MenuItem7.Index = 6
            Me.MenuItem7.Text = "Select Column"
            '
            'MenuItem8
            '
            Me.MenuItem8.Index = 7
            Me.MenuItem8.Text = "Unselect All"
            Me.MenuItem8.Enabled = False
            '
            'MenuItem9
            '
            Me.MenuItem9.Index = 8
            Me.MenuItem9.Text = "Delete All Selected"
            Me.MenuItem9.Enabled = False
            '
            'SplitFrameUC
            '
            Me.BackColor = System.Drawing.Color.Transparent

            Me.ContextMenu = Me.ContextMenuSplitFrm
            Me.Controls.Add(Me.pbTLCorner)
            Me.Controls.Add(Me.pbTRCorner)
            Me.Controls.Add(Me.pbBLCorner)
            Me.Controls.Add(Me.pbBRCorner)
            Me.pbTLCorner.BringToFront()
            Me.pbTRCorner.BringToFront()
            Me.pbBLCorner.BringToFront()
            Me.pbBRCorner.BringToFront()
            Me.Name = "SplitFrameUC"
            Me.BringToFront()

            Me.ResumeLayout(False)

        End Sub

        ''' <summary>
        ''' Redrawing on every resize keeps the handles in the corners and the bitmap the same size
        ''' as the control.
        ''' </summary>
        Private Sub clsSplitFrame_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
            LocateComponent()
        End Sub

#Region "New Frame"
        Private Sub LocateComponent()

            pbTLCorner.Top = 0
            pbTLCorner.Left = 0
            pbTLCorner.Size = New System.Drawing.Size(CornerSize, CornerSize)
            pbTLCorner.BackColor = CornerColor

            pbTRCorner.Size = New System.Drawing.Size(CornerSize, CornerSize)
            pbTRCorner.Top = 0
            ' The right and bottom handles are offset by their own size; with Width 100 and
            ' CornerSize 8, Left becomes 92.
            pbTRCorner.Left = Me.Width - pbTRCorner.Width
            pbTRCorner.BackColor = CornerColor

            pbBLCorner.Size = New System.Drawing.Size(CornerSize, CornerSize)
            pbBLCorner.Top = Me.Height - pbBLCorner.Height
            pbBLCorner.Left = 0
            pbBLCorner.BackColor = CornerColor

            pbBRCorner.Size = New System.Drawing.Size(CornerSize, CornerSize)
            pbBRCorner.Top = Me.Height - pbBRCorner.Height
            pbBRCorner.Left = Me.Width - pbBRCorner.Width
            pbBRCorner.BackColor = CornerColor

            Me.BringToFront()
            DrawMyTemplateFrm()
        End Sub
        Private Sub DrawMyTemplateFrm()
            ' Clears any clipping region left from an earlier draw before the outline is rebuilt.
            Me.Region = Nothing

            Dim rRadio As Single
            Dim r As Single
            Dim hRadio As Single
            Dim H As Single
            Dim OffsetX As Single
            Dim OffsetY As Single

            ' Rotates the template rectangle, measures its bounding box and scales the unrotated
            ' shape so that, once rotated, it fills the control. For a 100x50 template at 90
            ' degrees in a 50x100 control, both ratios are 1, r=100, H=50, OffsetX=-25 and
            ' OffsetY=25.
            If mProperty.RotateAngle <> 0 Then
                Dim TransMatrix As New Matrix
                TransMatrix.RotateAt(mProperty.RotateAngle, New PointF(mProperty.Width / 2, mProperty.Height / 2))

                Dim ShapeGraph As New Drawing2D.GraphicsPath
                Dim ShapeRect As New Rectangle(0, 0, CInt(mProperty.Width), CInt(mProperty.Height))
                ShapeGraph.AddRectangle(ShapeRect)
                ShapeGraph.Transform(TransMatrix)
                rRadio = Me.Width / ShapeGraph.GetBounds.Width
                hRadio = Me.Height / ShapeGraph.GetBounds.Height
                r = mProperty.Width * rRadio
                H = mProperty.Height * hRadio
                OffsetX = (Me.Width - r) / 2
                OffsetY = (Me.Height - H) / 2

                TransMatrix.Dispose()
                TransMatrix = Nothing
                ShapeGraph.Dispose()
                ShapeGraph = Nothing
                ShapeRect = New Rectangle
            Else
                ' Width-1 and Height-1 keep the right and bottom edges of the outline inside the
                ' bitmap.
                r = Me.Width - 1
                H = Me.Height - 1
                OffsetX = 0
                OffsetY = 0
            End If

            ' The previous bitmap is disposed before a new one of the current size replaces it.
            If Not Me.Image Is Nothing Then
                Me.Image.Dispose()
            End If
            Me.Image = New Bitmap(Me.Width, Me.Height)
            Dim DrawRect As New RectangleF(OffsetX, OffsetY, r, H)

            Dim g As Graphics = Graphics.FromImage(Me.Image)

            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            g.CompositingQuality = CompositingQuality.HighSpeed


            ' The offsets center DrawRect, so this pivot equals the control's center and the
            ' rotated shape stays centered.
            Dim TransMtx As New Matrix
            If mProperty.RotateAngle <> 0 Then
                TransMtx.RotateAt(mProperty.RotateAngle, New PointF(DrawRect.Left + DrawRect.Width / 2, DrawRect.Top + DrawRect.Height / 2))
                g.Transform = TransMtx
            End If


            ' The dash color shows the selection state: blue-violet when selected, yellow
            ' otherwise.
            Dim PenColor As Color = IIf(Me.ifSelected, Color.BlueViolet, Color.Yellow)
            Dim mPen As New Pen(PenColor, 3)
            mPen.DashStyle = DashStyle.Dash
            mPen.DashCap = DashCap.Round
            Dim MyPen As New Pen(Color.Black, 2)
            Dim GraphPath As New Drawing2D.GraphicsPath
            Select Case mProperty.ShapeType
                Case TemplatesShape.Rectangle
                    GraphPath.AddRectangle(DrawRect)
                Case TemplatesShape.Oval
                    GraphPath.AddEllipse(DrawRect)
                Case TemplatesShape.RoundedRectangle
                    Dim arcSize As Single = 60
                    ' The arc diameter is 60 but is capped at half the shorter side so opposite
                    ' arcs cannot overlap; an 80x200 rectangle gets 40.
                    arcSize = IIf(arcSize > (Math.Min(DrawRect.Width, DrawRect.Height) / 2), Math.Min(DrawRect.Width, DrawRect.Height) / 2, 60)
                    GraphPath.AddArc(DrawRect.Left, DrawRect.Top, arcSize, arcSize, 180, 90)
                    GraphPath.AddArc(DrawRect.Left + DrawRect.Width - arcSize, DrawRect.Top, arcSize, arcSize, 270, 90)
                    GraphPath.AddArc(DrawRect.Left + DrawRect.Width - arcSize, DrawRect.Top + DrawRect.Height - arcSize, arcSize, arcSize, 0, 90)
                    GraphPath.AddArc(DrawRect.Left, DrawRect.Top + DrawRect.Height - arcSize, arcSize, arcSize, 90, 90)
                    GraphPath.CloseFigure()
            End Select

            ' The solid black 2-pixel line is drawn first and the 3-pixel dashed line over it, so
            ' black shows through the dash gaps.
            g.DrawPath(MyPen, GraphPath)
            g.DrawPath(mPen, GraphPath)

            ' Runs only while the left button is not held. It keeps a copy of the outline, fills
            ' the same path solid black on a fresh bitmap, passes that to FrGrndTransparentRegio
            ' with the corner size, then restores the outline copy as the image.
            If Not (Control.MouseButtons = MouseButtons.Left) Then
                Dim bm As Bitmap = CType(Me.Image.Clone, Bitmap)
                g.Dispose()
                Me.Image.Dispose()
                Me.Image = New Bitmap(Me.Width, Me.Height)
                g = Graphics.FromImage(Me.Image)
                g.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                If mProperty.RotateAngle <> 0 Then
                    g.ResetTransform()
                    g.Transform = TransMtx
                End If

                g.FillPath(Brushes.Black, GraphPath)
                ImageFunctions.FrGrndTransparentRegio(Me, CornerSize)
                Me.Image.Dispose()
                ' The clone becomes the displayed image, so it is not disposed here.
                Me.Image = bm
            End If
            ' Releases the graphics, path, pens and matrix created during this draw.
            g.ResetTransform()
            g.Dispose()
            g = Nothing
            GraphPath.Dispose()
            GraphPath = Nothing
            mPen.Dispose()
            mPen = Nothing
            MyPen.Dispose()
            TransMtx.Dispose()
            TransMtx = Nothing
            DrawRect = New RectangleF()
        End Sub
#End Region


        Public Sub SetAllCornersUnvisible()
            pbTLCorner.Visible = False
            pbTRCorner.Visible = False
            pbBLCorner.Visible = False
            pbBRCorner.Visible = False
        End Sub
        ''' <summary>
        ''' Each of the four handles is shown through SetOneCornerVisible, one corner at a time.
        ''' </summary>
        Public Sub SetAllCornersVisible()
            SetOneCornerVisible(Corner.TopLeft)
            SetOneCornerVisible(Corner.TopRight)
            SetOneCornerVisible(Corner.BottomLeft)
            SetOneCornerVisible(Corner.BottomRight)
        End Sub

    End Class

End Class
