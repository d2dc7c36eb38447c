' Hosts an image editor whose caller picks the image with one of the two SetImage overloads before
' showing the form. The Shown event then reads the bitmap, from the template when template
' cropping is on, otherwise from the file, and builds a blank bitmap from the template if reading
' fails. LoadImage resets the undo history and sizes pbPicture inside pbPictureBckGrnd. Zoom, fit
' and full-size redraw a scaled thumbnail of PictureBitMap. The many empty Overridable hooks are
' filled by derived editors, and OK applies the editor and saves while closing releases the
' bitmap, thumbnail and undo history.
Imports System.IO
Public Class Image_EditForm
    Inherits Image_Form

    ''' <summary>
    ''' Target paths handed to ImageFunctions.Save together with mSrcPath when OK is pressed.
    ''' </summary>
    Public SavePathArray() As String

    Protected mSrcPath As String
    ''' <summary>
    ''' Set from the same value as mSrcPath by both SetImage overloads, so SetOriginal can restore
    ''' mSrcPath after it has been changed.
    ''' </summary>
    Private mOrgPath As String
    Public isEmptyImg As Boolean = False 'When white image is created for wrong file
    'Image
    Protected PictureBitMap As Bitmap = Nothing
    ''' <summary>
    ''' Scaled by the same factor as pbPicture on every Zoom, and used as the thumbnail size drawn
    ''' into pbPicture.
    ''' </summary>
    Protected InsertImageSize As New Size

    'Object Info
    Protected mUndo As Undoing = Nothing
    Protected mSelectInfo As AreaSelectInfo = Nothing

    'Templates
    Protected TemplatesArray As ArrayList = Nothing
    Friend mTemplate As TemplateProperty
    Protected isDrawTemplates As Boolean
    Protected isDoTemplateCrop As Boolean   'True when method is used in AddFrame(),  but False when is used in AddFrameInTemplate()
    Protected isSetCheckBox As Boolean   'in the AddFrane Templates can be selected more then 1 photo
    ''' <summary>
    ''' Starts False and becomes True only after the Shown handler has finished loading, so an OK
    ''' before that point does not save.
    ''' </summary>
    Protected isMaySave As Boolean   'to avoid the picture saving on close when Original selected
    'Mode
    Protected mTemplateIndex As Integer
    ''' <summary>
    ''' When set to Editors.OpenInPhSh, OK may rewrite the save path to a .jpg extension.
    ''' </summary>
    Protected mEditMode As Editors = Editors.None

    Public WithEvents mWacom As Wacom = Nothing

    Private Sub Image_EditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Set Size
        Dim isMaximized As Boolean
        ' The size comes from ImageFunctions.GetSize and is applied only when both dimensions are
        ' positive, so an unset size keeps the designer size.
        Dim strSize As Size = ImageFunctions.GetSize(isMaximized)
        If isMaximized Then
            WindowState = FormWindowState.Maximized
        Else
            If (strSize.Width > 0) And (strSize.Height > 0) Then
                Me.Width = strSize.Width
                Me.Height = strSize.Height
            End If
        End If
    End Sub

    Private Sub Image_EditForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' DoEvents lets the loading label paint before the blocking read and load below.
        lblLoading.Visible = True : Application.DoEvents()

        'Read Image
        ReadImageFromFile(isDoTemplateCrop)

        'Load Picture
        LoadImage()

        lblLoading.Visible = False
        isMaySave = True
    End Sub

    Private Sub Image_EditForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' AutoScroll is turned off while controls are moved and turned back on afterwards, so the
        ' panel does not recalculate its scroll range during layout.
        pnlContolTools.AutoScroll = False
        If WindowState <> FormWindowState.Minimized Then
            LocateControls()
            DoZoomControl()
        End If
        pnlContolTools.AutoScroll = True
    End Sub

    Private Sub LocateControls()
        Dim maxEditPictureHeight As Integer
        Dim minEditPictureWidth As Integer

        pnlContolTools.Top = 5
        pnlContolTools.Height = Me.Height - 50

        grbControls.Top = 0
        grbControls.Height = 680

        grbOKCancel.Top = grbControls.Height - grbOKCancel.Height - 3
        grbZoom.Top = grbOKCancel.Top - grbZoom.Height + 4
        grbSelectToolStrip.Top = grbZoom.Top

        grbSelectTools.Top = 0
        grbSelectTools.Height = grbZoom.Top - 5

        ' The picture panel is square, with a side equal to the smaller of 92% of the form height
        ' and the width left beside the tool panel. For example, a 1200x800 form with a 300 px
        ' tool panel gives min(736, 880) = 736, and the background box inside it becomes 716 with
        ' a 10 px margin.
        maxEditPictureHeight = CInt(Me.Height * 0.92)
        minEditPictureWidth = Me.Width - pnlContolTools.Width - 20
        pnlPicture.Height = IIf((maxEditPictureHeight < minEditPictureWidth), maxEditPictureHeight, minEditPictureWidth)
        pnlPicture.Width = pnlPicture.Height
        pnlPicture.Left = 10
        pnlPicture.Top = 10

        pbPictureBckGrnd.Width = pnlPicture.Width - 20
        pbPictureBckGrnd.Height = pnlPicture.Height - 20
        pbPictureBckGrnd.Left = (pnlPicture.Width - pbPictureBckGrnd.Width) / 2
        pbPictureBckGrnd.Top = (pnlPicture.Height - pbPictureBckGrnd.Height) / 2

        lblLoading.Left = (pbPictureBckGrnd.Width - lblLoading.Width) / 2
        lblLoading.Top = (pbPictureBckGrnd.Height - lblLoading.Height) / 2

        panlProgbar.Left = (pnlPicture.Width - panlProgbar.Width) / 2
        panlProgbar.Top = pnlPicture.Height - panlProgbar.Height - 10

        pnlContolTools.Left = pnlPicture.Left + pnlPicture.Width + 5
        grbControls.Left = 0

        InsertImageInPicBox()

        AddCaption()
    End Sub

    Public Sub SetImage(ByVal _EditMode As Editors, ByVal _Templates As ArrayList, ByVal _TemplateIndex As Integer, ByVal _isDoTemplateCrop As Boolean, ByRef _Wacom As Wacom, Optional ByVal isSetCheckBoxInAddFrame As Boolean = False)
        ' An index outside the list returns without touching any state, so the form keeps whatever
        ' was set before.
        If (_TemplateIndex < 0) Or (_TemplateIndex >= _Templates.Count) Then Exit Sub

        TemplatesArray = _Templates
        mTemplate = _Templates(_TemplateIndex)
        mSrcPath = mTemplate.FileName
        mOrgPath = mSrcPath
        ' Template drawing is enabled only when the first template in the list is the one being
        ' edited.
        isDrawTemplates = (_TemplateIndex = 0)
        mTemplateIndex = _TemplateIndex
        isDoTemplateCrop = _isDoTemplateCrop
        isSetCheckBox = isSetCheckBoxInAddFrame
        mEditMode = _EditMode
        mWacom = _Wacom

    End Sub

    Public Sub SetImage(ByVal _EditMode As Editors, ByVal ImagePath As String)
        ' A missing file returns early, leaving mSrcPath and the mode unchanged.
        If Not File.Exists(ImagePath) Then Exit Sub

        mSrcPath = ImagePath
        mOrgPath = mSrcPath
        isDrawTemplates = False
        isDoTemplateCrop = False
        isSetCheckBox = False
        mEditMode = _EditMode
    End Sub

    Private Sub ReadImageFromFile(ByVal isDoTemplateCrop As Boolean)
        ' The parameter shadows the field of the same name. Both call sites pass the field, so the
        ' choice follows what SetImage stored.
        If (TemplatesArray IsNot Nothing) And (isDoTemplateCrop = True) Then
            ImageFunctions.ReadImage(PictureBitMap, mTemplate)
        Else
            ImageFunctions.ReadImage(PictureBitMap, mSrcPath)
        End If
        'Create Blank Image
        If (PictureBitMap Is Nothing) And (TemplatesArray IsNot Nothing) Then
            ImageFunctions.CreateEmptyImage(PictureBitMap, mTemplate)
            isEmptyImg = True
        End If
    End Sub

    Protected Overridable Sub LoadImage()
        ' Each load, including a reload through SetOriginal, starts a fresh undo history and
        ' disposes the previous one.
        If mUndo IsNot Nothing Then mUndo.Dispose()
        mUndo = New Undoing

        pbPicture.Height = pbPictureBckGrnd.Height
        pbPicture.Width = pbPictureBckGrnd.Width
        pbPicture.Top = pbPictureBckGrnd.Top
        pbPicture.Left = pbPictureBckGrnd.Left

        InsertImageInPicBox()
        pbPicture.Visible = True : pbPicture.BringToFront()

        AddCaption()
    End Sub

    Protected Overridable Sub InsertImageInPicBox()
    End Sub

    Protected Sub LocatePicture()
        pbPicture.Top = (pbPictureBckGrnd.Height - pbPicture.Height) / 2
        pbPicture.Left = (pbPictureBckGrnd.Width - pbPicture.Width) / 2
    End Sub

    Private Sub AddCaption()
        If PictureBitMap Is Nothing Then Exit Sub
        ' The title shows the file name, the bitmap size and the zoom as pbPicture width over
        ' bitmap width. For example, 600 over 3000 shows 20 %.
        Text = "  " & TRE(mCaption) & "  -  " & System.IO.Path.GetFileName(mSrcPath)
        Text = Text & "       Image:  " & PictureBitMap.Width & " x " & PictureBitMap.Height
        Text = Text & "      Zoom:  " & CInt(pbPicture.Width / PictureBitMap.Width * 100) & " % "

        lblToolStripFormCaption.Text = Text
    End Sub

    Private Sub ImageCropForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+Z undoes, Ctrl+plus zooms by 1.2 and Ctrl+minus zooms by 0.8, the same factors used
        ' by the zoom buttons.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.Z Then Undo()
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.Oemplus Then Zoom(1.2)
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.OemMinus Then Zoom(0.8)
    End Sub

    Protected Overridable Sub Undo()
    End Sub

    Private Sub cpisZoomIn_MouseDown() Handles cpisZoomIn.MouseDown
        Zoom(1.2)
        cpisZoomIn.InitLocation(False)
    End Sub

    Private Sub cpisZoomOut_MouseDown() Handles cpisZoomOut.MouseDown
        Zoom(0.8)
        cpisZoomOut.InitLocation(False)
    End Sub

    Private Sub cpiFitSize_MouseDown() Handles cpiFitSize.MouseDown
        FitSize()
        cpiFitSize.InitLocation(False)
    End Sub

    Private Sub cpiFullSize_MouseDown() Handles cpiFullSize.MouseDown
        FullSize()
        cpiFullSize.InitLocation(False)
    End Sub

    Public Sub Zoom(ByVal zmCoefficient As Single)
        If PictureBitMap Is Nothing Then Exit Sub

        'Check if zoom value exists available values
        'MaxZoom 300%, MaxImageSize 2000 x 2000   MinImageSize 10 x 10
        If pbPicture.Width * zmCoefficient / PictureBitMap.Width > 3 Then
            zmCoefficient = 3 * PictureBitMap.Width / pbPicture.Width
        End If
        If (pbPicture.Width * zmCoefficient) > 2000 Then
            zmCoefficient = 2000 / pbPicture.Width
        ElseIf (pbPicture.Width * zmCoefficient) < 10 Then
            zmCoefficient = 10 / pbPicture.Width
        End If
        If (pbPicture.Height * zmCoefficient) > 2000 Then
            zmCoefficient = 2000 / pbPicture.Height
        ElseIf (pbPicture.Height * zmCoefficient) < 10 Then
            zmCoefficient = 10 / pbPicture.Height
        End If
        ' The background box is hidden while the picture box is resized and its image replaced,
        ' then shown again at the end.
        pbPictureBckGrnd.Visible = False

        pbPicture.Height *= zmCoefficient
        pbPicture.Width *= zmCoefficient

        InsertImageSize.Width *= zmCoefficient
        InsertImageSize.Height *= zmCoefficient

        ' The previous thumbnail is disposed before the new one is assigned, so only one scaled
        ' copy stays alive.
        If pbPicture.Image IsNot Nothing Then pbPicture.Image.Dispose() : pbPicture.Image = Nothing
        pbPicture.Image = PictureBitMap.GetThumbnailImage(InsertImageSize.Width, InsertImageSize.Height, Nothing, Nothing)
        pbPicture.Refresh() : pbPictureBckGrnd.Refresh()

        pbPictureBckGrnd.AutoScroll = True
        ' Scrolling is enabled only when the picture is larger than the background box in at least
        ' one direction.
        If pbPicture.Height <= pbPictureBckGrnd.Height And pbPicture.Width <= pbPictureBckGrnd.Width Then pbPictureBckGrnd.AutoScroll = False

        ' On each axis, a picture smaller than the box is centred, and a larger one is aligned to
        ' the current scroll offset.
        If pbPicture.Width <= pbPictureBckGrnd.Width Then
            pbPicture.Left = (pbPictureBckGrnd.Width - pbPicture.Width) / 2
        Else
            pbPicture.Left = pbPictureBckGrnd.AutoScrollPosition.X
        End If
        If pbPicture.Height <= pbPictureBckGrnd.Height Then
            pbPicture.Top = (pbPictureBckGrnd.Height - pbPicture.Height) / 2
        Else
            pbPicture.Top = pbPictureBckGrnd.AutoScrollPosition.Y
        End If
        pbPictureBckGrnd.Visible = True

        DoZoomControl()

        GC.Collect()
        AddCaption()
    End Sub

    Public Sub FullSize()
        ' The factor maps the inserted size back to the bitmap's own width. For example, a bitmap
        ' 3000 wide inserted at 600 gives 5. Zoom then caps the width at 2000 px, so with a 600 px
        ' box the factor becomes about 3.33.
        Dim cf As Single = PictureBitMap.Width / InsertImageSize.Width
        Zoom(cf)
    End Sub

    Public Sub FitSize()
        pbPictureBckGrnd.Visible = False

        ' The scroll state is reset before the derived InsertImageInPicBox lays the image out
        ' again.
        pbPictureBckGrnd.AutoScroll = False
        InsertImageInPicBox()

        pbPictureBckGrnd.Visible = True

        DoZoomControl()
        AddCaption()
    End Sub

    Private Function GetImageInsertion(ByVal ImgSize As Size, ByVal PicBoxSize As Size) As Size
        Dim InsertSize As Size = New Size

        ' An image that already fits is kept at its own size. Otherwise both sides are divided by
        ' the larger of the two ratios, which preserves the aspect ratio. For example, 3000x2000
        ' in 600x600 gives ratios of 5 and 3.33, so the result is 600x400.
        If ImgSize.Width <= PicBoxSize.Width And ImgSize.Height <= PicBoxSize.Height Then
            InsertSize.Width = ImgSize.Width
            InsertSize.Height = ImgSize.Height
        Else
            Dim cfWidth As Single = ImgSize.Width / PicBoxSize.Width
            Dim cfHeight As Single = ImgSize.Height / PicBoxSize.Height

            If cfWidth > cfHeight Then
                InsertSize.Width = ImgSize.Width / cfWidth
                InsertSize.Height = ImgSize.Height / cfWidth
            Else
                InsertSize.Width = ImgSize.Width / cfHeight
                InsertSize.Height = ImgSize.Height / cfHeight
            End If
        End If

        Return InsertSize
    End Function

    Protected Overridable Sub DoZoomControl()
        ucSelectionIF.UpdateSize()
    End Sub

    Private Sub cbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCancel.Click
        Close()
    End Sub

    Private Sub cbOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOK.Click
        Cursor = Cursors.WaitCursor

        ' The derived editor is applied before the save, so the saved bitmap includes its changes.
        ApplyEditor()
        If isMaySave Then
            If mEditMode = Editors.OpenInPhSh Then
                ' When the setting equals 1, the path keeps its folder and name but takes a .jpg
                ' extension, so photo.png is saved as photo.jpg.
                If GetSetting("CalvezaPro", "Config", "IsSaveAsJPG", "0") = 1 Then mSrcPath = System.IO.Path.GetDirectoryName(mSrcPath) & "\" & System.IO.Path.GetFileNameWithoutExtension(mSrcPath) & ".jpg"
            End If
            ImageFunctions.Save(SavePathArray, mSrcPath, PictureBitMap, -1, True)
        End If
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Image_EditForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The bitmap, the thumbnail and the undo history are released here, and the derived editor
        ' is closed without applying its changes.
        If PictureBitMap IsNot Nothing Then PictureBitMap.Dispose() : PictureBitMap = Nothing
        CloseEditorControl(False)

        pbPicture.Visible = False
        If pbPicture.Image IsNot Nothing Then pbPicture.Image.Dispose() : pbPicture.Image = Nothing

        If mUndo IsNot Nothing Then mUndo.Dispose() : mUndo = Nothing

        GC.Collect()

        ' The size and maximized state stored here are what the Load handler reads back on the
        ' next opening.
        ImageFunctions.SaveSize(Size, WindowState = FormWindowState.Maximized)
    End Sub

    Protected Overridable Sub CloseEditorControl(ByVal isApply As Boolean)
    End Sub

    Protected Overridable Sub ApplyEditor()
    End Sub

    Private Sub cbOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOriginal.Click
        SetOriginal()
    End Sub

    Protected Sub SetOriginal()
        lblLoading.Visible = True : Application.DoEvents()
        ' The path is restored first so the reread uses the original file. The template branch of
        ' the read does not depend on this path.
        mSrcPath = mOrgPath
        ReadImageFromFile(isDoTemplateCrop)
        LoadImage()
        lblLoading.Visible = False
    End Sub

    Private Sub tsbSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelect.Click
        ' The button toggles. Hiding the select tools reactivates the editor and hides its area
        ' selection, while showing them deactivates the editor and reinitialises the selection
        ' control with the current picture box and bitmap.
        If grbSelectTools.Visible Then
            grbSelectTools.Visible = False
            grbSelectTools.SendToBack()
            SetEditorActive()
            SetAreaSelectUnvisible(False)
        Else
            grbSelectTools.Visible = True
            grbSelectTools.BringToFront()
            SetEditorNonactive()
            ' DoEvents lets the group box finish showing before the selection control is
            ' initialised.
            Application.DoEvents()

            ucSelectionIF.Init(pbPicture, PictureBitMap)
        End If
    End Sub

    Protected Overridable Sub SetEditorActive()
    End Sub

    Protected Overridable Sub SetEditorNonactive()
    End Sub

    Protected Overridable Sub SetAreaSelectVisible(Optional ByVal isForAll As Boolean = False)
    End Sub

    Protected Overridable Sub SetAreaSelectUnvisible(Optional ByVal isForAll As Boolean = False)
    End Sub

    Private Sub ucSelectionIF_SelectionChanged(ByVal _mSelectInfo As AreaSelectInfo) Handles ucSelectionIF.SelectionChanged
        ' The selection is stored before the derived editor is notified, so UpdateEditorSelection
        ' can read mSelectInfo.
        mSelectInfo = _mSelectInfo
        UpdateEditorSelection()
    End Sub

    Protected Overridable Sub UpdateEditorSelection()
    End Sub

    Protected Sub SetProgressBarVisible(ByVal ProgBarMaxVal As Integer)
        ' The bar is reset to 0 with the given maximum, and the label text is passed through TRE.
        PrgrssBar.Minimum = 0 : PrgrssBar.Maximum = ProgBarMaxVal : PrgrssBar.Value = 0
        panlProgbar.BringToFront() : panlProgbar.Visible = True
        lblProgress.Text = TRE(lblProgress.Text) : lblPrgressNum.Text = "0 %" : Application.DoEvents()
    End Sub

    Protected Sub SetProgressBarUnvisible()
        panlProgbar.Visible = False
        Application.DoEvents()
    End Sub

    Protected Sub IncreaseProgressBar()
        ' The percentage is computed from Value + 1 before the increment, so the label already
        ' matches the new position. For example, a Maximum of 4 and a Value of 0 shows 25%.
        lblPrgressNum.Text = Fix((PrgrssBar.Value + 1) / PrgrssBar.Maximum * 100) & "%" : Application.DoEvents()
        PrgrssBar.Increment(1)
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        tsSelectTool.RightToLeft = System.Windows.Forms.RightToLeft.No
    End Sub

End Class
