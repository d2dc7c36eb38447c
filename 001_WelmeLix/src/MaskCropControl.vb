' Hosts the mask-and-crop step of an image editor: it lays a movable GraphicMask over a PictureBox
' and turns the mask's screen rectangle into a crop or mask of a full-size working bitmap. Init
' must run first; it builds the working copies, a fresh undo store and the mask, and Close
' releases them all. The crop and mask-only previews set flags that Undo, MaskCropApply and Close
' read to decide what to reverse or commit. Each result reaches the host through the InsertImage
' event, and progress events from the mask are passed straight through.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Public Class MaskCropControl

    ''' <summary>
    ''' Full-resolution working image. Every crop, rotation and undo restore replaces or changes
    ''' this bitmap, not the image shown in the PictureBox.
    ''' </summary>
    Dim PictureBitMap As Bitmap = Nothing
    Dim PrevPicBitMap As Bitmap = Nothing
    ''' <summary>
    ''' Copies taken in Init: the full-size source and the PictureBox's display image. Close
    ''' releases them.
    ''' </summary>
    Dim SavePicBMP_HR As Bitmap = Nothing
    Dim SavePicBMP_LR As Bitmap = Nothing
    Private mUndo As Undoing

    ''' <summary>
    ''' Folder from which mask shapes are listed and loaded; it is passed to every GraphicMask load
    ''' and apply call.
    ''' </summary>
    Dim masksPath As String = MasksDataManager.GetMasksDir() + "\Masks\"
    Private WithEvents pbPicture As PictureBox
    Private WithEvents mMask As GraphicMask = Nothing
    Dim TemplatesArray As ArrayList = Nothing
    Dim mTemplate As New TemplateProperty
    Dim isDrawTemplates As Boolean
    ''' <summary>
    ''' isDoneCrop and isDoneMask mark an unapplied preview; isApplied makes MaskCropApply a
    ''' one-time commit and also blocks ResetImage.
    ''' </summary>
    Dim isDoneCrop As Boolean
    Dim isDoneMask As Boolean
    Dim isApplied As Boolean


    ''' <summary>
    ''' Clones the incoming bitmap rather than keeping it, so later crops never touch the caller's
    ''' image. Templates are kept only for a non-negative index, and only index 0 makes SetMask draw
    ''' them.
    ''' </summary>
    Public Sub Init(ByRef _pbPicture As PictureBox, ByRef _PictureBitMap As Bitmap, Optional ByVal _Templates As ArrayList = Nothing, Optional ByVal _TemplateIndex As Integer = -1)

        pbPicture = _pbPicture

        If Not (PictureBitMap Is Nothing) Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        PictureBitMap = _PictureBitMap.Clone

        If Not (SavePicBMP_HR Is Nothing) Then
            SavePicBMP_HR.Dispose()
            SavePicBMP_HR = Nothing
        End If
        SavePicBMP_HR = PictureBitMap.Clone

        If Not (SavePicBMP_LR Is Nothing) Then
            SavePicBMP_LR.Dispose()
            SavePicBMP_LR = Nothing
        End If
        SavePicBMP_LR = pbPicture.Image.Clone


        ' Each Init starts with an empty undo history, so Undo cannot step back past this image.
        If (Not mUndo Is Nothing) Then
            mUndo.Dispose()
        End If
        mUndo = New Undoing

        If (Not _Templates Is Nothing) And (_TemplateIndex >= 0) Then
            TemplatesArray = _Templates
            mTemplate = _Templates(_TemplateIndex)
            isDrawTemplates = (_TemplateIndex = 0)
        Else
            TemplatesArray = Nothing
            mTemplate = Nothing
        End If

        If Not mMask Is Nothing Then
            mMask.Dispose()
            mMask = Nothing
        End If

        mMask = New GraphicMask
        ' Forces the new mask visible. After that, SetMask keeps whatever visibility the mask
        ' already has.
        SetMask(True)

        LoadMasks()

        isDoneCrop = False
        isDoneMask = False
        isApplied = False

    End Sub

    ''' <summary>
    ''' Stretches the mask frame over the whole PictureBox. Because w and h equal the box size, x
    ''' and y always come out 0. Any exception is swallowed, so a failed layout leaves the previous
    ''' mask state in place.
    ''' </summary>
    Public Sub SetMask(Optional ByVal isSetMaskVisible As Boolean = False)
        Try
            Dim w, h, x, y As Integer

            Dim bTemp As Boolean
            bTemp = mMask.Visible Or isSetMaskVisible

            w = pbPicture.Width
            h = pbPicture.Height
            y = (pbPicture.Height - h) / 2
            x = (pbPicture.Width - w) / 2
            mMask.SetMask(pbPicture, x, y, w, h, 0, True, False, bTemp)

            If isDrawTemplates Then
                mMask.AddTemplates(TemplatesArray)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Public Sub Close(ByRef _SrcPath As String)
        ' A preview that is still pending is committed rather than lost. The ByRef path is
        ' rewritten to the same folder and name with a .pfx extension, so the caller receives the
        ' new name. MaskCropApply gets an empty string so it does not rename the path a second
        ' time.
        If isDoneCrop Or isDoneMask Then
            ' Need to save Mask crop before closing
            _SrcPath = System.IO.Path.GetDirectoryName(_SrcPath) + "\" + System.IO.Path.GetFileNameWithoutExtension(_SrcPath) + ".pfx"

            Dim ss As String = ""
            MaskCropApply(ss)
        End If

        If Not (mMask Is Nothing) Then
            mMask.Dispose()
            mMask = Nothing
        End If

        If Not (PictureBitMap Is Nothing) Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If

        If Not (PrevPicBitMap Is Nothing) Then
            PrevPicBitMap.Dispose()
            PrevPicBitMap = Nothing
        End If

        If Not (SavePicBMP_HR Is Nothing) Then
            SavePicBMP_HR.Dispose()
            SavePicBMP_HR = Nothing
        End If

        If Not (SavePicBMP_LR Is Nothing) Then
            SavePicBMP_LR.Dispose()
            SavePicBMP_LR = Nothing
        End If

        If (Not pbPicture Is Nothing) Then
            pbPicture.Invalidate()
            pbPicture.Update()
            pbPicture = Nothing
        End If

        If (Not mUndo Is Nothing) Then
            mUndo.Dispose()
            mUndo = Nothing
        End If

        ' Forces the bitmaps disposed above to be reclaimed at once.
        System.GC.Collect()
    End Sub

    Public Sub ResetImage(ByRef _PictureBitMap As Bitmap)
        ' Once the result is applied, a new source image is ignored until Init runs again.
        If (isApplied) Then Exit Sub

        If Not (PictureBitMap Is Nothing) Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If

        PictureBitMap = _PictureBitMap.Clone
        SetMask(mMask.Visible)
    End Sub

    Public Sub SetActive()
        mMask.SetVisible()
    End Sub

    Public Sub SetNonactive()
        mMask.SetUnvisible()
    End Sub

    Private Sub LoadMasks()
        mMask.LoadMasks(cmbMaskType, ImageListMask, lvwMaskList, masksPath)
    End Sub

    ''' <summary>
    ''' Choosing another mask type or shape drops any pending preview state, so Close will not
    ''' auto-apply it and Undo goes straight to the bitmap history.
    ''' </summary>
    Private Sub cmbMaskType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMaskType.SelectedIndexChanged
        mMask.MaskType_SelectedIndexChanged(cmbMaskType, ImageListMask, lvwMaskList, masksPath)
        isDoneCrop = False
        isDoneMask = False
    End Sub

    Private Sub lvwMaskList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lvwMaskList.Click
        mMask.lvwMaskList_Click(lvwMaskList, masksPath)
        isDoneCrop = False
        isDoneMask = False
    End Sub

    Private Sub cpiDoCrop_MouseDown() Handles cpiDoCrop.MouseDown
        cpiDoCrop.Cursor = Cursors.WaitCursor
        MaskCropPreview()
        cpiDoCrop.InitLocation(False)
        cpiDoCrop.Cursor = Cursors.Default
    End Sub

    Private Sub cpiDoMask_MouseDown() Handles cpiDoMask.MouseDown
        cpiDoMask.Cursor = Cursors.WaitCursor
        MaskWithoutCropPreview()
        cpiDoMask.InitLocation(False)
        cpiDoMask.Cursor = Cursors.Default
    End Sub

    Private Sub cpiUnDo_MouseDown() Handles cpiUnDo.MouseDown
        Undo()
        cpiUnDo.InitLocation(False)
    End Sub

    ''' <summary>
    ''' Maps the mask rectangle from PictureBox pixels to bitmap pixels. For example, with a
    ''' 2000-pixel-wide image in a 500-pixel box, dRatio is 4, so a mask at Left 50 and Width 100
    ''' crops x from 200 to 600. Products are converted to Integer implicitly, so they round to the
    ''' nearest integer.
    ''' </summary>
    Public Sub MaskCropPreview()

        If mMask Is Nothing Then Exit Sub
        If mMask.Visible = False Then Exit Sub

        Dim x1, y1, x2, y2 As Integer
        Dim Ang As Integer
        Dim dRatio, hRatio As Double

        dRatio = PictureBitMap.Width / pbPicture.Width
        hRatio = PictureBitMap.Height / pbPicture.Height
        pbPicture.Cursor = Cursors.WaitCursor

        ' The progress maximum is the mask width scaled by the height ratio, not by dRatio.
        RaiseEvent SetProgressVisible(CInt(Fix(mMask.Width * hRatio)))

        ' The snapshot is taken before rotation and crop, so Undo can restore the uncropped image.
        mUndo.SaveLastBMP(PictureBitMap)

        Ang = mMask.RotateAngle
        ' Rotates the image by the opposite angle around the mask's centre, mapped to image
        ' pixels, so the tilted mask region becomes axis-aligned before the rectangular crop.
        If Ang <> 0 Then
            ImageFunctions.RotateImageAroundPoint(PictureBitMap, -Ang, New Point((mMask.Left + mMask.Width / 2) * dRatio, (mMask.Top + mMask.Height / 2) * hRatio))
        End If

        x1 = mMask.Left * dRatio
        x2 = (mMask.Left + mMask.Width) * dRatio
        y1 = mMask.Top * hRatio
        y2 = (mMask.Top + mMask.Height) * hRatio

        ImageFunctions.DoCrop(PictureBitMap, x1, x2, y1, y2)


        mMask.SetPreview()

        RaiseEvent InsertImage(PictureBitMap)

        RaiseEvent SetProgressUnvisible()

        pbPicture.Cursor = Cursors.Default
        isDoneCrop = True
    End Sub

    Public Sub MaskCropApply(Optional ByRef _SrcPath As String = "")
        ' Runs at most once per Init; later calls, including the one from Close, return
        ' immediately.
        If (isApplied) Then Exit Sub
        isApplied = True

        isDoneCrop = False
        If _SrcPath <> "" Then
            _SrcPath = System.IO.Path.GetDirectoryName(_SrcPath) + "\" + System.IO.Path.GetFileNameWithoutExtension(_SrcPath) + ".pfx"
        End If

        pbPicture.Cursor = Cursors.WaitCursor

        mUndo.SaveLastBMP(PictureBitMap)

        ' A mask-only preview is committed without cropping; otherwise the crop-style mask is
        ' applied, including after a crop preview or when no preview was made.
        If isDoneMask Then
            mMask.DoMaskWithoutCrop(PictureBitMap, pbPicture, masksPath, True)
        Else
            mMask.DoMaskCrop(PictureBitMap, pbPicture, masksPath, True)
        End If

        mMask.UnsetPreview()
        mMask.SetUnvisible()

        RaiseEvent InsertImage(PictureBitMap)
        pbPicture.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Unlike the crop preview, this changes only the overlay and not the bitmap, so it saves no
    ''' undo snapshot.
    ''' </summary>
    Public Sub MaskWithoutCropPreview()

        If mMask Is Nothing Then Exit Sub
        If mMask.Visible = False Then Exit Sub

        Dim hRatio As Double

        hRatio = PictureBitMap.Height / pbPicture.Height
        pbPicture.Cursor = Cursors.WaitCursor

        RaiseEvent SetProgressVisible(CInt(Fix(mMask.Width * hRatio)))

        mMask.SetPreview()

        pbPicture.Invalidate()
        pbPicture.Update()

        RaiseEvent SetProgressUnvisible()

        pbPicture.Cursor = Cursors.Default

        isDoneMask = True
    End Sub

    Public Sub Undo()
        ' A pending preview is cancelled first. A mask-only preview never changed the bitmap, so a
        ' repaint is enough. A crop preview continues on to restore the snapshot that
        ' MaskCropPreview saved.
        If isDoneCrop Or isDoneMask Then
            mMask.UnsetPreview()
            Dim isCropPending As Boolean = isDoneCrop
            isDoneCrop = False
            isDoneMask = False
            If Not isCropPending Then
                pbPicture.Invalidate()
                Exit Sub
            End If
        End If


        PrevPicBitMap = mUndo.GetLastBMP()
        If Not (PrevPicBitMap Is Nothing) Then
            pbPicture.Cursor = Cursors.WaitCursor

            If Not (PictureBitMap Is Nothing) Then
                PictureBitMap.Dispose()
                PictureBitMap = Nothing
            End If

            ' Keeps a clone and disposes the popped bitmap, so this control owns only
            ' PictureBitMap.
            PictureBitMap = PrevPicBitMap.Clone
            PrevPicBitMap.Dispose()
            PrevPicBitMap = Nothing

            System.GC.Collect()


            RaiseEvent InsertImage(PictureBitMap)


            ' Lets the host repaint with the restored image before the wait cursor is cleared.
            Application.DoEvents()
            pbPicture.Cursor = Cursors.Default

        Else
            ' With no local history left, the undo request is passed up to the host.
            RaiseEvent GlobalUndo()
        End If

    End Sub

    Public Event InsertImage(ByVal _PictureBitMap As Bitmap)
    ''' <summary>
    ''' Paints the mask overlay on top of the PictureBox image, and only while the mask is visible.
    ''' </summary>
    Private Sub pbPicture_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbPicture.Paint
        Dim g As Graphics
        g = e.Graphics
        If Not mMask Is Nothing Then
            If mMask.Visible = True Then
                mMask.Draw(g, sender)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mouse input is forwarded to the mask, which moves and resizes its frame and raises Redraw.
    ''' </summary>
    Private Sub pbPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseDown
        mMask.MouseDown(pbPicture, e, pbPicture.Cursor, True)
    End Sub

    Private Sub pbPicture_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseMove
        mMask.MouseMove(e, pbPicture.Cursor)
    End Sub

    Private Sub pbPicture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseUp
        mMask.MouseUp()
    End Sub

    Private Sub pbPicture_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles pbPicture.DoubleClick
        ' Double-clicking inside the mask frame works as a shortcut for the crop preview.
        If mMask.isNowInFrame = True Then
            Me.MaskCropPreview()
            pbPicture.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub mMask_Redraw() Handles mMask.Redraw
        pbPicture.Invalidate()
        pbPicture.Update()
    End Sub

    ''' <summary>
    ''' Progress events from the mask are re-raised unchanged, so the host listens only to this
    ''' control.
    ''' </summary>
    Private Sub mMask_SetProgressVisible(ByVal MaxVal As Integer) Handles mMask.SetProgressVisible
        RaiseEvent SetProgressVisible(MaxVal)
    End Sub

    Private Sub mMask_IncreaseProgressBar() Handles mMask.IncreaseProgressBar
        RaiseEvent IncreaseProgressBar()
    End Sub

    Private Sub mMask_SetProgressUnvisible() Handles mMask.SetProgressUnvisible
        RaiseEvent SetProgressUnvisible()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Translates the captions and tooltips of the controls built just above, so it must follow
        ' InitializeComponent.
        modTranslate.TranslateAllComponents(Me, ToolTip1)
    End Sub

    Public Event SetProgressVisible(ByVal MaxVal As Integer)
    Public Event SetProgressUnvisible()
    Public Event IncreaseProgressBar()
    Public Event GlobalUndo()
End Class
