' A user control that lets the user rotate and flip the picture in a host PictureBox, handing
' drawing, mouse dragging and the final pixel work to an ImageClasses.Rotation object. Init must
' run first. It clones the bitmap, optionally picks a template, builds the Rotation from the box's
' current image and the panel's back colour, resizes the box and repaints. Angle changes from the
' buttons, the scroll bar and the Rotation's ChangedAngle event all go through txtAngle, whose
' TextChanged handler passes the value on and redraws. Close or RotateApply commits the result
' once, guarded by isApplied.
Option Compare Text
Public Class RotateControl
    Private WithEvents pbPicture As PictureBox
    Private PictureBitMap As Bitmap = Nothing
    Private WithEvents mRotation As ImageClasses.Rotation = Nothing
    Private isApplied As Boolean
    Private TemplatesArray As ArrayList = Nothing
    Private mTemplate As TemplateProperty = Nothing
    Private isDrawTemplates As Boolean
    Public Event InsertImage(ByVal _PictureBitMap As System.Drawing.Bitmap)
    Public Event SetProgressVisible(ByVal MaxVal As Integer)
    Public Event SetProgressUnvisible()
    Public Event GlobalUndo()

    Public Sub Init(ByRef _pbPicture As PictureBox, ByVal pbPictureBckGrnd As Panel, ByRef _PictureBitMap As Bitmap,
        Optional ByVal _Templates As ArrayList = Nothing, Optional _TemplateIndex As Integer = -1)
        ' Setting the text fires txtAngle_TextChanged. On the first Init pbPicture is still
        ' Nothing, so the handler returns before it touches mRotation.
        txtAngle.Text = 0
        pbPicture = _pbPicture
        If Not PictureBitMap Is Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        ' A private clone is kept, so disposing it in Close or on the next Init leaves the
        ' caller's bitmap alone.
        PictureBitMap = _PictureBitMap.Clone
        If _Templates IsNot Nothing And _TemplateIndex >= 0 Then
            TemplatesArray = _Templates
            mTemplate = _Templates.Item(_TemplateIndex)
            ' Templates are handed to the Rotation only when index 0 is chosen.
            isDrawTemplates = _TemplateIndex = 0
        Else
            TemplatesArray = Nothing
            mTemplate = Nothing
        End If
        ' The Rotation works from the image currently shown in the box, not from the cloned
        ' PictureBitMap.
        mRotation = New ImageClasses.Rotation(pbPicture.Image, pbPictureBckGrnd.BackColor)
        If isDrawTemplates Then
            mRotation.AddTemplates(TemplatesArray)
        End If
        LocatePicture(_pbPicture, pbPictureBckGrnd)
        isApplied = False
        DoRedraw()
    End Sub

    Public Sub Close(ByRef _SrcPath As String)

        ' Close before any Init does nothing.
        If mRotation Is Nothing Then Exit Sub
        If isApplied = False Then
            ' An unapplied rotation is committed into the clone and raised through InsertImage.
            ' The bitmap is disposed right after, so handlers that keep it must copy it.
            RotateApply(PictureBitMap, _SrcPath)
            RaiseEvent InsertImage(PictureBitMap)
        End If
        If Not PictureBitMap Is Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        pbPicture = Nothing
        GC.Collect()
    End Sub
    ''' <summary>
    ''' This acts only when the box and panel widths differ. Because the box takes the panel's exact
    ''' size, both centring offsets work out to 0.
    ''' </summary>
    Private Sub LocatePicture(ByRef _pbPicture As PictureBox, pbPictureBckGrnd As Panel)
        If pbPicture.Width <> pbPictureBckGrnd.Width Then
            If pbPicture.Image IsNot Nothing Then
                pbPicture.Image.Dispose()
                pbPicture.Image = Nothing
            End If
            pbPictureBckGrnd.AutoScroll = False
            pbPicture.Width = pbPictureBckGrnd.Width
            pbPicture.Height = pbPictureBckGrnd.Height
            pbPicture.Left = (pbPictureBckGrnd.Width - pbPicture.Width) / 2
            pbPicture.Top = (pbPictureBckGrnd.Height - pbPicture.Height) / 2
            pbPictureBckGrnd.AutoScroll = True
        End If

    End Sub
    ''' <summary>
    ''' This reuses the existing Rotation, so Init must have run first. The box is relocated only
    ''' when it is narrower than the panel.
    ''' </summary>
    Public Sub ResetRotateImage(ByRef _pbPicture As PictureBox, pbPictureBckGrnd As Panel, ByRef _PictureBitMap As Bitmap)
        pbPicture = _pbPicture
        If Not PictureBitMap Is Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        PictureBitMap = _PictureBitMap.Clone
        mRotation.SetRotateImage(pbPicture.Image)
        If pbPicture.Width < pbPictureBckGrnd.Width Then LocatePicture(_pbPicture, pbPictureBckGrnd)
        DoRedraw()
    End Sub

    Public Sub SetActive()
        mRotation.SetActive()

    End Sub

    Public Sub SetNonactive()
        mRotation.SetNonactive(pbPicture.Cursor)
    End Sub

    Private Sub pbPicture_Paint(sender As Object, e As PaintEventArgs) Handles pbPicture.Paint
        If mRotation IsNot Nothing Then mRotation.Draw(e.Graphics, sender)
    End Sub

    Private Sub DoRedraw()
        pbPicture.Invalidate()
        pbPicture.Update()
    End Sub

    Private Sub pbPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseDown
        mRotation.MouseDown(sender, e, pbPicture.Cursor)

    End Sub

    Private Sub pbPicture_MouseUp(sender As Object, e As MouseEventArgs) Handles pbPicture.MouseUp
        mRotation.MouseUp(pbPicture.Cursor)

    End Sub

    Private Sub pbPicture_MouseMove(sender As Object, e As MouseEventArgs) Handles pbPicture.MouseMove
        mRotation.MouseMove(sender, e, pbPicture.Cursor)
    End Sub

    Private Sub cpiTurnLeft_MouseDown() Handles cpiTurnLeft.MouseDown
        ' Adding 360 after the first Mod keeps the result from going negative. For example, 30°
        ' becomes ((30 - 90) Mod 360 + 360) Mod 360 = 300°.
        txtAngle.Text = ((CInt(Val(txtAngle.Text)) - 90) Mod 360 + 360) Mod 360
        cpiTurnLeft.InitLocation(False)
    End Sub

    Private Sub cpiTurnRight_MouseDown() Handles cpiTurnRight.MouseDown
        ' For example, 300° becomes ((300 + 90) Mod 360 + 360) Mod 360 = 30°.
        txtAngle.Text = ((CInt(Val(txtAngle.Text)) + 90) Mod 360 + 360) Mod 360
        cpiTurnRight.InitLocation(False)
    End Sub

    Private Sub cpiTurnOver_MouseDown() Handles cpiTurnOver.MouseDown
        txtAngle.Text = ((CInt(Val(txtAngle.Text)) + 180) Mod 360 + 360) Mod 360
        cpiTurnOver.InitLocation(False)
    End Sub

    Private Sub cpiFlipX_MouseDown() Handles cpiFlipX.MouseDown
        mRotation.Flip(True, False)
        cpiFlipX.InitLocation(False)
        DoRedraw()
    End Sub

    Private Sub cpiFlipY_MouseDown() Handles cpiFlipY.MouseDown
        mRotation.Flip(False, True)
        cpiFlipY.InitLocation(False)
        DoRedraw()
    End Sub


    ''' <summary>
    ''' The bar is inverted and wraps around. NewValue 0 gives 359°, and an overshoot to 360 becomes
    ''' 0, which also gives 359°. An undershoot to -1 becomes 359, which gives 0°.
    ''' </summary>
    Private Sub vsbAngle_Scroll(sender As Object, e As ScrollEventArgs) Handles vsbAngle.Scroll
        If e.NewValue = 360 Then
            e.NewValue = 0
        ElseIf e.NewValue = -1 Then
            e.NewValue = 359
        End If
        txtAngle.Text = 359 - e.NewValue
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Holds the last accepted text of txtAngle, so invalid typing can be reverted.
    ''' </summary>
    Private cy As String
    Private Sub txtAngle_TextChanged(sender As Object, e As EventArgs) Handles txtAngle.TextChanged
        If pbPicture Is Nothing Then Exit Sub
        ' "-" and "" are accepted as intermediate states while typing a negative or new value.
        ' Only numeric text reaches the Rotation. Restoring cy re-enters this handler with text
        ' that passes.
        If IsNumeric(txtAngle.Text) Or txtAngle.Text = "-" Or txtAngle.Text = "" Then
            cy = txtAngle.Text
            If IsNumeric(txtAngle.Text) Then
                mRotation.SetRotateAngle(CInt(txtAngle.Text))
                DoRedraw()
            End If
        Else
            txtAngle.Text = cy
        End If
    End Sub

    ''' <summary>
    ''' When the angle is not a right-angle multiple, _SrcPath is rewritten in place to a .pfx name
    ''' in the same folder. For example, 45° turns C:\a\b.jpg into C:\a\b.pfx. Non-numeric text
    ''' falls back to mRotation.mAngle.
    ''' </summary>
    Public Sub RotateApply(ByRef _PictureBitMap As Bitmap, ByRef _SrcPath As String)
        If isApplied Then Exit Sub
        mRotation.RotateApply(_PictureBitMap)
        Select Case If(IsNumeric(txtAngle.Text), CInt(txtAngle.Text), CInt(mRotation.mAngle))
            Case 0, 90, 180, 270, 360
            Case Else
                _SrcPath = IO.Path.GetDirectoryName(_SrcPath) & "\" & IO.Path.GetFileNameWithoutExtension(_SrcPath) & ".pfx"
        End Select
        isApplied = True
    End Sub

    ''' <summary>
    ''' Angles produced by mouse dragging come back here. Writing them to txtAngle makes TextChanged
    ''' call SetRotateAngle again with the same value.
    ''' </summary>
    Private Sub mRotation_ChangedAngle(_Angle As Integer) Handles mRotation.ChangedAngle
        txtAngle.Text = _Angle
    End Sub

    ''' <summary>
    ''' The first Undo returns a non-zero angle to 0. Once the angle is already 0, the undo is
    ''' passed to the host through GlobalUndo.
    ''' </summary>
    Public Sub Undo()
        If mRotation.mAngle <> 0 Then
            txtAngle.Text = 0
        Else
            RaiseEvent GlobalUndo()
        End If
    End Sub

    Public Sub New()

        ' Этот вызов является обязательным для конструктора форм Windows Form.
        InitializeComponent()
        TranslateAllComponents(Me, ToolTip1)
        ' Добавьте все инициализирующие действия после вызова InitializeComponent().
    End Sub
End Class
