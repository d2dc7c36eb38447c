''' <summary>
''' Represents PageSimpleControl
''' </summary>
Public MustInherit Class PageSimpleControl

#Region " Field Members "

    ''' <summary>
    ''' Element kind fixed at construction and only read back through GetID.
    ''' </summary>
    Private ID As PageElementsType
    Private m_lockProportionType As TemplatesLockProportion = TemplatesLockProportion.None
    ''' <summary>
    ''' Height-to-width ratio captured when a proportion lock is set and after TemplateProportion
    ''' reshapes the element.
    ''' </summary>
    Private lockProportionScale As Single = 1
    Private m_lockType As TemplatesLock = TemplatesLock.None
    ''' <summary>
    ''' Index 0 marks the element that SetAlbumSize stretches to the full album; the move and resize
    ''' methods refuse to act on it.
    ''' </summary>
    Private m_index As Integer = 0
    Private m_pageIndex As Integer = 0
    ''' <summary>
    ''' Album size defaults to 1 until SetAlbumSize runs; albumHeight is the lower edge that both
    ''' Test methods check against.
    ''' </summary>
    Private albumWidth As Single = 1
    Private albumHeight As Single = 1

    Protected m_selected As Boolean = False
    Protected m_backColor As Color = Color.FromArgb(0, 0, 0, 0)
    Protected m_superGloss As Boolean = False

    Protected mBackBrush As Brush = Brushes.White
    Protected m_rotateAngle As Single = 0
    Protected rotateManualFlag As Boolean = False

    ''' <summary>
    ''' Position and size describe the unrotated box; m_rotateAngle is applied about its centre when
    ''' corners are placed in TemplateSizeOffset.
    ''' </summary>
    Protected mX As Single, mY As Single, mWidth As Single, mHeight As Single

#End Region


    Public Sub New(ByVal _ID As PageElementsType, ByVal _placeToPage As Integer, ByVal _index As Integer, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single)
        Me.ID = _ID
        Me.m_index = _index
        Me.m_pageIndex = _placeToPage
        Me.mX = x
        Me.mY = y
        Me.mWidth = w
        Me.mHeight = h
    End Sub

    ''' <summary>
    ''' Each concrete element renders itself here; the base class only keeps geometry, lock,
    ''' selection and colour state.
    ''' </summary>
    Public MustOverride Sub DrawControl(ByVal k As Keys, ByRef e As System.Windows.Forms.PaintEventArgs, ByVal w As Single, ByVal h As Single, ByVal pW As Single, ByVal pH As Single, ByVal shift As Single)

    Public MustOverride Function GetTemplateData() As Object

    Public Function GetID() As PageElementsType
        Return ID
    End Function

    ''' <summary>
    ''' For the index-0 element this also overwrites its size, so it always covers the whole album
    ''' after the album is resized.
    ''' </summary>
    Public Sub SetAlbumSize(ByVal w As Single, ByVal h As Single)
        Me.albumWidth = w
        Me.albumHeight = h
        If Me.m_index = 0 Then
            Me.mWidth = w
            Me.mHeight = h
        End If
    End Sub

    Public Property Index() As Integer
        Get
            Return m_index
        End Get
        Set(ByVal value As Integer)
            m_index = value
        End Set
    End Property

    Public Property PageIndex() As Integer
        Get
            Return m_pageIndex
        End Get
        Set(ByVal value As Integer)
            m_pageIndex = value
        End Set
    End Property

    Public Property Left() As Single
        Get
            Return Me.mX
        End Get
        Set(ByVal value As Single)
            Me.mX = value
        End Set
    End Property

    Public Property Top() As Single
        Get
            Return Me.mY
        End Get
        Set(ByVal value As Single)
            Me.mY = value
        End Set
    End Property

    Public Property Width() As Single
        Get
            Return Me.mWidth
        End Get
        Set(ByVal value As Single)
            Me.mWidth = value
        End Set
    End Property

    Public Property Height() As Single
        Get
            Return Me.mHeight
        End Get
        Set(ByVal value As Single)
            Me.mHeight = value
        End Set
    End Property

    Public Function GetSize() As SizeF
        Dim v As New SizeF(mWidth, mHeight)

        Return v
    End Function

    Public Function GetRectangle() As RectangleF
        Dim v As New RectangleF(mX, mY, mWidth, mHeight)

        Return v
    End Function

    Public ReadOnly Property GetRotateAngle() As Single
        Get
            Return m_rotateAngle
        End Get
    End Property

    Public Sub CancelRotate()
        rotateManualFlag = False
    End Sub

    Public Function IsSelected() As Boolean
        Return m_selected
    End Function

    Public Sub Selected(ByVal s As Boolean)
        m_selected = s
    End Sub

    Public Sub SetBackColor(ByVal c As Color)
        m_backColor = c
        ' A new brush is built on each call so mBackBrush keeps the same colour as m_backColor.
        mBackBrush = New SolidBrush(m_backColor)
    End Sub

    Public Function GetBackColor() As Color
        Return m_backColor
    End Function

    Public Sub SetSuperGloss(ByVal flag As Boolean)
        m_superGloss = flag
    End Sub

    Public Function IsSuperGloss() As Boolean
        Return m_superGloss
    End Function

    Public Sub SetLockProportionType(ByVal lockProportionType As TemplatesLockProportion)
        m_lockProportionType = lockProportionType
        ' Single division does not throw, so a zero width gives an infinite or NaN ratio; for
        ' example, 200 by 100 gives 0.5.
        lockProportionScale = mHeight / mWidth
    End Sub

    Public Function GetLockProportionType() As TemplatesLockProportion
        Return m_lockProportionType
    End Function

    ''' <summary>
    ''' None and All replace the whole state, and any other flag is toggled, e.g. from None passing
    ''' flag X gives X, and passing X again gives None.
    ''' </summary>
    Public Sub SetLockType(ByVal lockType As TemplatesLock)
        If lockType = TemplatesLock.None Then
            m_lockType = TemplatesLock.None
        ElseIf lockType = TemplatesLock.All Then
            m_lockType = TemplatesLock.All
        Else
            ' None and All do not combine with single flags, so toggling starts from an empty set
            ' when either is current.
            If m_lockType = TemplatesLock.None Then
                m_lockType = 0
            End If

            If m_lockType = TemplatesLock.All Then
                m_lockType = 0
            End If

            If (m_lockType And lockType) <> 0 Then
                m_lockType = m_lockType And Not lockType
            Else
                m_lockType = m_lockType Or lockType
            End If
            ' An empty flag set is stored as None, so callers can compare against None rather than
            ' zero.
            If m_lockType = 0 Then
                m_lockType = TemplatesLock.None
            End If
        End If
    End Sub

    Public Function GetLockType() As TemplatesLock
        Return m_lockType
    End Function

    Public Sub TemplateAlign(ByVal a As TemplatesAlignment, ByVal dx As Single, ByVal dy As Single)
        ' Any bit shared with All blocks alignment, as it also blocks sizing, spacing, moving and
        ' rotating below.
        If (m_lockType And TemplatesLock.All) <> 0 Then Exit Sub

        Select Case a
            ' dx and dy are the reference lines to align to; e.g. Rights with dx = 500 and width
            ' 120 sets mX to 380, so the right edge lands on 500.
            Case TemplatesAlignment.Rights
                Me.mX = dx - Me.mWidth
                Exit Select
            Case TemplatesAlignment.Centers
                Me.mX = dx - Me.mWidth / 2
                Exit Select
            Case TemplatesAlignment.Lefts
                Me.mX = dx
                Exit Select
            Case TemplatesAlignment.Tops
                Me.mY = dy
                Exit Select
            Case TemplatesAlignment.Middles
                Me.mY = dy - Me.mHeight / 2
                Exit Select
            Case TemplatesAlignment.Bottoms
                Me.mY = dy - Me.mHeight
                Exit Select
            Case TemplatesAlignment.Midst
                Me.mX = dx - Me.mWidth / 2
                Me.mY = dy - Me.mHeight / 2
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Fill and Both set the same width and height here; derived classes may override this to treat
    ''' them differently.
    ''' </summary>
    Public Overridable Sub TemplateMakeSameSize(ByVal a As TemplatesMakeSameSize, ByVal w As Single, ByVal h As Single)
        If (m_lockType And TemplatesLock.All) <> 0 Then Exit Sub

        Select Case a
            Case TemplatesMakeSameSize.Width
                Me.mWidth = w
                Exit Select
            Case TemplatesMakeSameSize.Height
                Me.mHeight = h
                Exit Select
            Case TemplatesMakeSameSize.Both
                Me.mWidth = w
                Me.mHeight = h
                Exit Select
            Case TemplatesMakeSameSize.Fill
                Me.mWidth = w
                Me.mHeight = h
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' The caller computes the final left position s for every spacing mode, so each case only
    ''' assigns it.
    ''' </summary>
    Public Sub TemplatesHorizontalSpacing(ByVal a As TemplatesSpacing, ByVal s As Single)
        If (Me.m_lockType And TemplatesLock.All) <> 0 Then
            Return
        End If
        Select Case a
            Case TemplatesSpacing.Equal
                Me.mX = s
                Exit Select
            Case TemplatesSpacing.Increase
                Me.mX = s
                Exit Select
            Case TemplatesSpacing.Decrease
                Me.mX = s
                Exit Select
            Case TemplatesSpacing.Remove
                Me.mX = s
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Same as the horizontal version but sets the top position.
    ''' </summary>
    Public Sub TemplatesVerticalSpacing(ByVal a As TemplatesSpacing, ByVal s As Single)
        If (Me.m_lockType And TemplatesLock.All) <> 0 Then
            Return
        End If
        Select Case a
            Case TemplatesSpacing.Equal
                Me.mY = s
                Exit Select
            Case TemplatesSpacing.Increase
                Me.mY = s
                Exit Select
            Case TemplatesSpacing.Decrease
                Me.mY = s
                Exit Select
            Case TemplatesSpacing.Remove
                Me.mY = s
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Reshapes the box to the ratio px:py, with px across and py down. For example, with px = 4,
    ''' py = 3 and a 200 by 100 box, the height becomes 150. With a 100 by 200 box, the height
    ''' becomes 100 and the width about 133.3.
    ''' </summary>
    Public Overridable Sub TemplateProportion(ByVal py As Single, ByVal px As Single)
        If (m_lockType And TemplatesLock.All) <> 0 Then Exit Sub

        If px > py Then
            If Me.mWidth > Me.mHeight Then
                Me.mHeight = Me.mWidth * (py / px)
            Else
                Me.mHeight = Me.mWidth
                Me.mWidth = Me.mHeight * (px / py)
            End If
        Else
            If Me.mWidth > Me.mHeight Then
                Me.mWidth = Me.mHeight
                Me.mHeight = Me.mWidth * (py / px)
            Else
                Me.mWidth = Me.mHeight * (px / py)
            End If
        End If
        ' The ratio is stored again so it matches the reshaped box.
        lockProportionScale = mHeight / mWidth
    End Sub

    ''' <summary>
    ''' Applies the offset without clamping, so TemplateLocateOffsetTest should trim dx and dy
    ''' first.
    ''' </summary>
    Public Sub TemplateLocateOffset(ByVal dx As Single, ByVal dy As Single, ByVal rightLimit As Single, ByVal leftLimit As Single, ByVal sx As Single, ByVal sy As Single)
        If m_index = 0 Then Return
        If (m_lockType And TemplatesLock.All) <> 0 Then Exit Sub

        Me.mX += dx
        Me.mY += dy
    End Sub

    ''' <summary>
    ''' Zeroes each axis of the proposed move on its own if it would cross leftLimit or rightLimit,
    ''' the top at 0, or albumHeight. For example, with mX = 10, dx = -15 and leftLimit 0, dx
    ''' becomes 0 while dy is kept.
    ''' </summary>
    Public Sub TemplateLocateOffsetTest(ByRef dx As Single, ByRef dy As Single, ByVal rightLimit As Single, ByVal leftLimit As Single)
        If m_index = 0 Then
            dx = 0
            dy = 0
        ElseIf (m_lockType And TemplatesLock.All) <> 0 Then
            dx = 0
            dy = 0
        Else
            If Me.mX + dx < leftLimit Then
                dx = 0
            End If
            If Me.mY + dy < 0 Then
                dy = 0
            End If
            If Me.mX + Me.mWidth + dx > rightLimit Then
                dx = 0
            End If
            If Me.mY + Me.mHeight + dy > albumHeight Then
                dy = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resizes while keeping the corner opposite the dragged handle fixed on screen, even when the
    ''' element is rotated.
    ''' </summary>
    Public Overridable Sub TemplateSizeOffset(ByVal dx As Single, ByVal dy As Single, ByVal dw As Single, ByVal dh As Single, ByVal rightLimit As Single, ByVal leftLimit As Single, ByVal prop As Boolean)
        If m_index = 0 Then Return
        If (m_lockType And TemplatesLock.All) <> 0 Then Exit Sub

        ' Static objects are shared by every instance and call, so the matrix is Reset after each
        ' use; RotateAt would otherwise add to the previous rotation.
        Static m As New Drawing2D.Matrix
        Static p0(0) As PointF
        Static p1(0) As PointF

        ' The signs of dx and dy pick the anchor corner. With no shift it is the top-left, so the
        ' bottom-right is dragged. With both shifted it is the bottom-right. With only dy shifted
        ' it is the bottom-left, and with only dx shifted it is the top-right.
        If Math.Abs(dx) = 0 AndAlso Math.Abs(dy) = 0 Then
            p0(0).X = mX
            p0(0).Y = mY
        ElseIf Math.Abs(dx) <> 0 AndAlso Math.Abs(dy) <> 0 Then
            p0(0).X = mX + mWidth
            p0(0).Y = mY + mHeight
        ElseIf Math.Abs(dx) = 0 AndAlso Math.Abs(dy) <> 0 Then
            p0(0).X = mX
            p0(0).Y = mY + mHeight
        Else
            p0(0).X = mX + mWidth
            p0(0).Y = mY
        End If
        ' Puts the anchor's on-screen position under the old centre before the size changes.
        m.RotateAt(m_rotateAngle, New PointF(mX + mWidth / 2, mY + mHeight / 2))
        m.TransformPoints(p0)
        m.Reset()

        mX += dx
        mY += dy
        mWidth += dw
        mHeight += dh

        ' The same corner is located again under the new size and centre.
        If Math.Abs(dx) = 0 AndAlso Math.Abs(dy) = 0 Then
            p1(0).X = mX
            p1(0).Y = mY
        ElseIf Math.Abs(dx) <> 0 AndAlso Math.Abs(dy) <> 0 Then
            p1(0).X = mX + mWidth
            p1(0).Y = mY + mHeight
        ElseIf Math.Abs(dx) = 0 AndAlso Math.Abs(dy) <> 0 Then
            p1(0).X = mX
            p1(0).Y = mY + mHeight
        Else
            p1(0).X = mX + mWidth
            p1(0).Y = mY
        End If
        m.RotateAt(m_rotateAngle, New PointF(mX + mWidth / 2, mY + mHeight / 2))
        m.TransformPoints(p1)
        ' Shifting by the anchor's on-screen drift cancels the centre moving under rotation. At
        ' angle 0 with dx = -10 and dw = 10 the drift is 0.
        mX += p0(0).X - p1(0).X
        mY += p0(0).Y - p1(0).Y
        m.Reset()
    End Sub

    ''' <summary>
    ''' Works like TemplateLocateOffsetTest, but zeroes position and size on an axis together, so a
    ''' rejected edge drag cannot turn into a plain move.
    ''' </summary>
    Public Sub TemplateSizeOffsetTest(ByRef dx As Single, ByRef dy As Single, ByRef dw As Single, ByRef dh As Single, ByVal rightLimit As Single, ByVal leftLimit As Single)
        If m_index = 0 Then
            dx = 0
            dy = 0
            dw = 0
            dh = 0
        ElseIf (m_lockType And TemplatesLock.All) <> 0 Then
            dx = 0
            dy = 0
            dw = 0
            dh = 0
        Else
            If Me.mX + dx < leftLimit Then
                dx = 0
                dw = 0
            End If
            If Me.mY + dy < 0 Then
                dy = 0
                dh = 0
            End If
            If Me.mX + Me.mWidth + dx + dw > rightLimit Then
                dx = 0
                dw = 0
            End If
            If Me.mY + Me.mHeight + dy + dh > albumHeight Then
                dy = 0
                dh = 0
            End If
            ' Sets a minimum size of 30 on each side. For example, a width of 35 with dw = -10
            ' would give 25, so dx and dw are cleared.
            If Me.mWidth + dw < 30 Then
                dx = 0
                dw = 0
            End If
            If Me.mHeight + dh < 30 Then
                dy = 0
                dh = 0
            End If
        End If
    End Sub

    Public Sub RotateTemplate(ByVal angle As Single)
        If (m_lockType And TemplatesLock.All) <> 0 Then Exit Sub

        m_rotateAngle = angle
        ' Mod keeps the sign, so 370 becomes 10 while -30 stays -30.
        m_rotateAngle = m_rotateAngle Mod 360
    End Sub

    ''' <summary>
    ''' The angle is taken between the vectors from pA to pB and from pA to pC. When the element is
    ''' locked it returns the default 0 and leaves the angle unchanged.
    ''' </summary>
    Public Function RotateTemplateManual(ByVal pA As Point, ByVal pB As Point, ByVal pC As Point, ByVal step45 As Boolean) As Single
        If (m_lockType And TemplatesLock.All) <> 0 Then Exit Function

        Dim v As New PointF(pB.X - pA.X, pB.Y - pA.Y)
        Dim v1 As New PointF(pC.X - pA.X, pC.Y - pA.Y)
        m_rotateAngle = AngleBetweenTwoVectors(v, v1) Mod 360
        If step45 Then
            ' The backslash operator converts the Single to an integer with rounding before
            ' dividing, so 100 becomes 90 and 67.5 rounds to 68, giving 45.
            m_rotateAngle = (m_rotateAngle \ 45) * 45
        End If
        Return m_rotateAngle
    End Function

    ''' <summary>
    ''' A zero-length vector returns 0 so the division below never sees 0.
    ''' </summary>
    Private Function AngleBetweenTwoVectors(ByVal v1 As PointF, ByVal v2 As PointF) As Single
        Dim d As Single = CSng(Math.Sqrt(v1.X * v1.X + v1.Y * v1.Y) * Math.Sqrt(v2.X * v2.X + v2.Y * v2.Y))
        If d = 0 Then
            Return 0
        Else
            Dim x As Single = (v1.X * v2.X + v1.Y * v2.Y) / d
            ' Acos only returns 0 to 180 degrees; for example, v1 = (0, 10) and v2 = (10, 0) give
            ' 90.
            Dim angle As Single = CSng(Math.Acos(x) * 180 / Math.PI)
            ' When v2 lies left of v1 the angle is reflected to 360 minus the angle, which spreads
            ' results over a full turn.
            If v2.X < v1.X Then
                angle = 360 - angle
            End If
            Return angle
        End If
    End Function

End Class
