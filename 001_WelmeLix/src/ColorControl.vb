' Adjusts the transparency, brightness, contrast, hue, saturation and colorize tint of a picture.
' It previews the result in a PictureBox and applies it to a full-size working bitmap. Init clones
' the source bitmap, stores the template and selection info, replaces the ColorModify and
' snapshots the picturebox image. The trackbar and numeric-box handlers keep each pair in sync,
' write scaled coefficients into ColorModify and call ColorPreview, which rebuilds a
' picturebox-sized copy of the snapshot pixel by pixel. Apply (or Close with apply) runs
' ColorApply, which repeats the same per-pixel pipeline on PictureBitMap, with selection weights
' scaled from picturebox to bitmap coordinates, and hands the result out through InsertImage. Init
' must run before the handlers do anything, because isFinishInit gates them.
Option Compare Text
Option Strict On
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms.DockStyle
Imports MySql.Data.MySqlClient
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Drawing.Bitmap
Imports System.Math

Public Class ColorControl
    Private mColModify As ColorModify   'class that contains some color variables
    Private SelectInfo As AreaSelectInfo    'class that contains some selection variables

    ''' <summary>
    ''' Watermark offsets added once onto the current coefficients. They are in the same units as
    ''' BrightCoef/ContrastCoef, which are ten times the slider value, so 120 equals a brightness
    ''' slider step of 12.
    ''' </summary>
    Dim WM_BrightCoef As Integer = 120
    Dim WM_ContrastCoef As Integer = -50
    Private WithEvents pbPicture As PictureBox  'work picturebox of the Lordarix
    ''' <summary>
    ''' Owned by this control. It is cloned in Init and ResetImage, disposed before each replacement
    ''' and in Close, and ColorApply writes into it in place.
    ''' </summary>
    Private PictureBitMap As Bitmap = Nothing   'work bitmap that the color changes are applied to

    ''' <summary>
    ''' Every preview starts again from this snapshot rather than from the picturebox's current
    ''' image, so repeated slider moves don't stack their effects on an already modified preview.
    ''' </summary>
    Private SavePictureBMP As Bitmap = Nothing  'the bitmap that been used to set as a preview image of the picbox

    Private isFinishInit As Boolean     'indicates that initialization has finished --> if False then coefs can't be changed
    ''' <summary>
    ''' Set only by the watermark button and cleared only by the colorful reset. While it is True,
    ''' the hue, saturation and colorize handlers return without touching the coefficients.
    ''' </summary>
    Private isDoneWatertMark As Boolean     'watermark is been done, but no color modification after that
    Private isPreview As Boolean        'is the preview of the picturebox image
    ''' <summary>
    ''' Set by Apply and reset only by Init, so a second Apply before the next Init returns
    ''' immediately.
    ''' </summary>
    Private isApplied As Boolean        'is the application was already executed, and nothing of interest has changed more

    Private TemplatesArray As ArrayList = Nothing   'the array of the templates, that used to draw vignette and border. Each element of the array is TemplateProperty.
    Private mTemplate As New TemplateProperty


    '-----------the info is been used by the template function to define where to draw templates ------------------
    Private isDrawTemplates As Boolean
    '---------------------------------------------------------------------------------------------------------------

    Public Event InsertImage(ByVal _PictureBitMap As Bitmap)
    ''' <summary>
    ''' Progress protocol, raised only by ColorApply: SetProgressVisible receives the bitmap height,
    ''' IncreaseProgressBar fires once per finished row, and SetProgressUnvisible fires at the end.
    ''' </summary>
    Public Event SetProgressVisible(ByVal MaxVal As Integer)
    Public Event SetProgressUnvisible()
    Public Event IncreaseProgressBar()

    Public Sub Init(ByRef _pbPicture As PictureBox, ByRef _PictureBitMap As Bitmap, Optional ByVal _Templates As ArrayList = Nothing, Optional ByVal _TemplateIndex As Integer = -1, Optional ByVal _SelectInfo As AreaSelectInfo = Nothing)
        ' Cleared first so that no TextChanged handler fired while the control is being reset can
        ' push coefficients or run a preview on half-set state.
        isFinishInit = False
        isApplied = False

        pbPicture = _pbPicture
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        ' The caller's bitmap is cloned, so ColorApply's in-place pixel writes never reach it.
        PictureBitMap = CType(_PictureBitMap.Clone, Bitmap)

        ' `And` evaluates both sides. Templates are kept only when a list is given and the index
        ' is zero or more; otherwise both the list and the current template are cleared.
        If _Templates IsNot Nothing And _TemplateIndex >= 0 Then
            TemplatesArray = _Templates 'the array of templates
            mTemplate = CType(_Templates(_TemplateIndex), TemplateProperty) 'current template property of the selectied template
            ' For example, index 0 gives True and index 2 gives False.
            isDrawTemplates = (_TemplateIndex = 0)  'defines the way of templates drawing - if TemplateIndex = 0 then isDrawTemplates = True (that means usual drawing), otherwise false
        Else
            TemplatesArray = Nothing    'else set templates array to be nothing
            mTemplate = Nothing
        End If

        ' When no selection info is passed, the previous SelectInfo is reused, and a fresh one is
        ' created only on the first call.
        If _SelectInfo IsNot Nothing Then   'that is same as above for selection information variables of the Lordarix
            SelectInfo = _SelectInfo
        Else
            If SelectInfo Is Nothing Then
                SelectInfo = New AreaSelectInfo
            End If
        End If

        If mColModify IsNot Nothing Then
            mColModify.Dispose()
            mColModify = Nothing
        End If
        ' Each Init replaces the coefficient holder with a new ColorModify, so adjustments made
        ' before a previous Init don't carry over.
        mColModify = New ColorModify

        ' Must come after pbPicture is assigned on the earlier line, because the snapshot is read
        ' from that picturebox.
        SavePicBoxImage()

        isFinishInit = True
    End Sub

    ''' <summary>
    ''' If pbPicture is Nothing, the old snapshot is disposed and SavePictureBMP stays Nothing. If
    ''' the picturebox has no image, a blank bitmap of the picturebox size becomes the snapshot.
    ''' </summary>
    Private Sub SavePicBoxImage()
        'set to preview of the picturebox image as a PictureBitMap, to create some effect here
        If SavePictureBMP IsNot Nothing Then
            SavePictureBMP.Dispose()
            SavePictureBMP = Nothing
        End If
        If pbPicture IsNot Nothing Then
            If pbPicture.Image IsNot Nothing Then
                SavePictureBMP = CType(pbPicture.Image.Clone, Bitmap)   'in case if the image of the picturebox has been used 
                'in some other effect or by user then at first we will use image of the picturebox - maybe that sized better
            Else
                SavePictureBMP = New Bitmap(pbPicture.Width, pbPicture.Height)
            End If
        End If
    End Sub

    ''' <summary>
    ''' _SrcPath is ByRef because Apply may change its extension, and the caller sees the new path.
    ''' If pbPicture is already Nothing (control closed or never initialized), it returns at once,
    ''' so a second Close does nothing.
    ''' </summary>
    Public Sub Close(ByRef _SrcPath As String, ByVal _isApply As Boolean)
        If pbPicture Is Nothing Then
            Return
        End If
        If _isApply Then
            ' Runs before the bitmaps are disposed below, because ColorApply reads and writes
            ' PictureBitMap and raises InsertImage with it.
            Apply(_SrcPath)
        End If
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        If SavePictureBMP IsNot Nothing Then
            SavePictureBMP.Dispose()
            SavePictureBMP = Nothing
        End If
        If pbPicture IsNot Nothing Then
            ' Redraw runs before pbPicture is cleared, because Redraw does nothing once pbPicture
            ' is Nothing.
            Redraw()
            pbPicture = Nothing
        End If
        If mColModify IsNot Nothing Then
            mColModify.Dispose()
            mColModify = Nothing
        End If
        GC.Collect()
    End Sub

    Public Sub Apply(ByRef _SrcPath As String)
        If isApplied Then
            Return
        End If
        ' For example, "photo.jpg" in some folder becomes "photo.pfx" in the same folder whenever
        ' TrnspCoef is below 100. Any other value leaves the path as given.
        If mColModify.TrnspCoef < 100 Then  'if transparency has been changed then create new file with another extension - since new file will have alpha chanel then only .pfx file type will save alpha chanel
            _SrcPath = Path.GetDirectoryName(_SrcPath) & "\" & Path.GetFileNameWithoutExtension(_SrcPath) & ".pfx"
        End If
        ColorApply()    'apply current modification to the PictureBitMap
        ' Set even when ColorApply returned early because no coefficient changed.
        isApplied = True
    End Sub

    Private Sub Redraw()    'redraw the picturebox with it's picBoxImage
        If pbPicture IsNot Nothing Then
            pbPicture.Invalidate()
            pbPicture.Update()
        End If
    End Sub

    ''' <summary>
    ''' Only whole-picture mode rebuilds the preview here. The other modes get their preview through
    ''' UpdateSelection.
    ''' </summary>
    Public Sub UpdateSize()
        If SelectInfo IsNot Nothing Then
            If SelectInfo.SelectMode = SelectMode.HolePicture Then
                ColorPreview()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new bitmap is cloned like in Init. The preview still comes from SavePictureBMP, so only
    ''' later ColorApply calls see the new bitmap.
    ''' </summary>
    Public Sub ResetImage(ByRef _PictureBitMap As Bitmap)
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        PictureBitMap = CType(_PictureBitMap.Clone, Bitmap)
        UpdateSize()
    End Sub

    ''' <summary>
    ''' Passing Nothing keeps the current selection and simply recomputes the preview with it.
    ''' </summary>
    Public Sub UpdateSelection(ByVal _SelectInfo As AreaSelectInfo)
        If _SelectInfo IsNot Nothing Then   'if new selection information is given
            SelectInfo = _SelectInfo    'then reallocate new selection information
        End If
        ColorPreview()  'the preview
    End Sub

#Region "interface events"
    ''' <summary>
    ''' The scroll only copies the value into the paired numeric box. The coefficient itself is set
    ''' in that box's TextChanged handler further down.
    ''' </summary>
    Private Sub trbTransparency_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbTransparency.Scroll
        nudTransparency.Value = trbTransparency.Value
        Application.DoEvents()
    End Sub

    Private Sub trbBrightness_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbBrightness.Scroll
        nudBrightness.Value = trbBrightness.Value
        Application.DoEvents()
    End Sub

    Private Sub trbContrast_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbContrast.Scroll
        nudContrast.Value = trbContrast.Value
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' This reverse sync and the scroll handler above can set each other. Assigning an equal value
    ''' is how the pair settles.
    ''' </summary>
    Private Sub nudTransparency_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudTransparency.ValueChanged
        trbTransparency.Value = CType(nudTransparency.Value, Integer)
    End Sub

    Private Sub nudBrightness_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudBrightness.ValueChanged
        trbBrightness.Value = CType(nudBrightness.Value, Integer)
    End Sub

    Private Sub nudContrast_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudContrast.ValueChanged
        trbContrast.Value = CType(nudContrast.Value, Integer)
    End Sub

    ''' <summary>
    ''' Static LastValue keeps the last in-range value across calls and starts at 0. Out-of-range
    ''' text is replaced with it, which raises TextChanged again with a valid value. Non-numeric
    ''' text (for example, while the box is being cleared) is ignored until it parses.
    ''' </summary>
    Private Sub nudTransparency_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudTransparency.TextChanged
        Static LastValue As Integer
        If isFinishInit = False Then
            Return
        End If
        If pbPicture Is Nothing Then
            Return
        End If
        If Not IsNumeric(nudTransparency.Text) Then
            Return
        End If
        If CType(nudTransparency.Text, Integer) >= nudTransparency.Minimum And CType(nudTransparency.Text, Integer) <= nudTransparency.Maximum Then
            trbTransparency.Value = CType(nudTransparency.Text, Integer)
            LastValue = trbTransparency.Value
        Else
            nudTransparency.Text = CStr(LastValue)
        End If
        Application.DoEvents()
        ' TrnspCoef takes the slider value unscaled. Any value below 100 switches on the alpha
        ' path in both pixel pipelines and the .pfx extension in Apply.
        mColModify.TrnspCoef = trbTransparency.Value
        ColorPreview()
    End Sub

    Private Sub nudBrightness_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudBrightness.TextChanged
        Static LastValue As Integer
        If isFinishInit = False Then
            Return
        End If
        If pbPicture Is Nothing Then
            Return
        End If
        If Not IsNumeric(nudBrightness.Text) Then
            Return
        End If
        If CType(nudBrightness.Text, Integer) >= nudBrightness.Minimum And CType(nudBrightness.Text, Integer) <= nudBrightness.Maximum Then
            trbBrightness.Value = CType(nudBrightness.Text, Integer)
            LastValue = trbBrightness.Value
        Else
            nudBrightness.Text = CStr(LastValue)
        End If
        Application.DoEvents()
        ' Scaled by ten: slider 5 gives BrightCoef 50, which the pipeline adds to every channel
        ' before clamping.
        mColModify.BrightCoef = trbBrightness.Value * 10
        ColorPreview()
    End Sub

    Private Sub nudContrast_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudContrast.TextChanged
        Static LastValue As Integer
        If isFinishInit = False Then
            Return
        End If
        If pbPicture Is Nothing Then
            Return
        End If
        If Not IsNumeric(nudContrast.Text) Then
            Return
        End If
        If CType(nudContrast.Text, Integer) >= nudContrast.Minimum And CType(nudContrast.Text, Integer) <= nudContrast.Maximum Then
            trbContrast.Value = CType(nudContrast.Text, Integer)
            LastValue = trbContrast.Value
        Else
            nudContrast.Text = CStr(LastValue)
        End If
        Application.DoEvents()
        ' Scaled by ten: slider 3 gives 30. A channel of 200 then becomes 200 + ((200 - 127) * 30)
        ' \ 100 = 221.
        mColModify.ContrastCoef = trbContrast.Value * 10
        ColorPreview()
    End Sub

    ''' <summary>
    ''' The watermark offsets are added on top of whatever brightness and contrast are already set,
    ''' and the sliders are not moved. The flag stops a second click from adding them again.
    ''' </summary>
    Private Sub cpiWaterMark_MouseDown() Handles cpiWaterMark.MouseDown
        If isDoneWatertMark = True Then
            Return
        End If
        Me.Cursor = Cursors.WaitCursor
        mColModify.BrightCoef += WM_BrightCoef
        mColModify.ContrastCoef += WM_ContrastCoef
        isDoneWatertMark = True
        ColorPreview()
        cpiWaterMark.InitLocation(False)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cpiColorful_MouseDown() Handles cpiColorful.MouseDown
        Me.Cursor = Cursors.WaitCursor
        ' Clears all coefficients before the preview so that it shows the untouched snapshot. The
        ' text resets that follow then re-run their handlers with zero values.
        mColModify.NullifyCoefs()
        isDoneWatertMark = False
        ColorPreview()
        nudBrightness.Text = CStr(0)
        nudContrast.Text = CStr(0)
        nudHue.Text = CStr(0)
        nudSat.Text = CStr(0)
        chbColorize.Checked = False

        cpiColorful.InitLocation(False)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The hue trackbar works in 5-degree steps. For example, trackbar 4 sets the box to 20. The
    ''' early return skips the update when the trackbar already matches the stored hue divided by 5
    ''' and rounded up.
    ''' </summary>
    Private Sub trbHue_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbHue.Scroll
        If trbHue.Value = Math.Ceiling(mColModify.Hue_Val / 5) Then Return
        nudHue.Value = trbHue.Value * 5
        If nudHue.Text = "" Then
            nudHue.Text = CStr(0)
        End If
    End Sub

    Private Sub nudHue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudHue.ValueChanged
        ' Rounds up: text -22 gives Ceiling(-4.4) = -4, and 22 gives Ceiling(4.4) = 5.
        trbHue.Value = CType(Math.Ceiling(CType(nudHue.Text, Integer) / 5), Integer)
    End Sub

    ''' <summary>
    ''' Unlike transparency, brightness and contrast, this handler does not check isFinishInit. It
    ''' does stop while the watermark flag is set.
    ''' </summary>
    Private Sub nudHue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudHue.TextChanged
        Static LastValue As Integer
        If pbPicture Is Nothing Then
            Return
        End If
        If isDoneWatertMark Then
            Return
        End If
        If Not IsNumeric(nudHue.Text) Then
            Return
        End If
        If CType(nudHue.Text, Integer) >= nudHue.Minimum And CType(nudHue.Text, Integer) <= nudHue.Maximum Then
            trbHue.Value = CType(Math.Ceiling(CType(nudHue.Text, Integer) / 5), Integer)
            LastValue = trbHue.Value * 5
        Else
            nudHue.Text = CStr(LastValue)
        End If
        ' Clamps the text to -180..180. Writing Text re-enters this handler with the clamped
        ' value.
        If CType(nudHue.Text, Integer) > 180 Then
            nudHue.Text = CStr(180)
        ElseIf CType(nudHue.Text, Integer) < -180 Then
            nudHue.Text = CStr(-180)
        End If
        ' Rewrites the text in plain integer form, so "015" becomes "15".
        nudHue.Text = CStr(CType(nudHue.Text, Integer))
        trbHue.Value = CType(Math.Ceiling(CType(nudHue.Text, Integer) / 5), Integer)
        Application.DoEvents()
        If nudHue.Text = "" Then
            nudHue.Text = CStr(0)
        End If
        ' Maps signed degrees to 0..350. For example, -20 becomes 340, -5 becomes 355 and is
        ' capped to 350, and 180 stays 180.
        mColModify.Hue_Val = CType(nudHue.Text, Integer)
        If mColModify.Hue_Val < 0 Then
            mColModify.Hue_Val += 360
        End If
        If mColModify.Hue_Val > 350 Then
            mColModify.Hue_Val = 350
        End If
        If mColModify.Hue_Val < 0 Then
            mColModify.Hue_Val = 0
        End If
        ColorPreview()
    End Sub


    ''' <summary>
    ''' Same 5-step mapping as hue: trackbar -10 sets the saturation box to -50.
    ''' </summary>
    Private Sub trbSat_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbSat.Scroll
        If trbSat.Value = Math.Ceiling(mColModify.Sat_Val / 5) Then Return
        nudSat.Value = trbSat.Value * 5
        Application.DoEvents()
        If nudSat.Text = "" Then
            nudSat.Text = CStr(0)
        End If
    End Sub

    Private Sub nudSat_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSat.ValueChanged
        trbSat.Value = CType(Math.Ceiling(CType(nudSat.Text, Integer) / 5), Integer)
    End Sub

    Private Sub nudSat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSat.TextChanged
        Static LastValue As Integer
        If pbPicture Is Nothing Then
            Return
        End If
        If isDoneWatertMark Then
            Return
        End If
        If Not IsNumeric(nudSat.Text) Then
            Return
        End If
        If CType(nudSat.Text, Integer) >= nudSat.Minimum And CType(nudSat.Text, Integer) <= nudSat.Maximum Then
            trbSat.Value = CType(Math.Ceiling(CType(nudSat.Text, Integer) / 5), Integer)
            LastValue = trbSat.Value * 5
        Else
            nudSat.Text = CStr(LastValue)
        End If
        If CType(nudSat.Text, Integer) > 100 Then
            nudSat.Text = CStr(100)
        ElseIf CType(nudSat.Text, Integer) < -100 Then
            nudSat.Text = CStr(-100)
        End If
        nudSat.Text = CStr(CType(nudSat.Text, Integer))
        trbSat.Value = CType(Math.Ceiling(CType(nudSat.Text, Integer) / 5), Integer)
        Application.DoEvents()
        If nudSat.Text = "" Then
            nudSat.Text = CStr(0)
        End If
        ' Negative values are scaled to -255 at most and positive ones to 512 at most. For
        ' example, -50 * 2.55 = -127.5, which rounds to -128 under banker's rounding; 50 becomes
        ' 256; 100 becomes 512; -100 becomes -255.
        mColModify.Sat_Val = CType(nudSat.Text, Integer)
        If mColModify.Sat_Val < 0 Then
            mColModify.Sat_Val = CType(mColModify.Sat_Val * (255 / 100), Integer)
        Else
            mColModify.Sat_Val = CType(mColModify.Sat_Val * (512 / 100), Integer)
        End If
        If mColModify.Sat_Val < -255 Then
            mColModify.Sat_Val = -255
        End If
        If mColModify.Sat_Val > 512 Then
            mColModify.Sat_Val = 512
        End If

        Application.DoEvents()
        ColorPreview()
    End Sub

    ''' <summary>
    ''' Checking the box sets fixed channel multipliers. The pipeline then replaces each pixel with
    ''' its gray average times these values, so gray 100 becomes R 115, G 100, B 85.
    ''' </summary>
    Private Sub chbColorize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbColorize.CheckedChanged
        If pbPicture Is Nothing Then
            Return
        End If
        If isDoneWatertMark Then
            Return
        End If
        If chbColorize.Checked = True Then
            mColModify.R_Coef = 1.15
            mColModify.G_Coef = 1
            mColModify.B_Coef = 0.85
        Else
            ' After NullifyColCoefs, the pipeline's colorize step runs only while one of R_Coef,
            ' G_Coef or B_Coef is above zero.
            mColModify.NullifyColCoefs()
        End If
        ColorPreview()
    End Sub

    Private Sub cpiSepia1_MouseDown() Handles cpiSepia1.MouseDown
        Me.Cursor = Cursors.WaitCursor
        ' Colorize is set before hue and saturation, so the multipliers are already in place when
        ' the hue and saturation handlers run their previews. A hue of -20 ends up stored as 340.
        chbColorize.Checked = True
        nudHue.Text = CStr(-20)
        nudSat.Text = CStr(-50)

        cpiSepia1.InitLocation(False)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub cpiSepia2_MouseDown() Handles cpiSepia2.MouseDown
        Me.Cursor = Cursors.WaitCursor
        chbColorize.Checked = True
        nudHue.Text = CStr(-50)
        nudSat.Text = CStr(-50)

        cpiSepia2.InitLocation(False)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub cpiSepia3_MouseDown() Handles cpiSepia3.MouseDown
        Me.Cursor = Cursors.WaitCursor
        chbColorize.Checked = True
        nudHue.Text = CStr(-150)
        nudSat.Text = CStr(5)

        cpiSepia3.InitLocation(False)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cpiGrayScale_MouseDown() Handles cpiGrayScale.MouseDown
        Me.Cursor = Cursors.WaitCursor
        ' Only the saturation box is changed. Its TextChanged handler scales the minimum into
        ' Sat_Val and refreshes the preview.
        nudSat.Text = CStr(nudSat.Minimum)

        cpiGrayScale.InitLocation(False)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cpiPreview_MouseDown() Handles cpiPreview.MouseDown
        SetSelectionUnvisible()
        cpiPreview.InitLocation(False)
        cpiExitPreview.Visible = True
    End Sub

    Private Sub SetSelectionUnvisible()
        Cursor = Cursors.WaitCursor
        RaiseEvent SelectionUnvisible()
        ' While isPreview is True, ColorPreview returns at its first check, so slider changes are
        ' not previewed until preview mode is left.
        isPreview = True
        Cursor = Cursors.Default
    End Sub

    Private Sub cpiExitPreview_MouseDown() Handles cpiExitPreview.MouseDown
        SetSelectionVisible()
        cpiExitPreview.InitLocation(False)
        cpiExitPreview.Visible = False
    End Sub

    Private Sub SetSelectionVisible()
        Cursor = Cursors.WaitCursor
        RaiseEvent SelectionVisible()
        isPreview = False
        Cursor = Cursors.Default
    End Sub
#End Region

    ''' <summary>
    ''' The effect matrix is built at picturebox size, which is the coordinate space ColorPreview
    ''' indexes it with.
    ''' </summary>
    Private Sub InitMatrixForHolePic()
        If pbPicture IsNot Nothing Then
            If SelectInfo IsNot Nothing Then
                SelectInfo.InitEffectMatrix(pbPicture.Width, pbPicture.Height)
                SavePos()
            End If
        End If
    End Sub

    Private Sub SavePos()
    End Sub

    Private Function isChangedPos() As Boolean

    End Function

    ''' <summary>
    ''' Applies the current coefficients to a picturebox-sized copy of SavePictureBMP and shows it.
    ''' The per-pixel steps run in this order: brightness, contrast, colorize, hue/saturation, blend
    ''' with the original by the selection weight, and clamp. ColorApply repeats the same steps at
    ''' full resolution, so both must be changed together.
    ''' </summary>
    Private Sub ColorPreview()  'set color preview
        If isPreview Or isFinishInit = False Then    'return if preview mode is selected or init was not finished
            Return
        End If
        If pbPicture Is Nothing Then
            Return
        End If
        ' With no coefficient changed, the snapshot is shown again, scaled to the current
        ' picturebox size.
        If Not mColModify.isChangedCoef Then
            pbPicture.Image.Dispose()
            pbPicture.Image = Nothing
            pbPicture.Image = SavePictureBMP.GetThumbnailImage(pbPicture.Width, pbPicture.Height, Nothing, Nothing)
            'if no changes then in the preview mode simply set the saved image to the picbox, as it was before

            Return
        End If
        ' Re-entrancy guard shared by all calls. A call arriving while a pass is running returns
        ' at once. The flag is reset at L0 on both the normal and the error path.
        Static AllreadyHere As Boolean = True

        If AllreadyHere = False Then
            Return
        End If
        AllreadyHere = False
        Dim x As Integer
        Dim y As Integer

        If isPreview Then
            SetSelectionVisible()
        End If
        ' Any exception jumps to L0, which unlocks and disposes the work bitmap and releases the
        ' guard. On success, bmpA is set to Nothing first, so that cleanup is skipped.
        On Error GoTo L0
        ' This Bitmap constructor scales the snapshot to the picturebox's current size, which is
        ' also the size the effect matrix uses.
        Dim bmpA As New Bitmap(SavePictureBMP, pbPicture.Width, pbPicture.Height)   'create new bitmap with preview picbox picture size
        Dim bmData As BitmapData = bmpA.LockBits(New Rectangle(0, 0, bmpA.Width, bmpA.Height), ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        '------------only for Format32bppArgb---------------
        Dim bmA_Stride As Integer = bmData.Stride - (bmpA.Width * 4)    'to lock bytes 
        Dim bmA_Ptr As IntPtr = bmData.Scan0

        ' Shifts Sat_Val from -255..512 to 0..767. For example, -128 becomes 127 and 256 becomes
        ' 511.
        Dim _sat As Integer = mColModify.Sat_Val + 255  'sat should be changed to be -255 to 512 in order to be passed to the HSColor-> it's done that way in order not break 
        ' Integer division of the 0..350 hue, capped at 6: 340 \ 50 = 6 and 120 \ 50 = 2. Both the
        ' raw and the derived values go to ImplementHS.
        Dim _Hue As Integer = mColModify.Hue_Val \ 50   'the function architecture
        If _Hue > 6 Then _Hue = 6

        For y = 0 To bmpA.Height - 1
            For x = 0 To bmpA.Width - 1
                Dim Coef As Single = 0
                ' In whole-picture mode Coef stays 0, yet the pixel is still processed by the
                ' condition below. The blend step is then skipped because it needs 0 < Coef < 1.
                If SelectInfo.SelectMode <> SelectMode.HolePicture Then   'if it's not the whole picture then check the current coef in the matrix
                    Coef = SelectInfo.EffectMatrix(x, y)
                    If SelectInfo.isInverse Then Coef = 1 - Coef
                End If
                If SelectInfo.SelectMode = SelectMode.HolePicture Or Coef > 0 Then
                    Dim A, A_O As Integer    'bmpA is 32-bit image that also stores alpha chanel in fourth value
                    Dim R_O, G_O, B_O As Integer 'R_O, G_O, B_O store the original values in order to use them in the blending, they are unchanged
                    Dim R_Val, G_Val, B_Val As Integer    'R_Val, G_Val, B_Val are been modified
                    ' In a locked Format32bppArgb buffer each pixel is stored as blue, green, red,
                    ' alpha at offsets 0 to 3.
                    B_O = Marshal.ReadByte(bmA_Ptr, 0)
                    G_O = Marshal.ReadByte(bmA_Ptr, 1)
                    R_O = Marshal.ReadByte(bmA_Ptr, 2)
                    B_Val = B_O
                    R_Val = R_O
                    G_Val = G_O
                    If mColModify.TrnspCoef < 100 Then
                        A_O = Marshal.ReadByte(bmA_Ptr, 3)
                        ' The preview adds a 0.85 factor that ColorApply does not. Alpha 255 at
                        ' transparency 60 previews as 130, but is applied as 153.
                        A = CType(A_O * mColModify.TrnspCoef * 0.85 / 100, Integer)
                    End If

                    ' Contrast works on the already brightened value. For example, channel 100
                    ' with brightness 50 and contrast 30 becomes 150, then 150 + (23 * 30) \ 100 =
                    ' 156.
                    If mColModify.BrightCoef <> 0 Or mColModify.ContrastCoef <> 0 Then  'if some color modificaton has been done
                        B_Val += mColModify.BrightCoef
                        G_Val += mColModify.BrightCoef
                        R_Val += mColModify.BrightCoef

                        'contrast changes------
                        B_Val += ((B_Val - 127) * mColModify.ContrastCoef) \ 100     ' 127 -is the medium value for gray scale
                        G_Val += ((G_Val - 127) * mColModify.ContrastCoef) \ 100
                        R_Val += ((R_Val - 127) * mColModify.ContrastCoef) \ 100

                    End If

                    If mColModify.R_Coef > 0 Or mColModify.G_Coef > 0 Or mColModify.B_Coef > 0 Then 'if not all coefs are nullified then we have colorized image
                        Dim GrayScale As Integer = CType((R_Val + G_Val + B_Val) / 3, Integer)
                        R_Val = CType(GrayScale * mColModify.R_Coef, Integer)
                        G_Val = CType(GrayScale * mColModify.G_Coef, Integer)
                        B_Val = CType(GrayScale * mColModify.B_Coef, Integer)
                    End If

                    If mColModify.Hue_Val <> 0 Or mColModify.Sat_Val <> 0 Then  'if Hue_Val or Sat_Val have been changed --> means (Hue_Val<>0 or Sat_Val<>0), so need to call the HSLColor functione 
                        ImplementHS(mColModify.Hue_Val, mColModify.Sat_Val, R_Val, G_Val, B_Val, _sat, _Hue)
                    End If
                    ' Partial selection weights mix the changed pixel with the original. With Coef
                    ' 0.25, R_O 100 and R_Val 200, the result is 75 + 50 = 125.
                    If Coef > 0 And Coef < 1 Then   'if coef is between 0 and 1 then blend the changed values with the original ones
                        R_Val = CType(R_O * (1 - Coef) + R_Val * Coef, Integer)  'the columns have to been not greater then 255 --> if more - then simple set 255
                        G_Val = CType(G_O * (1 - Coef) + G_Val * Coef, Integer)
                        B_Val = CType(B_O * (1 - Coef) + B_Val * Coef, Integer)
                        If mColModify.TrnspCoef < 100 Then
                            A = CType(A_O * (1 - Coef) + A * Coef, Integer)
                        End If
                    End If
                    ' Clamping must come before the Byte conversions below. A value outside 0..255
                    ' would raise an overflow there and send the preview to L0 without updating
                    ' the picturebox.
                    If R_Val > 255 Then R_Val = 255
                    If G_Val > 255 Then G_Val = 255
                    If B_Val > 255 Then B_Val = 255
                    If R_Val < 0 Then
                        R_Val = 0
                    End If
                    If G_Val < 0 Then G_Val = 0
                    If B_Val < 0 Then B_Val = 0

                    If mColModify.TrnspCoef < 100 Then
                        If A > 255 Then A = 255
                        If A < 0 Then A = 0
                    End If

                    Marshal.WriteByte(bmA_Ptr, 0, CType(B_Val, Byte))
                    Marshal.WriteByte(bmA_Ptr, 1, CType(G_Val, Byte))
                    Marshal.WriteByte(bmA_Ptr, 2, CType(R_Val, Byte))
                    ' When transparency is at 100 or more, the alpha byte is left as it was.
                    If mColModify.TrnspCoef < 100 Then
                        Marshal.WriteByte(bmA_Ptr, 3, CType(A, Byte))
                    End If
                End If
                ' Advances one pixel (4 bytes). After a row, the padding is added to reach the
                ' next row's start.
                bmA_Ptr = CType(bmA_Ptr.ToInt64 + 4, IntPtr)
            Next
            bmA_Ptr = CType(bmA_Ptr.ToInt64 + bmA_Stride, IntPtr)
        Next
        bmpA.UnlockBits(bmData)
        bmData = Nothing
        ' The old preview image is disposed before it is replaced. A clone is assigned so that
        ' bmpA can be disposed right after.
        pbPicture.Image.Dispose()
        pbPicture.Image = Nothing
        pbPicture.Image = CType(bmpA.Clone, Bitmap) 'set bmpA to the picbox picture as a preview image
        bmpA.Dispose()
        bmpA = Nothing
L0:
        If bmpA IsNot Nothing Then
            If bmData IsNot Nothing Then
                bmpA.UnlockBits(bmData)
                bmData = Nothing
            End If
            bmpA.Dispose()
            bmpA = Nothing
        End If
        AllreadyHere = True
    End Sub


    ''' <summary>
    ''' Runs the same pipeline as ColorPreview, but writes into PictureBitMap at full resolution.
    ''' Selection geometry recorded in picturebox coordinates is scaled up to bitmap coordinates.
    ''' </summary>
    Private Sub ColorApply()    'apply new color changes to the PictureBitMap 
        If isFinishInit = False Then Return
        ' Nothing is locked or raised when nothing changed, so the host sees no progress events
        ' and no InsertImage.
        If Not mColModify.isChangedCoef() Then  'if no changes then just return
            Return
        End If
        If isPreview Then
            SetSelectionVisible()
        End If
        Dim bmpSR As Bitmap = Nothing
        Dim x, y As Integer

        Dim A, A_O As Integer
        Dim R_O, G_O, B_O As Integer    'original picture has to be stored to do some functions there, they are not been changed
        Dim R_Ch, G_Ch, B_Ch As Integer     'will be changed due to color modification changes
        Dim L, T As Integer
        Dim CoefX_S, CoefY_S As Single
        Dim pX, pY As Integer
        Dim pw, ph As Integer
        Dim Coef As Single
        Dim bmB As BitmapData = Nothing
        Dim bmp_stride As Integer
        Dim bmp_prt As IntPtr
        ' The progress maximum is the row count, matching the one IncreaseProgressBar per row
        ' raised in the loop.
        RaiseEvent SetProgressVisible(PictureBitMap.Height)
        Dim bmData    As BitmapData = PictureBitMap.LockBits(New Rectangle(0, 0, PictureBitMap.Width, PictureBitMap.Height), ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim bmA_Stride As Integer = bmData.Stride - (PictureBitMap.Width * 4)
        Dim bmA_Ptr As IntPtr = bmData.Scan0

        If (SelectInfo.SelectMode = SelectMode.Mask) Then
            ' Picturebox-to-bitmap scale. For a 2000-pixel bitmap shown in a 500-pixel box,
            ' CoefX_S is 4, so a mask bound X of 30 becomes pX 120.
            CoefX_S = CSng(PictureBitMap.Width / pbPicture.Width)
            CoefY_S = CSng(PictureBitMap.Height / pbPicture.Height)
            pX = CType(SelectInfo.Mask.Bounds.X * CoefX_S, Integer)
            pY = CType(SelectInfo.Mask.Bounds.Y * CoefY_S, Integer)
            pw = CType(SelectInfo.Mask.Bounds.Width * CoefX_S, Integer)
            ph = CType(SelectInfo.Mask.Bounds.Height * CoefY_S, Integer)
            ' The mask image is thumbnailed to bitmap resolution and passed to RotateImage with
            ' the mask's angle before it is locked. Its pixels then supply the per-pixel weights.
            bmpSR = CType(SelectInfo.Mask.MaskImgBitMap.GetThumbnailImage(CType(SelectInfo.Mask.Width * CoefX_S, Integer), CType(SelectInfo.Mask.Height * CoefY_S, Integer), Nothing, Nothing), Bitmap)
            RotateImage(bmpSR, SelectInfo.Mask.RotateAngle)
            bmB = bmpSR.LockBits(New Rectangle(0, 0, bmpSR.Width, bmpSR.Height), ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            bmp_stride = bmB.Stride - (bmpSR.Width * 4)
            bmp_prt = bmB.Scan0
        ElseIf (SelectInfo.SelectMode = SelectMode.Frame Or SelectInfo.SelectMode = SelectMode.Shape) Then
            CoefX_S = CSng(PictureBitMap.Width / pbPicture.Width)
            CoefY_S = CSng(PictureBitMap.Height / pbPicture.Height)
            pX = CType(SelectInfo.Frame.Bounds.X * CoefX_S, Integer)
            pY = CType(SelectInfo.Frame.Bounds.Y * CoefY_S, Integer)
            pw = CType(SelectInfo.Frame.Bounds.Width * CoefX_S, Integer)
            ph = CType(SelectInfo.Frame.Bounds.Height * CoefY_S, Integer)
            bmpSR = CType(SelectInfo.Frame.FrameBMP.GetThumbnailImage(CType(SelectInfo.Frame.Width * CoefX_S, Integer), CType(SelectInfo.Frame.Height * CoefY_S, Integer), Nothing, Nothing), Bitmap)
            RotateImage(bmpSR, SelectInfo.Frame.RotateAngle)
            bmB = bmpSR.LockBits(New Rectangle(0, 0, bmpSR.Width, bmpSR.Height), ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            bmp_stride = bmB.Stride - (bmpSR.Width * 4)
            bmp_prt = bmB.Scan0
        ElseIf SelectInfo.SelectMode = SelectMode.Lasso Or SelectInfo.SelectMode = SelectMode.Delete Or
        SelectInfo.SelectMode = SelectMode.ObjectSel Or SelectInfo.SelectMode = SelectMode.ColorSel Then
            pw = PictureBitMap.Width
            ph = PictureBitMap.Height
            ' ResizeMatrix gets the matrix and the bitmap size before the loop indexes
            ' EffectMatrix(x, y) with bitmap coordinates.
            ResizeMatrix(SelectInfo.EffectMatrix, pw, ph)
        End If
        '------------only for Format32bppArgb---------------

        Dim _sat As Integer = mColModify.Sat_Val + 255
        Dim _Hue As Integer = mColModify.Hue_Val \ 50
        If _Hue > 6 Then _Hue = 6

        For y = 0 To PictureBitMap.Height - 1
            For x = 0 To PictureBitMap.Width - 1
                If SelectInfo.SelectMode = SelectMode.Mask Or (SelectInfo.SelectMode = SelectMode.Shape Or SelectInfo.SelectMode = SelectMode.Frame) Then
                    ' Coordinates relative to the selection's scaled top-left corner. Pixels
                    ' outside the pw by ph box get weight 0.
                    L = x - pX
                    T = y - pY
                    If (L >= 0 And L < pw And T >= 0 And T < ph) Then
                        bmp_prt = bmB.Scan0
                        ' bmp_stride is only the row padding, so this offset is T * full stride +
                        ' 4 * L. With width 10 and no padding, T = 2 and L = 3 give 4 * 23 = 92
                        ' bytes.
                        bmp_prt = CType(bmp_prt.ToInt64 + T * bmp_stride + 4 * (T * bmpSR.Width + L), IntPtr)
                        ' The blue byte of the selection image is the weight: 255 gives 1, and 128
                        ' gives about 0.502.
                        Coef = CSng(Marshal.ReadByte(bmp_prt, 0) / 255)
                    Else
                        Coef = 0
                    End If
                ElseIf SelectInfo.SelectMode = SelectMode.Lasso Or SelectInfo.SelectMode = SelectMode.Delete Or
                        SelectInfo.SelectMode = SelectMode.ObjectSel Or SelectInfo.SelectMode = SelectMode.ColorSel Then
                    Coef = SelectInfo.EffectMatrix(x, y)
                Else
                    Coef = 1
                End If
                ' Inversion is applied in every mode. In whole-picture mode it turns 1 into 0, but
                ' the next condition still processes the pixel and the blend below is skipped for
                ' that mode, so inversion has no effect there.
                If SelectInfo.isInverse Then Coef = 1 - Coef
                If SelectInfo.SelectMode = SelectMode.HolePicture Or Coef > 0 Then
                    B_O = Marshal.ReadByte(bmA_Ptr, 0)
                    G_O = Marshal.ReadByte(bmA_Ptr, 1)
                    R_O = Marshal.ReadByte(bmA_Ptr, 2)
                    B_Ch = B_O
                    R_Ch = R_O
                    G_Ch = G_O
                    If mColModify.TrnspCoef < 100 Then
                        A_O = Marshal.ReadByte(bmA_Ptr, 3)
                        ' Unlike the preview, no 0.85 factor is used here.
                        A = CType(A_O * mColModify.TrnspCoef / 100, Integer)
                    End If
                    If mColModify.BrightCoef <> 0 Or mColModify.ContrastCoef <> 0 Then
                        B_Ch += mColModify.BrightCoef
                        G_Ch += mColModify.BrightCoef
                        R_Ch += mColModify.BrightCoef

                        B_Ch += ((B_Ch - 127) * mColModify.ContrastCoef) \ 100   ' 127 -is the medium value for gray scale
                        G_Ch += ((G_Ch - 127) * (mColModify.ContrastCoef)) \ 100

                        R_Ch += ((R_Ch - 127) * mColModify.ContrastCoef) \ 100

                    End If
                    If mColModify.R_Coef > 0 Or mColModify.G_Coef > 0 Or mColModify.B_Coef > 0 Then
                        Dim GrayScale As Integer
                        GrayScale = CInt((R_Ch + G_Ch + B_Ch) / 3)
                        R_Ch = CType(GrayScale * mColModify.R_Coef, Integer)
                        G_Ch = CType(GrayScale * mColModify.G_Coef, Integer)
                        B_Ch = CType(GrayScale * mColModify.B_Coef, Integer)
                    End If

                    If mColModify.Hue_Val <> 0 Or mColModify.Sat_Val <> 0 Then
                        ImplementHS(mColModify.Hue_Val, mColModify.Sat_Val, R_Ch, G_Ch, B_Ch, _sat, _Hue)
                    End If

                    If SelectInfo.SelectMode <> SelectMode.HolePicture Then
                        If Coef > 0 And Coef < 1 Then
                            R_Ch = CType((R_O * (1 - Coef)) + (R_Ch * Coef), Integer)  'the columns have to been not greater then 255 --> if more - then simple set 255
                            G_Ch = CType((G_O * (1 - Coef)) + (G_Ch * Coef), Integer)
                            B_Ch = CType((B_O * (1 - Coef)) + (B_Ch * Coef), Integer)
                            If mColModify.TrnspCoef < 100 Then
                                A = CType((A_O * (1 - Coef)) + (A * Coef), Integer)
                            End If
                        End If
                    End If

                    If R_Ch > 255 Then R_Ch = 255
                    If G_Ch > 255 Then G_Ch = 255
                    If B_Ch > 255 Then B_Ch = 255
                    If R_Ch < 0 Then
                        R_Ch = 0
                    End If
                    If G_Ch < 0 Then G_Ch = 0
                    If B_Ch < 0 Then B_Ch = 0

                    If mColModify.TrnspCoef < 100 Then
                        If A > 255 Then A = 255
                        If A < 0 Then A = 0
                    End If

                    Marshal.WriteByte(bmA_Ptr, 0, CType(B_Ch, Byte))
                    Marshal.WriteByte(bmA_Ptr, 1, CType(G_Ch, Byte))
                    Marshal.WriteByte(bmA_Ptr, 2, CType(R_Ch, Byte))
                    If mColModify.TrnspCoef < 100 Then
                        Marshal.WriteByte(bmA_Ptr, 3, CType(A, Byte))
                    End If
                End If
                bmA_Ptr = CType(bmA_Ptr.ToInt64 + 4, IntPtr)
            Next
            bmA_Ptr = CType(bmA_Ptr.ToInt64 + bmA_Stride, IntPtr)
            RaiseEvent IncreaseProgressBar()
        Next
        PictureBitMap.UnlockBits(bmData)
        ' Only these three modes locked a selection bitmap, so only they unlock and dispose one.
        If (SelectInfo.SelectMode = SelectMode.Frame Or SelectInfo.SelectMode = SelectMode.Mask Or SelectInfo.SelectMode = SelectMode.Shape) Then
            bmpSR.UnlockBits(bmB)
            bmpSR.Dispose()
            bmpSR = Nothing
        End If
        RaiseEvent SetProgressUnvisible()
        ' Subscribers receive this control's own bitmap. Close disposes it right after Apply, so a
        ' subscriber that keeps the image needs its own copy.
        RaiseEvent InsertImage(PictureBitMap)   'insert new image to the PictureBitMap
    End Sub
    Public Event GlobalUndo()   'global undo function
    Public Event SelectionVisible()
    Public Event SelectionUnvisible()
    ''' <summary>
    ''' Lets other classes trigger the host's global undo by raising GlobalUndo.
    ''' </summary>
    Public Sub Undo()   'just to make some visibility about global undo from other classes
        RaiseEvent GlobalUndo()
    End Sub
    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the controls and ToolTip1 passed to
        ' TranslateAllComponents already exist.
        TranslateAllComponents(Me, ToolTip1)
    End Sub

End Class
