' Lets the user lay a styled text block over the picture shown in a PictureBox, tune its shadow,
' outline, contour, emboss, transparency, rotation and position, and paste it into a working
' bitmap that is handed to the host through InsertImage. Init must run first. It binds the picture
' box, takes copies of the incoming bitmap, builds a fresh TextImage and loads the last-used
' settings. Close releases all of this. While settings are pushed into the controls,
' isInitializing mutes the change handlers, and most handlers also return while PictureBitMap is
' Nothing. The background choice swaps PictureBitMap between the saved original and a cleared
' blank bitmap. Option Compare Text makes every string comparison below case-insensitive,
' including combo items, button tags and control names.
Option Compare Text

Imports ImageClasses

Public Class TextControl

    ''' <summary>
    ''' The editable text object. It is declared WithEvents so that its Redraw event repaints the
    ''' picture box. Init disposes and recreates it, and Close disposes it.
    ''' </summary>
    Private WithEvents mTextImage As ImageClasses.TextImage = Nothing
    ''' <summary>
    ''' Created once with the control and kept across Init calls. Init only changes its tick
    ''' interval when a template is in use.
    ''' </summary>
    Private mTextRuler As New ImageClasses.TextRuler

    ''' <summary>
    ''' PictureBitMap is the working image that text is pasted into, and PrevPicBitMap is a copy of
    ''' it taken before each paste. BckGrndBitMap is a blank bitmap of the same size that SetColored
    ''' clones and fills. OriginlBitMap and LROrignBitMap hold the incoming bitmap and the picture
    ''' box's displayed image, which SetOriginal restores together.
    ''' </summary>
    Private PictureBitMap As Bitmap = Nothing, PrevPicBitMap As Bitmap = Nothing, BckGrndBitMap As Bitmap = Nothing, OriginlBitMap As Bitmap = Nothing, LROrignBitMap As Bitmap = Nothing
    Private WithEvents pbPicture As PictureBox
    ''' <summary>
    ''' isGrid makes Paint draw a grid. isGridStep snaps the text box to multiples of 5 in SetText
    ''' and is passed to the text object's mouse handling.
    ''' </summary>
    Private isGrid As Boolean, isGridStep As Boolean
    ''' <summary>
    ''' isInitializing is true while LoadSettingsFromXML fills the controls, so their handlers do
    ''' not re-render. isSampleColor comes from the editor and turns clicks outside the text into
    ''' colour picks.
    ''' </summary>
    Private isInitializing As Boolean, isSampleColor As Boolean
    ''' <summary>
    ''' Loaded on first need from the embedded "POINT.ICO" resource and then reused.
    ''' </summary>
    Private mPointCursor As Cursor = Nothing


    Private lblLoading As Label = Nothing

    ''' <summary>
    ''' Raised by PasteText with the working bitmap after the text has been merged into it.
    ''' </summary>
    Public Event InsertImage(ByVal _PictureBitMap As Bitmap)

    ''' <summary>
    ''' While this is False, MouseDown may show the ruler's move outline and MouseUp forwards the
    ''' release to the text object.
    ''' </summary>
    Dim isRot As Boolean

    ''' <summary>
    ''' TemplatesArray and mTemplate are set only when Init receives a template list together with a
    ''' non-negative index. Otherwise both are Nothing.
    ''' </summary>
    Dim TemplatesArray As ArrayList = Nothing
    Private mTemplate As TemplateProperty = Nothing
    ''' <summary>
    ''' True only for template index 0. In that case the templates are handed to the new TextImage
    ''' and OriginalSize records the bitmap size.
    ''' </summary>
    Private isDrawTemplates As Boolean = False

    Private OriginalSize As New SizeF
    ''' <summary>
    ''' Starts as opaque white. Its alpha records the background mode: 0 means transparent and 255
    ''' means a chosen colour. The RGB part is kept when switching between the two.
    ''' </summary>
    Private BackGrndColor As Color = Color.FromArgb(255, 255, 255, 255)
    ''' <summary>
    ''' Custom colours from the last colour dialog, fed back in on the next dialog so the user's
    ''' palette persists between pickers.
    ''' </summary>
    Private CustomColors() As Integer = Nothing

    Const ConstBackGrndHeight As Integer = 2000

    ''' <summary>
    ''' Written by tsbLoc_Click and read by LocateText.
    ''' </summary>
    Private mTxtLocAlignment As ContentAlignment

    ''' <summary>
    ''' The maximum passed is the picture box width. SetProgressUnvisible follows once the paste is
    ''' done.
    ''' </summary>
    Public Event SetProgressVisible(ByVal MaxVal As Integer)
    Public Event SetProgressUnvisible()

    ''' <summary>
    ''' Undo only raises this event, so the actual undo is done by whoever handles it.
    ''' </summary>
    Public Event GlobalUndo()

    ''' <summary>
    ''' With a bitmap, Init works on a clone, saves the originals and selects the Picture
    ''' background. Without one, it makes a blank 32-bit canvas ten times the picture box or
    ''' template size, so a 300x200 box gives 3000x2000. In that case the Picture option is disabled
    ''' and the background radio button follows BackGrndColor's alpha. Init then builds a new
    ''' TextImage and loads the last-used settings.
    ''' </summary>
    Public Sub Init(ByRef _pbPicture As System.Windows.Forms.PictureBox, ByRef _PictureBitMap As System.Drawing.Bitmap, Optional ByVal _Templates As ArrayList = Nothing, Optional ByVal _TemplateIndex As Integer = -1, Optional ByVal isEmptyImg As Boolean = False)
        ' Lets pending window messages run before the long setup starts.
        Application.DoEvents()

        Dim isTrnsp As Boolean
        ' A template is used only when both a list and an index of 0 or more are given. The And
        ' here evaluates both sides, but neither side throws on Nothing.
        If Not _Templates Is Nothing And _TemplateIndex >= 0 Then
            TemplatesArray = _Templates
            mTemplate = _Templates(_TemplateIndex)

            isDrawTemplates = (_TemplateIndex = 0)
        Else
            TemplatesArray = Nothing
            mTemplate = Nothing
            isDrawTemplates = False
        End If

        pbPicture = _pbPicture

        SetLoadingLable()

        If Not _PictureBitMap Is Nothing Then
            If Not (PictureBitMap Is Nothing) Then
                PictureBitMap.Dispose()
                PictureBitMap = Nothing
            End If
            ' The caller keeps its own bitmap. This control only disposes the clone it takes here.
            PictureBitMap = _PictureBitMap.Clone()

            If isDrawTemplates = True Then
                OriginalSize.Width = PictureBitMap.Width
                OriginalSize.Height = PictureBitMap.Height
            End If

            If Not (OriginlBitMap Is Nothing) Then OriginlBitMap.Dispose()
            OriginlBitMap = PictureBitMap.Clone()
            If Not (LROrignBitMap Is Nothing) Then LROrignBitMap.Dispose()
            ' This clones the picture box's current image, so pbPicture.Image must be set whenever
            ' a bitmap is passed in.
            LROrignBitMap = pbPicture.Image.Clone()
            ' If rbPicture was not already checked, this fires rbPicture_CheckedChanged, which
            ' restores the two copies just made through SetOriginal.
            rbPicture.Checked = True

        Else
            If TemplatesArray Is Nothing Then
                ' The blank canvas is ten times the picture box size in each direction, in
                ' premultiplied ARGB so it can hold transparency.
                PictureBitMap = New Bitmap(pbPicture.Width * 10, pbPicture.Height * 10, Imaging.PixelFormat.Format32bppPArgb)
            Else
                PictureBitMap = New Bitmap(CInt(mTemplate.Width * 10), CInt(mTemplate.Height * 10), Imaging.PixelFormat.Format32bppPArgb)
            End If
            PrevPicBitMap = PictureBitMap.Clone()
            rbPicture.Enabled = False

            ' Marks that there was no source image, so the background radio button is chosen
            ' further down.
            isTrnsp = True
        End If


        If Not (PrevPicBitMap Is Nothing) Then PrevPicBitMap.Dispose()
        ' Whichever branch ran, PrevPicBitMap ends up as a copy of the current working bitmap.
        PrevPicBitMap = PictureBitMap.Clone()

        If Not (BckGrndBitMap Is Nothing) Then
            BckGrndBitMap.Dispose()
            BckGrndBitMap = Nothing
        End If
        ' Same size as the working bitmap, because SetColored replaces the working bitmap with a
        ' clone of this one.
        BckGrndBitMap = New Bitmap(PictureBitMap.Width, PictureBitMap.Height, Imaging.PixelFormat.Format32bppPArgb)


        Cursor = Cursors.WaitCursor

        If Not (mTextImage Is Nothing) Then
            mTextImage.Dispose()
            mTextImage = Nothing
        End If

        ' A fresh text object on every Init, so no text state carries over from a previous image.
        mTextImage = New ImageClasses.TextImage
        If isDrawTemplates = True Then
            mTextImage.AddTemplates(TemplatesArray)
        End If

        ' Checking one of these radio buttons raises its handler, which clears the picture to
        ' BackGrndColor.
        If isTrnsp = True Then
            If BackGrndColor.A = 0 Then
                rbTransparent.Checked = True
            Else
                rbSelectColor.Checked = True
            End If
        End If

        ' Loads the last-used settings into the controls and fills the list of saved setting
        ' names.
        InitializeSettingsFromXML()

        RemoveLoadingLable()

        If Not TemplatesArray Is Nothing Then
            ' The tick interval is picture box pixels per template unit. For example, a
            ' 600-pixel-wide box and a template width of 30 give 20.
            mTextRuler.SetTickInterval(CInt(pbPicture.Width / mTemplate.Width))
        End If


        ' An empty image forces the transparent background whatever the current colour, and keeps
        ' Picture disabled.
        If isEmptyImg = True Then
            rbTransparent.Checked = True
            rbPicture.Enabled = False
        End If


        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' When isPaste is set, pending text is pasted first. With a transparent background, the
    ''' caller's path gets a .pfx extension, so "dir\a.jpg" becomes "dir\a.pfx". Close then disposes
    ''' every bitmap, the text object and the label, and drops the picture box reference, so Init
    ''' must run again before reuse.
    ''' </summary>
    Public Sub Close(ByRef _SrcPath As String, ByVal isPaste As Boolean)
        If isPaste = True Then PasteText()
        If Me.rbTransparent.Checked Then
            _SrcPath = IO.Path.GetDirectoryName(_SrcPath) & "\" & IO.Path.GetFileNameWithoutExtension(_SrcPath) & ".pfx"
        End If

        If Not (mTextImage Is Nothing) Then
            mTextImage.Dispose()
            mTextImage = Nothing
        End If

        If Not (PictureBitMap Is Nothing) Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If

        If Not (PrevPicBitMap Is Nothing) Then
            PrevPicBitMap.Dispose()
            PrevPicBitMap = Nothing
        End If

        If Not (BckGrndBitMap Is Nothing) Then
            BckGrndBitMap.Dispose()
            BckGrndBitMap = Nothing
        End If

        If Not (OriginlBitMap Is Nothing) Then
            OriginlBitMap.Dispose()
            OriginlBitMap = Nothing
        End If

        If Not (LROrignBitMap Is Nothing) Then
            LROrignBitMap.Dispose()
            LROrignBitMap = Nothing
        End If


        If Not (lblLoading Is Nothing) Then
            lblLoading.Dispose()
            lblLoading = Nothing
        End If

        pbPicture = Nothing
        ' Forces a collection so the large bitmaps just disposed are reclaimed at once.
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Does the same paste and path change as Close, but keeps all state alive so editing can
    ''' continue.
    ''' </summary>
    Public Sub Apply(ByRef _SrcPath As String)

        PasteText()
        If Me.rbTransparent.Checked Then
            _SrcPath = IO.Path.GetDirectoryName(_SrcPath) & "\" & IO.Path.GetFileNameWithoutExtension(_SrcPath) & ".pfx"
        End If

    End Sub

    ''' <summary>
    ''' Puts a 277x40 label centred on the picture box. For a 600x400 box, Left is 162 and Top is
    ''' 180. On Error Resume Next skips any step that fails.
    ''' </summary>
    Private Sub SetLoadingLable()

        On Error Resume Next

        If Not (lblLoading Is Nothing) Then
            lblLoading.Dispose()
            lblLoading.Font.Dispose()
        End If
        lblLoading = New Label
        lblLoading.Width = 277
        lblLoading.Height = 40

        lblLoading.Left = CInt((pbPicture.Width - lblLoading.Width) / 2)
        lblLoading.Top = CInt((pbPicture.Height - lblLoading.Height) / 2)
        lblLoading.Text = modTranslate.TRE("Loading Text ...")
        lblLoading.ForeColor = System.Drawing.Color.Blue
        lblLoading.BackColor = System.Drawing.Color.Gray
        lblLoading.Font = New Font(lblLoading.Font.FontFamily, 22.0!, FontStyle.Bold Or FontStyle.Italic)

        pbPicture.Controls.Add(lblLoading)

    End Sub

    ''' <summary>
    ''' Only hides the label. It stays a child of the picture box until SetLoadingLable or Close
    ''' disposes it.
    ''' </summary>
    Private Sub RemoveLoadingLable()
        lblLoading.Visible = False
    End Sub

    ''' <summary>
    ''' Replaces only the working bitmap. The originals used by SetOriginal stay as they are.
    ''' </summary>
    Public Sub ResetImage(ByRef _PictureBitMap As Bitmap)

        If Not (PictureBitMap Is Nothing) Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If

        PictureBitMap = _PictureBitMap.Clone

    End Sub

    ''' <summary>
    ''' Restores the ruler, guide and grid flags from their checkboxes and shows the text object
    ''' again. This undoes SetNonactive.
    ''' </summary>
    Public Sub SetActive()
        mTextRuler.isShow = chkRuler.Checked
        mTextRuler.isShowGuide = chkGuide.Checked
        isGrid = chkGrid.Checked
        isGridStep = chkStep.Checked

        mTextImage.SetVisible()
        Redraw()
    End Sub

    ''' <summary>
    ''' Hides every overlay without touching the checkboxes, so a later SetActive can bring them
    ''' back.
    ''' </summary>
    Public Sub SetNonactive()
        mTextRuler.isShow = False
        mTextRuler.isShowGuide = False
        isGrid = False
        isGridStep = False

        mTextImage.SetUnvisible(pbPicture.Cursor)

        Redraw()
    End Sub

    Private Sub btnSetText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetText.Click
        ' The tag holds "Set Text" until the first set. The caption then switches to "Change
        ' Text", and the tag itself is not changed here.
        If btnSetText.Tag = "Set Text" Then btnSetText.Text = modTranslate.TRE("Change Text")

        Cursor = Cursors.WaitCursor
        SetText()
        Cursor = Cursors.Default

        btnPasteText.Enabled = True
    End Sub

    Private Sub btnPasteText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPasteText.Click
        Cursor = Cursors.WaitCursor
        PasteText()
        Cursor = Cursors.Default

        ' After a paste, the caption and tag go back to "Set Text". Unchecking the grid runs its
        ' handler, which also clears isGridStep.
        btnSetText.Text = modTranslate.TRE("Set Text") : btnSetText.Tag = "Set Text"
        chkGrid.Checked = False
        btnPasteText.Enabled = False
    End Sub

    ''' <summary>
    ''' Maps the combo text to a TemplatesShadow value and rebuilds the shadow only when the choice
    ''' is not "None".
    ''' </summary>
    Private Sub cmbShadow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbShadow.SelectedIndexChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        Cursor = Cursors.WaitCursor

        If cmbShadow.SelectedItem <> "None" Then

            If cmbShadow.SelectedItem = "BottomRight" Then
                mTextImage.TextDataSet.ShadowType = TemplatesShadow.BottomRight

            ElseIf cmbShadow.SelectedItem = "BottomLeft" Then
                mTextImage.TextDataSet.ShadowType = TemplatesShadow.BottomLeft

            ElseIf cmbShadow.SelectedItem = "TopRight" Then
                mTextImage.TextDataSet.ShadowType = TemplatesShadow.TopRight

            ElseIf cmbShadow.SelectedItem = "TopLeft" Then
                mTextImage.TextDataSet.ShadowType = TemplatesShadow.TopLeft
            End If

            ' Intensity is the slider value times 17, so 5 gives 85 and 15 gives 255.
            ' LoadSettingsFromXML divides by 17 to set the slider back.
            mTextImage.ShadowIntensity = trbShadowIntensity.Value * 17
            mTextImage.CreateShadow()
        Else
            mTextImage.TextDataSet.ShadowType = TemplatesShadow.None
        End If

        pbPicture.Invalidate()
        pbPicture.Update()

        Cursor = Cursors.Default
    End Sub

    Private Sub trbShadowDist_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbShadowDist.Scroll
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        ' The distance is stored even when there is no shadow, so it takes effect as soon as a
        ' shadow type is chosen.
        mTextImage.ShadowDelta = trbShadowDist.Value

        If cmbShadow.SelectedItem <> "None" Then
            mTextImage.CreateShadow()
            pbPicture.Invalidate()
            pbPicture.Update()
        End If
    End Sub

    Private Sub trbShadowIntensity_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbShadowIntensity.Scroll
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        mTextImage.ShadowIntensity = trbShadowIntensity.Value * 17

        If cmbShadow.SelectedItem <> "None" Then
            mTextImage.CreateShadow()
            pbPicture.Invalidate()
            pbPicture.Update()
        End If
    End Sub

    Private Sub chbWaterMark_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbWaterMark.CheckedChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        Cursor = Cursors.WaitCursor

        ' This only sets the transparency box to 50 or 100. nudTransparency_TextChanged then
        ' recomputes the font alpha and re-renders.
        If chbWaterMark.Checked Then
            nudTransparency.Text = 50

        Else
            nudTransparency.Text = 100
        End If

        Cursor = Cursors.Default

    End Sub

    Private Sub chbOutLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbOutLine.CheckedChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        Cursor = Cursors.WaitCursor

        Dim _value As Integer
        If chbOutLine.Checked Then
            ' The width is five times the slider value, and LoadSettingsFromXML divides by 5 to go
            ' back. A width of 0 means no outline.
            _value = 5 * trbOutlineWidth.Value
            mTextImage.OutlineWidth = _value
        Else
            mTextImage.OutlineWidth = 0
        End If
        mTextImage.SetText(pbPicture, mTextRuler)

        pbPicture.Invalidate()
        pbPicture.Update()

        Cursor = Cursors.Default
    End Sub

    Private Sub trbOutlineWidth_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbOutlineWidth.Scroll
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        If chbOutLine.Checked Then
            Dim _value As Integer = 5 * trbOutlineWidth.Value
            mTextImage.OutlineWidth = _value
            mTextImage.SetText(pbPicture, mTextRuler)

            pbPicture.Invalidate()
            pbPicture.Update()
        End If

    End Sub

    Private Sub chbContourLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbContourLine.CheckedChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        Cursor = Cursors.WaitCursor

        Dim _value As Integer
        ' The contour colour button is enabled only while a contour is on. As with the outline,
        ' the width is five times the slider and 0 turns it off.
        If chbContourLine.Checked Then
            cbContourColor.Enabled = True
            _value = 5 * trbContourlineWidth.Value
            mTextImage.ContourLineWidth = _value
        Else
            cbContourColor.Enabled = False
            mTextImage.ContourLineWidth = 0
        End If
        mTextImage.SetText(pbPicture, mTextRuler)

        pbPicture.Invalidate()
        pbPicture.Update()

        Cursor = Cursors.Default
    End Sub

    Private Sub trbContourlineWidth_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbContourlineWidth.Scroll
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        If chbContourLine.Checked Then
            Dim _value As Integer = 5 * trbContourlineWidth.Value
            mTextImage.ContourLineWidth = _value
            mTextImage.SetText(pbPicture, mTextRuler)

            pbPicture.Invalidate()
            pbPicture.Update()
        End If
    End Sub

    Private Sub cbContourColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbContourColor.Click
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub


        If chbContourLine.Checked Then

            ' Shares the text object's colour dialog and carries the custom colours over between
            ' pickers. The text is re-rendered even if the dialog is cancelled.
            If Not CustomColors Is Nothing Then
                mTextImage.myColorDialog.CustomColors = CustomColors
            End If

            If mTextImage.myColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                mTextImage.ContourLineColor = mTextImage.myColorDialog.Color
                CustomColors = mTextImage.myColorDialog.CustomColors

            End If

            mTextImage.SetText(pbPicture, mTextRuler)

            pbPicture.Invalidate()
            pbPicture.Update()
        End If

    End Sub

    Private Sub chbEmboss_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbEmboss.CheckedChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        Cursor = Cursors.WaitCursor

        If chbEmboss.Checked Then
            mTextImage.isEmboss = True
        Else
            mTextImage.isEmboss = False
        End If

        mTextImage.SetText(pbPicture, mTextRuler)

        pbPicture.Invalidate()
        pbPicture.Update()

        Cursor = Cursors.Default
    End Sub

    Private Sub trbTextAngle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbTextAngle.Scroll
        ' Only copies the value. txbTextAngle_TextChanged does the normalising and the rotation.
        txbTextAngle.Text = trbTextAngle.Value
    End Sub

    Private Sub vsbTextAngle_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbTextAngle.Scroll

        ' The scroll bar wraps around, so 360 becomes 0 and -1 becomes 359. Writing e.NewValue
        ' moves the thumb to the wrapped position.
        If e.NewValue = 360 Then
            e.NewValue = 0
        ElseIf e.NewValue = -1 Then
            e.NewValue = 359
        End If

        vsbTextAngle.Focus()
        ' The scroll bar runs opposite to the angle, so angle equals 359 minus the value. A value
        ' of 0 shows 359 and 359 shows 0.
        txbTextAngle.Text = 359 - e.NewValue

    End Sub

    ''' <summary>
    ''' Last accepted angle text, put back when the user types something that is not a number.
    ''' </summary>
    Dim cz As String
    Private Sub txbTextAngle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txbTextAngle.TextChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        ' Accepts a number, a lone "-" or an empty box so a negative value can be typed. Anything
        ' else reverts to cz.
        If IsNumeric(txbTextAngle.Text) = True Or txbTextAngle.Text = "-" Or txbTextAngle.Text = "" Then
            cz = txbTextAngle.Text

            If IsNumeric(txbTextAngle.Text) = True Then
                ' Normalises the angle to 0..359, so -90 becomes 270 and 725 becomes 5. Writing
                ' Text re-enters this handler with the normalised value.
                txbTextAngle.Text = ((CInt(txbTextAngle.Text) Mod 360) + 360) Mod 360
                vsbTextAngle.Value = 359 - CInt(txbTextAngle.Text)

                ' Maps the angle onto the track bar's signed range. Values up to 180 are used as
                ' they are, and values above 180 are shifted down, so 270 becomes -90.
                If Math.Abs(CInt(txbTextAngle.Text)) <= 180 Then
                    trbTextAngle.Value = CInt(txbTextAngle.Text)
                ElseIf CInt(txbTextAngle.Text) > 180 Then
                    trbTextAngle.Value = CInt(txbTextAngle.Text) - 360
                ElseIf CInt(txbTextAngle.Text) < -180 Then
                    trbTextAngle.Value = CInt(txbTextAngle.Text) + 360
                End If

                ' Rotates only when the angle really differs. This keeps the write-back from the
                ' Paint handler from starting another rotation.
                If CInt(txbTextAngle.Text) <> mTextImage.TextDataSet.RotateAngle Then
                    mTextImage.RotateText(CInt(txbTextAngle.Text))
                End If
            End If

        Else
            txbTextAngle.Text = cz
        End If

    End Sub

    ''' <summary>
    ''' Last valid transparency percentage, restored when an out-of-range number is typed.
    ''' </summary>
    Dim da As Integer
    Private Sub trbTransparency_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbTransparency.Scroll
        ' The track bar and the numeric box mirror each other. Each one sets the other's value.
        nudTransparency.Value = trbTransparency.Value
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub nudTransparency_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudTransparency.ValueChanged
        trbTransparency.Value = nudTransparency.Value

    End Sub

    Private Sub nudTransparency_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudTransparency.TextChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        If Not IsNumeric(nudTransparency.Text) Then Exit Sub

        ' A percentage in range becomes the font alpha, as 255 times the percentage over 100, with
        ' RGB kept. For example, 50 gives 127.5, which CInt rounds to 128, and 100 gives 255.
        If CInt(nudTransparency.Text) >= nudTransparency.Minimum And CInt(nudTransparency.Text) <= nudTransparency.Maximum Then

            trbTransparency.Value = CInt(nudTransparency.Text)
            da = CInt(trbTransparency.Value)
            mTextImage.TextDataSet.FontColor = Color.FromArgb(CInt((255 * trbTransparency.Value) / 100), mTextImage.TextDataSet.FontColor.R, mTextImage.TextDataSet.FontColor.G, mTextImage.TextDataSet.FontColor.B)

            System.Windows.Forms.Application.DoEvents()
            mTextImage.SetText(pbPicture, mTextRuler)

        Else

            nudTransparency.Text = da
        End If

        Redraw()
    End Sub

    Private Sub chkGrid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGrid.CheckedChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        If chkGrid.Checked Then
            isGrid = True
            ' Turning the grid on restores step snapping from chkStep. Turning it off clears both
            ' flags and disables chkStep.
            isGridStep = chkStep.Checked
            chkStep.Enabled = True
        Else
            isGrid = False
            isGridStep = False
            chkStep.Enabled = False
        End If

        Redraw()
    End Sub

    Private Sub chkStep_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStep.CheckedChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        ' Changing Step always turns the grid flag on, whether or not chkGrid is checked.
        isGrid = True

        isGridStep = chkStep.Checked

        Redraw()
    End Sub

    Private Sub chkRuler_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRuler.CheckedChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        If chkRuler.Checked Then
            mTextRuler.isShow = True
            chkGuide.Enabled = True
        Else
            mTextRuler.isShow = False
            ' Hiding the ruler also unchecks and disables the guide checkbox, since guides are
            ' drawn with the ruler.
            chkGuide.Checked = False
            chkGuide.Enabled = False
        End If

        pbPicture.Invalidate()
        pbPicture.Update()
    End Sub


    Private Sub chkGuide_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGuide.CheckedChanged
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        If chkGuide.Checked Then
            mTextRuler.isShowGuide = True
            ' The guide is set up again every time it is switched on.
            mTextRuler.InitGuide()
        Else
            mTextRuler.isShowGuide = False
        End If

        pbPicture.Invalidate()
        pbPicture.Update()
    End Sub

    Private Sub TextEditObj_Changed() Handles TextEditObj.Changed
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        ' Every edit in the text editor re-renders at once and enables Paste, just like pressing
        ' Set Text.
        If btnSetText.Tag = "Set Text" Then btnSetText.Text = modTranslate.TRE("Change Text")

        SetText()
        btnPasteText.Enabled = True
    End Sub

    Private Sub TextEditObj_SampleColor(ByVal _isSampleColor As Boolean) Handles TextEditObj.SampleColor
        If isInitializing = True Then Exit Sub
        If PictureBitMap Is Nothing Then Exit Sub

        isSampleColor = _isSampleColor
    End Sub

    ''' <summary>
    ''' Lists the saved setting names, skipping the table that holds the last-used settings.
    ''' </summary>
    Private Sub InitializeImagesList()
        Dim i As Integer
        Dim tables() As String = mTextImage.GetTablesList

        If Not tables Is Nothing Then
            For i = 0 To tables.Length - 1
                If tables(i) <> mTextImage.LT_tableName Then
                    lvLRFolders.Items.Add(tables(i))
                End If
            Next i
        End If

    End Sub

    Private Sub cbDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDelete.Click
        ' Deletes the first selected item until none is left. Removing an item also shrinks the
        ' selection.
        Do While lvLRFolders.SelectedItems.Count > 0
            mTextImage.DeleteXMLTable(lvLRFolders.SelectedItems(0).Text)
            lvLRFolders.Items.Remove(lvLRFolders.SelectedItems(0))
        Loop
    End Sub

    ''' <summary>
    ''' Allows at most 5 saved names. An empty name, which is also what InputBox returns on Cancel,
    ''' saves nothing. Any error jumps to L0 and ends without a message.
    ''' </summary>
    Private Sub cbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSave.Click

        On Error GoTo L0


        If lvLRFolders.Items.Count < 5 Then

            Dim strtable As String = InputBox(modTranslate.TRE("Enter the Name of the new Setting"), modTranslate.TRE("Setting Name"))

            If strtable <> "" Then

                mTextImage.CreateNewXMLTable(strtable)
                mTextImage.SaveTxtSettings(strtable)

                lvLRFolders.Items.Add(strtable)
            End If
        Else
            MsgBox(modTranslate.TRE("To many Texts"))
        End If

L0:
    End Sub

    Private Sub lvLRFolders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvLRFolders.DoubleClick
        If lvLRFolders.SelectedItems.Count > 0 Then
            LoadSettingsFromXML(lvLRFolders.SelectedItems(0).Text)
        End If
    End Sub

    ''' <summary>
    ''' Reads a settings table and pushes it into the controls while isInitializing is set, so their
    ''' handlers do not re-render along the way. Stored values are converted back to control units
    ''' (intensity divided by 17, widths divided by 5, alpha to a percentage). Each value is applied
    ''' only if it fits the control's range. It returns True after one final SetText. A failed read,
    ''' a failed editor load or any error ends at L0, which clears isInitializing and returns False.
    ''' </summary>
    Private Function LoadSettingsFromXML(ByVal _tableName As String) As Boolean

        On Error GoTo L0
        Dim _value As Integer


        If mTextImage.ReadTxtSettings(_tableName) = True Then

            isInitializing = True


            If TextEditObj.LoadSettings(mTextImage.Record) = True Then

                If (mTextImage.TextDataSet.ShadowType) = TemplatesShadow.BottomRight Then
                    cmbShadow.SelectedItem = "BottomRight"
                ElseIf (mTextImage.TextDataSet.ShadowType) = TemplatesShadow.BottomLeft Then
                    cmbShadow.SelectedItem = "BottomLeft"
                ElseIf (mTextImage.TextDataSet.ShadowType) = TemplatesShadow.TopRight Then
                    cmbShadow.SelectedItem = "TopRight"
                ElseIf (mTextImage.TextDataSet.ShadowType) = TemplatesShadow.TopLeft Then
                    cmbShadow.SelectedItem = "TopLeft"
                Else
                    cmbShadow.SelectedItem = "None"
                End If

                _value = CInt(mTextImage.ShadowIntensity / 17)
                If _value >= trbShadowIntensity.Minimum And _value <= trbShadowIntensity.Maximum Then trbShadowIntensity.Value = _value

                _value = mTextImage.ShadowDelta
                If _value >= trbShadowDist.Minimum And _value <= trbShadowDist.Maximum Then trbShadowDist.Value = _value

                If mTextImage.OutlineWidth > 0 Then
                    chbOutLine.Checked = True
                    _value = CInt(mTextImage.OutlineWidth / 5)
                    If _value >= trbOutlineWidth.Minimum And _value <= trbOutlineWidth.Maximum Then trbOutlineWidth.Value = _value
                Else
                    chbOutLine.Checked = False
                End If

                If mTextImage.isEmboss = True Then
                    chbEmboss.Checked = True
                Else
                    chbEmboss.Checked = False
                End If

                ' Record(17) holds the font colour as an ARGB integer, and its alpha becomes a
                ' percentage. For example, alpha 128 gives 50.2, which rounds to 50.
                _value = CInt(Color.FromArgb(CInt(mTextImage.Record(17))).A * 100 / 255)
                If _value >= nudTransparency.Minimum And _value <= nudTransparency.Maximum Then nudTransparency.Text = _value

                If mTextImage.ContourLineWidth > 0 Then
                    chbContourLine.Checked = True
                    cbContourColor.Enabled = True
                    _value = CInt(mTextImage.ContourLineWidth / 5)
                    If _value >= trbContourlineWidth.Minimum And _value <= trbContourlineWidth.Maximum Then trbContourlineWidth.Value = _value
                Else
                    chbContourLine.Checked = False
                    cbContourColor.Enabled = False
                End If

                ' Only a non-zero angle is written, so a stored angle of 0 leaves the angle box
                ' unchanged.
                If mTextImage.TextDataSet.RotateAngle <> 0 Then
                    txbTextAngle.Text = mTextImage.TextDataSet.RotateAngle
                End If

                ' The flag must be cleared first, because SetText returns early while
                ' isInitializing is set.
                isInitializing = False
                SetText()

                Return True
            End If
        End If

L0:
        isInitializing = False
        Return False

    End Function

    Private Sub InitializeSettingsFromXML()

        On Error Resume Next

        ' The list of saved names is filled only when the last-used table loads. Otherwise that
        ' table is created empty for later saves.
        If LoadSettingsFromXML(mTextImage.LT_tableName) = True Then
            InitializeImagesList()
        Else
            mTextImage.CreateNewXMLTable(mTextImage.LT_tableName)
        End If

    End Sub

    ''' <summary>
    ''' Copies the editor's values into the text object, with the font size doubled. On first use it
    ''' places the text box at 60% of the picture width, one seventh of 60% of the height, and
    ''' centred. For example, a 500x350 box gives 300x30 at (100,160). After that the box is only
    ''' kept inside the picture.
    ''' </summary>
    Private Sub SetText()
        If isInitializing = True Then Exit Sub


        mTextImage.TextDataSet.FontSize = TextEditObj.FontSize * 2
        mTextImage.TextDataSet.FontName = TextEditObj.FontName
        mTextImage.TextDataSet.TextString = TextEditObj.Scription
        mTextImage.TextDataSet.FontStyles = TextEditObj.FontStyles
        mTextImage.TextDataSet.FontColor = TextEditObj.FontColor
        mTextImage.TextDataSet.RTL = TextEditObj.isRightToLeft
        mTextImage.StringAlign = TextEditObj.StringAlign


        If mTextImage.Width = 0 Or mTextImage.Height = 0 Then


            Dim _value As Double = 0.6

            mTextImage.Width = CInt(_value * pbPicture.Width)
            mTextImage.Height = CInt((_value * pbPicture.Height) / 7)


            mTextImage.Top = CInt((pbPicture.Height - mTextImage.Height) / 2)
            mTextImage.Left = CInt((pbPicture.Width - mTextImage.Width) / 2)
        Else

            EnsureTextVisible()
        End If

        ' Scales the height by the change in line count. For example, 30 pixels for 1 line becomes
        ' 90 for 3 lines. This is skipped when the old count is 0.
        If mTextImage.LinesNum <> TextEditObj.LinesNum And mTextImage.LinesNum <> 0 Then mTextImage.Height *= (TextEditObj.LinesNum / mTextImage.LinesNum)

        mTextImage.LinesNum = TextEditObj.LinesNum


        ' The editor's FontColor has just overwritten the alpha, so the transparency slider's
        ' alpha is applied again here.
        mTextImage.TextDataSet.FontColor = Color.FromArgb(CInt((255 * trbTransparency.Value) / 100), mTextImage.TextDataSet.FontColor.R, mTextImage.TextDataSet.FontColor.G, mTextImage.TextDataSet.FontColor.B)
        System.Windows.Forms.Application.DoEvents()

        mTextImage.SetText(pbPicture, mTextRuler)

        If isGridStep = True Then
            ' Snaps size and position down to multiples of 5, so 123 becomes 120. This happens
            ' after rendering and before the repaint.
            mTextImage.Width -= (mTextImage.Width Mod 5)
            mTextImage.Height -= (mTextImage.Height Mod 5)
            mTextImage.Left -= (mTextImage.Left Mod 5)
            mTextImage.Top -= (mTextImage.Top Mod 5)
        End If

        pbPicture.Invalidate()
        pbPicture.Update()

        mTextImage.LocateCorners()

    End Sub

    Private Sub tsbLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLocTL.Click, tsbLocTC.Click, tsbLocTR.Click, tsbLocMR.Click, tsbLocMC.Click, tsbLocML.Click, tsbLocBR.Click, tsbLocBL.Click, tsbLocBC.Click

        ' The control names are compared as text, case-insensitively, through late binding on
        ' sender.
        If sender.Name = "tsbLocTL" Then mTxtLocAlignment = ContentAlignment.TopLeft
        If sender.Name = "tsbLocTC" Then mTxtLocAlignment = ContentAlignment.TopCenter
        If sender.Name = "tsbLocTR" Then mTxtLocAlignment = ContentAlignment.TopRight

        If sender.Name = "tsbLocML" Then mTxtLocAlignment = ContentAlignment.MiddleLeft
        If sender.Name = "tsbLocMC" Then mTxtLocAlignment = ContentAlignment.MiddleCenter
        If sender.Name = "tsbLocMR" Then mTxtLocAlignment = ContentAlignment.MiddleRight

        If sender.Name = "tsbLocBL" Then mTxtLocAlignment = ContentAlignment.BottomLeft
        If sender.Name = "tsbLocBC" Then mTxtLocAlignment = ContentAlignment.BottomCenter
        If sender.Name = "tsbLocBR" Then mTxtLocAlignment = ContentAlignment.BottomRight

        LocateText()
    End Sub

    ''' <summary>
    ''' Places the text box against an edge or the centre of the picture box. For a 500-wide box and
    ''' 300-wide text, centre gives Left 100 and right gives Left 200.
    ''' </summary>
    Private Sub LocateText()
        Select Case mTxtLocAlignment
            Case ContentAlignment.TopLeft
                mTextImage.Top = 0
                mTextImage.Left = 0
            Case ContentAlignment.TopCenter
                mTextImage.Top = 0
                mTextImage.Left = (pbPicture.Width - mTextImage.Width) / 2
            Case ContentAlignment.TopRight
                mTextImage.Top = 0
                mTextImage.Left = (pbPicture.Width - mTextImage.Width)
            Case ContentAlignment.MiddleLeft
                mTextImage.Top = (pbPicture.Height - mTextImage.Height) / 2
                mTextImage.Left = 0
            Case ContentAlignment.MiddleCenter
                mTextImage.Top = (pbPicture.Height - mTextImage.Height) / 2
                mTextImage.Left = (pbPicture.Width - mTextImage.Width) / 2
            Case ContentAlignment.MiddleRight
                mTextImage.Top = (pbPicture.Height - mTextImage.Height) / 2
                mTextImage.Left = (pbPicture.Width - mTextImage.Width)
            Case ContentAlignment.BottomLeft
                mTextImage.Top = (pbPicture.Height - mTextImage.Height)
                mTextImage.Left = 0
            Case ContentAlignment.BottomCenter
                mTextImage.Top = (pbPicture.Height - mTextImage.Height)
                mTextImage.Left = (pbPicture.Width - mTextImage.Width) / 2
            Case ContentAlignment.BottomRight
                mTextImage.Top = (pbPicture.Height - mTextImage.Height)
                mTextImage.Left = (pbPicture.Width - mTextImage.Width)
        End Select

        pbPicture.Invalidate()
        pbPicture.Update()

        mTextImage.LocateCorners()
    End Sub

    ''' <summary>
    ''' Pushes the text box back inside the picture box. If the text is wider than the box, the
    ''' right-edge rule wins, so 600-wide text in a 500-wide box gets Left -100.
    ''' </summary>
    Private Sub EnsureTextVisible()

        If mTextImage.Left < 0 Then mTextImage.Left = 0
        If mTextImage.Top < 0 Then mTextImage.Top = 0

        If mTextImage.Left + mTextImage.Width > pbPicture.Width Then mTextImage.Left = (pbPicture.Width - mTextImage.Width)
        If mTextImage.Top + mTextImage.Height > pbPicture.Height Then mTextImage.Top = (pbPicture.Height - mTextImage.Height)

    End Sub

    Private Sub PasteText()

        ' Nothing is pasted unless there is a text object and it is visible.
        If mTextImage Is Nothing Then Exit Sub
        If Not mTextImage.Visible Then Exit Sub


        RaiseEvent SetProgressVisible(pbPicture.Width)

        If Not (PrevPicBitMap Is Nothing) Then PrevPicBitMap.Dispose()
        ' Keeps a copy of the working bitmap as it was before the merge.
        PrevPicBitMap = PictureBitMap.Clone()

        mTextImage.PasteText(PictureBitMap, pbPicture)

        isGrid = False : isGridStep = False

        ' Hands the merged bitmap to the host before the text overlay is hidden.
        RaiseEvent InsertImage(PictureBitMap)

        ' Lets the host's handlers and the progress display update before the overlay is cleared.
        Application.DoEvents()

        RaiseEvent SetProgressUnvisible()
        Application.DoEvents()

        mTextImage.SetCornersUnvisible()

        mTextImage.Visible = False

        Redraw()

    End Sub

    Public Sub Undo()
        RaiseEvent GlobalUndo()
    End Sub

    ''' <summary>
    ''' Choosing Picture hides the colour group and restores the original image and working bitmap.
    ''' </summary>
    Private Sub rbPicture_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPicture.CheckedChanged
        If rbPicture.Checked = False Then
            Exit Sub
        End If

        gpbBackColor.Visible = False
        Application.DoEvents()

        SetOriginal()
    End Sub

    Private Sub rbTransparent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTransparent.CheckedChanged
        If rbTransparent.Checked = False Or pbPicture.Image Is Nothing Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor

        gpbBackColor.Visible = False
        Application.DoEvents()
        ' Sets alpha to 0 but keeps RGB, so switching back to a colour brings back the same hue.
        ' The picture box is hidden while it is cleared.
        BackGrndColor = Color.FromArgb(0, BackGrndColor.R, BackGrndColor.G, BackGrndColor.B)

        pbPicture.Visible = False
        SetColored()
        pbPicture.Visible = True
        Cursor = Cursors.Default
    End Sub

    Private Sub rbSelectColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSelectColor.CheckedChanged
        If rbSelectColor.Checked = False Or pbPicture.Image Is Nothing Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        Application.DoEvents()
        ' Makes the stored colour opaque and shows it in the swatch. Choosing a colour also shows
        ' the colour group.
        BackGrndColor = Color.FromArgb(255, BackGrndColor.R, BackGrndColor.G, BackGrndColor.B)
        pbFontColor.BackColor = BackGrndColor

        gpbBackColor.Visible = True
        Application.DoEvents()
        pbPicture.Visible = False
        SetColored()
        pbPicture.Visible = True

        Cursor = Cursors.Default
    End Sub

    Private Sub cbColorSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbColorSelect.Click

        ' Both the button and the swatch open the colour dialog. SetColored runs even when the
        ' dialog is cancelled.
        If Not CustomColors Is Nothing Then mTextImage.myColorDialog.CustomColors = CustomColors

        If mTextImage.myColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            BackGrndColor = mTextImage.myColorDialog.Color
            CustomColors = mTextImage.myColorDialog.CustomColors

            pbFontColor.BackColor = BackGrndColor
        End If

        SetColored()

    End Sub

    Private Sub pbFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbFontColor.Click

        If Not CustomColors Is Nothing Then mTextImage.myColorDialog.CustomColors = CustomColors
        If mTextImage.myColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            BackGrndColor = mTextImage.myColorDialog.Color
            CustomColors = mTextImage.myColorDialog.CustomColors

            pbFontColor.BackColor = BackGrndColor
        End If

        SetColored()
    End Sub

    ''' <summary>
    ''' Puts both the displayed image and the working bitmap back to the copies taken in Init, so
    ''' anything pasted since then is dropped.
    ''' </summary>
    Private Sub SetOriginal()
        If isInitializing = True OrElse OriginlBitMap Is Nothing OrElse LROrignBitMap Is Nothing Then Exit Sub

        pbPicture.Cursor = Cursors.WaitCursor

        If Not (pbPicture.Image Is Nothing) Then
            pbPicture.Image.Dispose()
            pbPicture.Image = Nothing
        End If

        pbPicture.Image = LROrignBitMap.Clone()
        pbPicture.Refresh()

        If Not (PictureBitMap Is Nothing) Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If

        PictureBitMap = OriginlBitMap.Clone()

        pbPicture.Cursor = Cursors.Default

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Fills the displayed image with BackGrndColor and replaces the working bitmap with a filled
    ''' clone of the blank background. Any earlier paste is dropped. With alpha 0 the result is
    ''' transparent.
    ''' </summary>
    Private Sub SetColored()
        If isInitializing = True OrElse PictureBitMap Is Nothing Then Exit Sub

        pbPicture.Cursor = Cursors.WaitCursor
        Dim g As Graphics

        If Not (pbPicture.Image Is Nothing) Then
            g = Graphics.FromImage(pbPicture.Image)
            g.Clear(BackGrndColor)
            g.Dispose()
            pbPicture.Refresh()
        End If

        If Not (PictureBitMap Is Nothing) Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If

        PictureBitMap = BckGrndBitMap.Clone()

        g = Graphics.FromImage(PictureBitMap)
        g.Clear(BackGrndColor)
        g.Dispose()

        Application.DoEvents()

        Application.DoEvents()


        pbPicture.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Draws in layers: the grid first, then the text, then the rulers on top. If the text was
    ''' rotated with the mouse, its angle is written back to the angle box.
    ''' </summary>
    Private Sub pbPicture_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbPicture.Paint
        Dim g As Graphics = e.Graphics

        If isGrid = True Then
            ImageFunctions.DoDrawGrid(g, New Size(pbPicture.Width, pbPicture.Height))
        End If

        If Not mTextImage Is Nothing Then
            If (Not mTextImage.SmallTextImg Is Nothing) AndAlso (mTextImage.Visible = True) Then
                mTextImage.Draw(g, sender)
                If IsNumeric(txbTextAngle.Text) AndAlso CInt(txbTextAngle.Text) <> mTextImage.TextDataSet.RotateAngle Then
                    txbTextAngle.Text = mTextImage.TextDataSet.RotateAngle
                End If
            End If
        End If

        If (Not mTextRuler Is Nothing) AndAlso (mTextRuler.isShow = True) Then
            mTextRuler.DrawRulers(g, sender)
        End If
    End Sub

    Private Sub mTextImage_Redraw() Handles mTextImage.Redraw
        Redraw()
    End Sub

    ''' <summary>
    ''' Invalidate followed by Update forces a synchronous repaint through pbPicture_Paint.
    ''' </summary>
    Private Sub Redraw()
        pbPicture.Invalidate()
        pbPicture.Update()
    End Sub

    ''' <summary>
    ''' The text object always sees the press first. A press inside the text may show the ruler's
    ''' move outline. A press outside it in sampling mode, and not on a guide, takes the pixel
    ''' colour as the font colour and re-renders. The ruler gets the text bounds only when object
    ''' borders are shown.
    ''' </summary>
    Private Sub pbPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseDown

        If mTextImage Is Nothing Then Exit Sub
        If Not mTextImage.Visible Then Exit Sub

        mTextImage.MouseDown(e, pbPicture.Cursor)

        Dim isDrawOff As Boolean

        If mTextImage.isInText(e.X, e.Y) Then
            If isRot = False Then

                If mTextRuler.isShow = True Then
                    mTextRuler.ShowMoveObject(mTextImage.Left, mTextImage.Top, mTextImage.Width, mTextImage.Height, True)

                    isDrawOff = True
                End If
            End If
        Else
            If isSampleColor = True Then
                If mTextRuler.isOnVGuide = True Or mTextRuler.isOnHGuide = True Then
                Else
                    Dim m_Bitmap As Bitmap = pbPicture.Image
                    ' Mouse coordinates are used directly as pixel coordinates of the displayed
                    ' image. The bounds check keeps GetPixel inside it.
                    If (e.X >= 0 And e.X < m_Bitmap.Width) And (e.Y >= 0 And e.Y < m_Bitmap.Height) Then
                        TextEditObj.FontColor = m_Bitmap.GetPixel(e.X, e.Y)
                        SetText()

                        isDrawOff = True
                    End If
                End If
            End If
        End If

        If mTextRuler.isShow = True Then
            If mTextRuler.isShowObjectBorders Then
                mTextRuler.MouseDown(e, mTextImage.Left, mTextImage.Top, mTextImage.Width, mTextImage.Height)
            Else
                mTextRuler.MouseDown(e, 0, 0, 0, 0)
            End If
        End If

        If isDrawOff = True Then
            pbPicture.Invalidate()
            pbPicture.Update()
        End If

    End Sub

    Private Sub pbPicture_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseMove
        If mTextImage Is Nothing Then Exit Sub
        If Not mTextImage.Visible Then Exit Sub

        If mTextRuler.isShow = True Then
            If mTextRuler.isShowObjectBorders Then
                mTextRuler.MouseMove(e, pbPicture.Cursor, mTextImage.Left, mTextImage.Top, mTextImage.Width, mTextImage.Height)
            Else
                mTextRuler.MouseMove(e, pbPicture.Cursor, 0, 0, 0, 0)
            End If

            pbPicture.Invalidate()
            pbPicture.Update()
        End If

        ' Full mouse handling is passed to the text object only when the pointer is off both
        ' guides and colour sampling is off.
        Dim isAll As Boolean = ((mTextRuler.isOnVGuide = False) And (mTextRuler.isOnHGuide = False) And (isSampleColor = False))
        If Not (mTextImage Is Nothing) Then
            mTextImage.MouseMove(e, pbPicture.Cursor, isAll, isGridStep)

            If Not (mTextImage.isInText(e.X, e.Y)) Then
                If mTextRuler.isOnVGuide = False And mTextRuler.isOnHGuide = False Then
                    If isSampleColor = True Then
                        ' Outside the text and off the guides, the cursor becomes the point icon
                        ' while sampling. Otherwise it becomes the default cursor, unless the
                        ' pointer is over the rotate zone.
                        If mPointCursor Is Nothing Then mPointCursor = New Cursor(Me.GetType(), "POINT.ICO")
                        pbPicture.Cursor = mPointCursor
                    Else
                        If Not (mTextImage.InRotateZone) Then
                            pbPicture.Cursor = Cursors.Default
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub pbPicture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseUp

        If mTextImage Is Nothing Then Exit Sub
        If Not mTextImage.Visible Then Exit Sub

        mTextRuler.MouseUp()

        If isRot = False Then
            mTextImage.MouseUp()
        End If

    End Sub


    ''' <summary>
    ''' Returns 0 when the point is inside the bounds, edges included, and -1 otherwise. For bounds
    ''' X 10 and Width 100, any x from 10 to 110 counts as inside.
    ''' </summary>
    Private Function isInTextImage(ByVal _x As Integer, ByVal _y As Integer) As Integer

        If (mTextImage.Bounds.X <= _x And _x <= mTextImage.Bounds.X + mTextImage.Bounds.Width) And (mTextImage.Bounds.Y <= _y And _y <= mTextImage.Bounds.Y + mTextImage.Bounds.Height) Then
            Return 0
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Builds the designer controls, then translates their captions and tooltips through ToolTip1.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        modTranslate.TranslateAllComponents(Me, ToolTip1)

    End Sub

End Class
