' Keeps its own copy of a bitmap and lays a draggable crop frame over a PictureBox. A crop maps
' the frame from box coordinates to bitmap pixels, rotating first if the frame is rotated, and
' hands the result to the host through InsertImage. The frame's width-to-height ratio comes from a
' template, from the two ratio text boxes, or from the bitmap itself; NoProp turns the ratio off.
' Init must run first, because the mouse handlers and the crop use pbPicture, the bitmap, the undo
' store and the frame without checking them. Every crop saves the bitmap for Undo, and Undo raises
' GlobalUndo once that store is empty.
Option Compare Text
Option Strict Off
Option Explicit On
Public Class CropControl

    Private PictureBitMap As Bitmap = Nothing
    Private PrevPicBitMap As Bitmap = Nothing
    Private mUndo As Undoing
    Private FrameProp As Double
    Private mTemplateProp As Double
    Private NoProp As Boolean
    ''' <summary>
    ''' SetFrame clears this while it writes the suggested ratio into the text boxes, so that
    ''' txtProp_TextChanged does not treat those writes as user input.
    ''' </summary>
    Private isMayChangeProp As Boolean = True
    Private TemplatesArray As ArrayList = Nothing
    Private mTemplate As TemplateProperty = Nothing
    Private isDrawTemplates As Boolean

    Private WithEvents mCropFrame As GraphicFrame = Nothing

    Public Event InsertImage(_PictureBitMap As Bitmap)
    Public Event SetProgressVisible(MaxVal As Int32)
    Public Event SetProgressUnvisible()
    Public Event IncreaseProgressBar()
    Public Event GlobalUndo()

    Private WithEvents pbPicture As PictureBox

    Public Sub Init(ByRef _pbPicture As PictureBox, ByRef _PictureBitMap As Bitmap, Optional ByVal _Templates As ArrayList = Nothing, Optional ByVal _TemplateIndex As Integer = -1)
        pbPicture = _pbPicture
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        ' The control owns this clone and disposes it on reset or Close, and the previous clone is
        ' disposed just above.
        PictureBitMap = CType(_PictureBitMap.Clone(), Bitmap)
        If mUndo IsNot Nothing Then mUndo.Dispose()
        mUndo = New Undoing
        If _Templates IsNot Nothing And _TemplateIndex >= 0 Then
            TemplatesArray = _Templates
            mTemplate = CType(_Templates.Item(_TemplateIndex), TemplateProperty)
            ' Template outlines are drawn only when the template at index 0 is chosen.
            isDrawTemplates = (_TemplateIndex = 0)
            ' For example, a 400x300 template gives a ratio of 1.333.
            mTemplateProp = mTemplate.Width / mTemplate.Height
        Else
            TemplatesArray = Nothing
            mTemplate = Nothing
            mTemplateProp = 0
        End If
        If mCropFrame IsNot Nothing Then
            mCropFrame.Dispose()
            mCropFrame = Nothing
        End If
        mCropFrame = New GraphicFrame
        SetFrameProportion()
    End Sub

    Private Sub SetFrameProportion()
        If mTemplateProp > 0 Then
            FrameProp = mTemplateProp
        Else
            ' Without a template the frame follows the image, so an 800x600 bitmap also gives
            ' 1.333.
            FrameProp = PictureBitMap.Width / PictureBitMap.Height
        End If
        SetFrame(True)
    End Sub

    Public Sub SetFrame(Optional ByVal isSetFrameVisible As Boolean = False)
        If mCropFrame Is Nothing Then Exit Sub
        Dim FrameX As Integer
        Dim FrameY As Integer
        Dim FrameW As Integer
        Dim FrameH As Integer
        Dim TempFloat1, TempFloat2 As Single
        Dim isVisible As Boolean = (mCropFrame.Visible Or isSetFrameVisible)
        ' The frame takes the full width less 2 pixels, and its height follows from the ratio. If
        ' that is too tall, the height is clamped and the width is recomputed. A 302x202 box with
        ' ratio 1.0 gives 300x300, which clamps to 200x200.
        FrameW = pbPicture.Width - 2
        If NoProp Then
            FrameH = pbPicture.Height - 2
        Else
            FrameH = CInt(FrameW / FrameProp)
            If FrameH >= pbPicture.Height Then
                FrameH = pbPicture.Height - 2
                FrameW = CInt(FrameH * FrameProp)
            End If
        End If
        ' Centres the frame, so the 200x200 example gets X = 51 and Y = 1.
        FrameY = CInt((pbPicture.Height - FrameH) / 2)
        FrameX = CInt((pbPicture.Width - FrameW) / 2)
        ' With NoProp set, 0 is passed in place of the ratio.
        If NoProp Then mCropFrame.SetFrame(pbPicture, FrameX, FrameY, FrameW, FrameH, 0, True, isVisible) Else mCropFrame.SetFrame(pbPicture, FrameX, FrameY, FrameW, FrameH, FrameProp, True, isVisible)
        If isDrawTemplates Then mCropFrame.AddTemplates(TemplatesArray)
        If (Not NoProp) AndAlso mTemplateProp > 0 Then
            isMayChangeProp = False
            ' Suggests a ratio pair: 3 for landscape, otherwise 2, with the second number scaled
            ' to match. Ratio 1.5 gives 3 and 2; ratio 0.5 gives 2 and 4.
            TempFloat1 = IIf((mTemplateProp > 1), 3, 2)
            TempFloat2 = CSng(TempFloat1 / mTemplateProp)
            txtProp1.Text = CStr(TempFloat1)
            txtProp2.Text = CStr(TempFloat2)
            isMayChangeProp = True
        End If
    End Sub

    Public Sub Close()
        If mCropFrame IsNot Nothing Then
            mCropFrame.Dispose()
            mCropFrame = Nothing
        End If
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        If PrevPicBitMap IsNot Nothing Then
            PrevPicBitMap.Dispose()
            PrevPicBitMap = Nothing
        End If
        If pbPicture IsNot Nothing Then
            pbPicture.Invalidate()
            pbPicture.Update()
            pbPicture = Nothing
        End If
        If mUndo IsNot Nothing Then
            mUndo.Dispose()
            mUndo = Nothing
        End If
        GC.Collect()
    End Sub

    Public Sub ResetImage(ByRef _PictureBitMap As Bitmap)
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        PictureBitMap = CType(_PictureBitMap.Clone(), Bitmap)
        ' Keeps the frame's current visibility rather than forcing it on.
        SetFrame(mCropFrame.Visible)
    End Sub

    Public Sub SetActive()
        mCropFrame.SetVisible()
    End Sub

    Public Sub SetNonactive()
        mCropFrame.SetUnvisible()
    End Sub

    Private Sub pbPicture_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbPicture.Paint
        Dim gr As Graphics = e.Graphics
        If mCropFrame IsNot Nothing AndAlso mCropFrame.Visible Then mCropFrame.Draw(gr, sender)
    End Sub

    Private Sub mCropFrame_Redraw() Handles mCropFrame.Redraw
        pbPicture.Invalidate()
        pbPicture.Update()
    End Sub

    Private Sub pbPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseDown
        mCropFrame.MouseDown(pbPicture, e, FrameProp, pbPicture.Cursor, True)
    End Sub

    Private Sub pbPicture_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseMove
        mCropFrame.MouseMove(e, pbPicture.Cursor)
    End Sub

    Private Sub pbPicture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseUp
        mCropFrame.MouseUp()
    End Sub

    Private Sub pbPicture_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbPicture.DoubleClick
        ' A double-click crops only when the pointer is inside the frame.
        If mCropFrame.isNowInFrame Then
            FrameCrop()
            pbPicture.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub cpiDefaultProp_MouseDown() Handles cpiDefaultProp.MouseDown
        ' With Option Strict Off, any nonzero ratio counts as True. The text boxes are written
        ' without clearing isMayChangeProp, so TextChanged applies the template ratio to the frame
        ' again.
        If mTemplateProp Then
            Dim TempFloat1 As Single = IIf((mTemplateProp > 1), 3, 2)
            Dim TempFloat2 As Single = CSng(TempFloat1 / mTemplateProp)
            txtProp1.Text = CStr(TempFloat1)
            txtProp2.Text = CStr(TempFloat2)
        End If
        cpiDefaultProp.InitLocation(True)
    End Sub

    Private Sub cpiNoProp_MouseDown() Handles cpiNoProp.MouseDown
        ' Clearing the text boxes fires TextChanged with empty text, which stores the blanks and
        ' exits without touching the frame.
        mCropFrame.RemoveProportion()
        txtProp1.Text = ""
        txtProp2.Text = ""
        cpiNoProp.InitLocation(True)
        NoProp = True
    End Sub

    ''' <summary>
    ''' These hold the last accepted text of txtProp1 and txtProp2, which is put back when an entry
    ''' is rejected.
    ''' </summary>
    Private cc As String
    Private cd As String

    Private Sub txtProp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProp1.TextChanged, txtProp2.TextChanged
        If isMayChangeProp Then
            Dim curtxt As TextBox = CType(sender, TextBox)
            If curtxt.Text <> "" Then
                ' Anything that is not numeric, or is below 1, is replaced with the stored value.
                ' That replacement fires TextChanged again and passes this check.
                If Not IsNumeric(curtxt.Text) OrElse CDbl(curtxt.Text) < 1 Then
                    If curtxt.Name Is "txtProp1" Then curtxt.Text = cc
                    If curtxt.Name Is "txtProp2" Then curtxt.Text = cd
                    Exit Sub
                End If
            End If
            If curtxt.Name Is "txtProp1" Then cc = curtxt.Text
            If curtxt.Name Is "txtProp2" Then cd = curtxt.Text
            ' A ratio is applied only when both boxes hold numbers.
            If (txtProp1.Text = "") Or (txtProp2.Text = "") Then Exit Sub
            Dim TempFloat1 As Single = CSng(txtProp1.Text)
            Dim TempFloat2 As Single = CSng(txtProp2.Text)
            ' For example, entries of 4 and 3 set the frame ratio to 1.333 and turn proportion
            ' back on.
            Dim TempFloat3 As Single = CSng(TempFloat1 / TempFloat2)
            mCropFrame.ResetProportion(TempFloat3)
            NoProp = False
            FrameProp = TempFloat3
            grbSetProp.Select()
        End If
    End Sub

    Private Sub cpiDoCrop_MouseDown() Handles cpiDoCrop.MouseDown
        cpiDoCrop.Cursor = Cursors.WaitCursor
        FrameCrop()
        cpiDoCrop.InitLocation(False)
        cpiDoCrop.Cursor = Cursors.Default
    End Sub

    Private Sub cpiUnDo_MouseDown() Handles cpiUnDo.MouseDown
        Undo()
        cpiUnDo.InitLocation(False)
    End Sub

    Private Sub FrameCrop()
        If mCropFrame Is Nothing OrElse (Not mCropFrame.Visible) Then Exit Sub
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim X2 As Integer
        Dim Y2 As Integer
        Dim res As Integer
        ' These coefficients map PictureBox pixels to bitmap pixels. With a 1600x1200 bitmap in a
        ' 400x300 box both are 4, so a frame at Left 50 and Width 100 crops X from 200 to 600.
        Dim cWidthCoeff As Double = PictureBitMap.Width / pbPicture.Width
        Dim cHeightCoeff As Double = PictureBitMap.Height / pbPicture.Height
        pbPicture.Cursor = Cursors.WaitCursor
        ' The progress maximum sent to the host is the frame width scaled by the vertical
        ' coefficient.
        RaiseEvent SetProgressVisible(CInt(Fix(mCropFrame.Width * cHeightCoeff)))
        ' The bitmap is saved before any change, so Undo can restore the state before this crop.
        mUndo.SaveLastBMP(PictureBitMap)
        res = mCropFrame.RotateAngle
        ' A nonzero angle counts as True here. The bitmap is rotated by the opposite angle around
        ' the frame's centre, in bitmap pixels, before the axis-aligned crop below.
        If res Then
            ImageFunctions.RotateImageAroundPoint(PictureBitMap, -res, CType(New Point(CInt((mCropFrame.Left + mCropFrame.Width / 2) * cWidthCoeff), CInt((mCropFrame.Top + mCropFrame.Height / 2) * cHeightCoeff)), PointF))
        End If
        X1 = CInt(mCropFrame.Left * cWidthCoeff)
        X2 = CInt((mCropFrame.Left + mCropFrame.Width) * cWidthCoeff)
        Y1 = CInt(mCropFrame.Top * cHeightCoeff)
        Y2 = CInt((mCropFrame.Top + mCropFrame.Height) * cHeightCoeff)
        ImageFunctions.DoCrop(PictureBitMap, X1, X2, Y1, Y2)
        RaiseEvent InsertImage(PictureBitMap)
        ' After a crop the cropped frame's own shape becomes the ratio and proportion is switched
        ' back on, so SetFrame refits a frame of that shape to the new image.
        FrameProp = mCropFrame.Width / mCropFrame.Height
        NoProp = False
        SetFrame(True)
        RaiseEvent SetProgressUnvisible()
        pbPicture.Cursor = Cursors.Default
    End Sub

    Public Sub ApplyCrop()
        FrameCrop()
    End Sub

    Public Sub Undo()
        ' Nothing here means this control has no saved bitmap, and the host is asked to undo
        ' instead through GlobalUndo.
        PrevPicBitMap = mUndo.GetLastBMP()
        If PrevPicBitMap IsNot Nothing Then
            pbPicture.Cursor = Cursors.WaitCursor
            If PictureBitMap IsNot Nothing Then
                PictureBitMap.Dispose()
                PictureBitMap = Nothing
            End If
            ' The restored bitmap is cloned into the owned field and the copy returned by the undo
            ' store is disposed.
            PictureBitMap = CType(PrevPicBitMap.Clone(), Bitmap)
            PrevPicBitMap.Dispose()
            PrevPicBitMap = Nothing
            GC.Collect()
            RaiseEvent InsertImage(PictureBitMap)
            ' Pending window messages, such as the host's repaint after InsertImage, are handled
            ' before the frame is refit.
            Application.DoEvents()
            SetFrame(True)
            pbPicture.Cursor = Cursors.Default
        Else
            RaiseEvent GlobalUndo()
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Translation runs after InitializeComponent because it works on controls that must
        ' already exist.
        modTranslate.TranslateAllComponents(Me, ToolTip1)
    End Sub

End Class
