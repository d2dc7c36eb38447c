' Handles what lands on and acts on a two-page spread: objects dropped onto the left or right
' page, keyboard shortcuts, and events raised by the template toolbar templTB. A drop is routed by
' the mouse's horizontal position to a per-side drop handler, and the page's data is then written
' back into pagesSet. Most toolbar and key handlers apply the same operation to both pgeRight and
' pgeLeft, then call UndoRedo and Invalidate, so each edit is recorded before the repaint. The
' fields dropPage and dropTemplate act as clipboards that the cut and copy handlers fill and the
' paste handlers read. flagBasicMode makes many template operations return at once. Option Compare
' Text makes string comparisons, including the Tag checks, case-insensitive.
Option Compare Text
Imports VBTablet.SIGNATUREARRAY
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports System.Security.Cryptography
Imports Ionic.Zip
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Management
Imports System.ServiceModel

Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Applies a dropped object to the left page, choosing the action from its Tag. tt is the
    ''' control found under the drop point and obj is the dropped item. Both are declared As Object,
    ''' so their members are resolved at run time. In the Basic album option, the foreground,
    ''' template and user-template drops use the WithImages variants, and the other options use the
    ''' plain ones. A Thumb tag is accepted but does nothing apart from the InitEffects call and
    ''' clearing IsSaved.
    ''' </summary>
    Private Sub pgeLeft_DropObject(ByRef tt As Object, ByVal obj As Object)
        InitEffects()
        Dim image = obj
        If image.Tag = "Forg" OrElse image.Tag = "MyForg" Then
            If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                AddLeftForegroundWithImages(image.fName, image.DblPage, image.PageData)
            Else
                AddLeftForeground(image.fName, image.DblPage)
            End If
        ElseIf image.Tag = "Templ" Then
            If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                AddLeftTemplateWithImages(image.PageData, False, False)
            Else
                AddLeftTemplate(image.PageData, False)
            End If
        ElseIf image.Tag = "UserTempl" Then
            If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                AddLeftUserTemplateWithImages(image.PageData)
            Else
                AddLeftUserTemplate(image.PageData)
            End If
        ElseIf image.Tag = "Layout" Then
            AddLeftLayout(image.PageData)
        ElseIf image.Tag = "Thumb" Then
        ElseIf image.Tag = "Back" OrElse image.Tag = "UserBack" Then
            ' A double-page background always sets DoubleBackground. A single one clears it only
            ' when the hit control's Index is 0, which is the value the template-cut handler
            ' treats as "no template hit".
            If image.DblPage Then
                pgeLeft.DoubleBackground = True
            Else
                If tt.Index = 0 Then pgeLeft.DoubleBackground = False
            End If
            pgeLeft.SetBackgroundImage(image.fName)
        Else
            ' Any other tag is treated as a plain image. With Ctrl held, it becomes a background
            ' spanning both pages, and the right page's own background is cleared with an empty
            ' name. Without Ctrl, the image goes into the hit control.
            If Control.ModifierKeys = Keys.Control Then
                pgeLeft.DoubleBackground = True
                pgeLeft.SetBackgroundImage(image.ActiveFileName)
                pgeRight.SetBackgroundImage("")
            Else
                If tt.Index = 0 Then pgeLeft.DoubleBackground = False
                tt.SetImage(image.ActiveFileName)
            End If
        End If
        ' Runs for every branch, including Thumb, so any drop marks the album as unsaved.
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Finds the target by hit-testing at drop time. The side is chosen from the current cursor
    ''' position, not from the event's coordinates. The types are checked in the order Img,
    ''' ImgTempl, ImgBackUser, and only the first one present is dispatched. For example, with Width
    ''' 800 a drop at X 401 goes to the right page, while a drop at X 400 goes to the left, because
    ''' 400 &gt; 400 is false.
    ''' </summary>
    Private Sub FlipPages_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim pos, indx As Integer
        Dim posRect As Rectangle
        ' pos, indx and posRect are passed in to receive results, but this handler uses only the
        ' returned control.
        Dim gg = GetHitControl(pos, indx, posRect, False, True)
        If Me.PointToClient(Windows.Forms.Control.MousePosition).X > Me.Width / 2 Then
            If e.Data.GetDataPresent(GetType(Img)) Then
                pgeRight_DropObject(gg, e.Data.GetData(GetType(Img)))
            ElseIf e.Data.GetDataPresent(GetType(ImgTempl)) Then
                pgeRight_DropObject(gg, e.Data.GetData(GetType(ImgTempl)))
            ElseIf e.Data.GetDataPresent(GetType(ImgBackUser)) Then
                pgeRight_DropObject(gg, e.Data.GetData(GetType(ImgBackUser)))
            End If
            ' The page data is copied back into pagesSet even when no known type was present. This
            ' keeps the stored set in step with the visible page before UndoRedo records it.
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        Else
            If e.Data.GetDataPresent(GetType(Img)) Then
                pgeLeft_DropObject(gg, e.Data.GetData(GetType(Img)))
            ElseIf e.Data.GetDataPresent(GetType(ImgTempl)) Then
                pgeLeft_DropObject(gg, e.Data.GetData(GetType(ImgTempl)))
            ElseIf e.Data.GetDataPresent(GetType(ImgBackUser)) Then
                pgeLeft_DropObject(gg, e.Data.GetData(GetType(ImgBackUser)))
            End If
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Keys listed in a case, including cases with no body, are consumed here. Any other key is
    ''' passed on to default processing.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Stores every key combination, including ones later passed to the base class. Only Escape
        ' resets it.
        keyMainData = keyData

        ' Control is tested before Shift and Alt, and only that modifier is masked off. For
        ' example, Ctrl+Shift+A leaves Shift+A, which matches no case, so it falls to the base
        ' class.
        If (keyData And Keys.Control) <> 0 Then ' Control key was pressed

            ' Now use bitmasking to get the actual value of the key that was pressed
            Dim actualKeyPressed As Keys = keyData And (Not Keys.Control)
            Select Case actualKeyPressed
                ' Selects all templates on both pages, then refreshes the template bounds before
                ' repainting.
                Case Keys.A
                    pgeRight.SelectAll()
                    pgeLeft.SelectAll()
                    RefreshTemplateBounds()
                    Me.Invalidate()
                Case Keys.G
                    GoToPage()
                    Me.Invalidate()
                Case Keys.P
                    CMTemplateToolsProperties_Click(Nothing, Nothing)

                Case Keys.Z
                    CMTemplateUndo_Click(Nothing, Nothing)

                Case Keys.Y
                    CMTemplateRedo_Click(Nothing, Nothing)

                Case Keys.C

                Case Keys.V

                Case Keys.X

                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        ElseIf (keyData And Keys.Shift) <> 0 Then ' Shift key was pressed
            ' Now use bitmasking to get the actual value of the key that was pressed
            Dim actualKeyPressed As Keys = keyData And (Not Keys.Shift)
            ' The Shift cases do nothing except repaint.
            Select Case actualKeyPressed
                Case Keys.A

                Case Keys.Escape

                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            ' The Shift branch repaints for its listed keys even though none of its cases do anything.
            Me.Invalidate()

        ElseIf (keyData And Keys.Alt) <> 0 Then ' Alt key was pressed
            ' Now use bitmasking to get the actual value of the key that was pressed
            Dim actualKeyPressed As Keys = keyData And (Not Keys.Alt)
            Select Case actualKeyPressed
                ' Alt with an arrow key moves the selected templates by 1 unit on both pages. The
                ' plain arrow keys below move them by 10.
                Case Keys.Right
                    pgeRight.SetTemplatesLocateOffset(1.0, 0.0, 1.0, 1.0)
                    pgeLeft.SetTemplatesLocateOffset(1.0, 0.0, 1.0, 1.0)
                    Me.Invalidate()
                Case Keys.Left
                    pgeRight.SetTemplatesLocateOffset(-1.0, 0.0, 1.0, 1.0)
                    pgeLeft.SetTemplatesLocateOffset(-1.0, 0.0, 1.0, 1.0)
                    Me.Invalidate()
                Case Keys.Up
                    pgeRight.SetTemplatesLocateOffset(0.0, -1.0, 1.0, 1.0)
                    pgeLeft.SetTemplatesLocateOffset(0.0, -1.0, 1.0, 1.0)
                    Me.Invalidate()
                Case Keys.Down
                    pgeRight.SetTemplatesLocateOffset(0.0, 1.0, 1.0, 1.0)
                    pgeLeft.SetTemplatesLocateOffset(0.0, 1.0, 1.0, 1.0)
                    Me.Invalidate()

                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        Else
            ' With no modifier, the whole key value is compared directly.
            Select Case keyData
                ' The plus and minus keys change the template zoom on both pages in steps of 0.1.
                Case Keys.Oemplus
                    pgeRight.SetTemplatesZoom(0.1)
                    pgeLeft.SetTemplatesZoom(0.1)
                    Me.Invalidate()
                Case Keys.OemMinus
                    pgeRight.SetTemplatesZoom(-0.1)
                    pgeLeft.SetTemplatesZoom(-0.1)
                    Me.Invalidate()
                Case Keys.Q

                Case Keys.A

                ' Escape returns the shared interaction fields to their reset values (moveAction
                ' 0, tempActive Nothing, both move indexes -1). It then clears the selection on
                ' both pages and refreshes the bounds, so no selection or move state survives.
                Case Keys.Escape
                    keyMainData = Keys.None
                    moveAction = 0
                    tempActive = Nothing
                    indexMoveX = -1
                    indexMoveY = -1
                    pgeRight.UnselectAll()
                    pgeLeft.UnselectAll()
                    RefreshTemplateBounds()
                    InitEffects()
                    Me.Invalidate()
                ' Deletes the selected templates on both pages. Here the repaint is requested
                ' before the undo state is recorded.
                Case Keys.Delete
                    pgeRight.DeleteSelectedTemplates()
                    pgeLeft.DeleteSelectedTemplates()
                    Me.Invalidate()
                    UndoRedo()
                Case Keys.Right
                    pgeRight.SetTemplatesLocateOffset(10.0, 0.0, 1.0, 1.0)
                    pgeLeft.SetTemplatesLocateOffset(10.0, 0.0, 1.0, 1.0)
                    Me.Invalidate()
                Case Keys.Left
                    pgeRight.SetTemplatesLocateOffset(-10.0, 0.0, 1.0, 1.0)
                    pgeLeft.SetTemplatesLocateOffset(-10.0, 0.0, 1.0, 1.0)
                    Me.Invalidate()
                Case Keys.Up
                    pgeRight.SetTemplatesLocateOffset(0.0, -10.0, 1.0, 1.0)
                    pgeLeft.SetTemplatesLocateOffset(0.0, -10.0, 1.0, 1.0)
                    Me.Invalidate()
                Case Keys.Down
                    pgeRight.SetTemplatesLocateOffset(0.0, 10.0, 1.0, 1.0)
                    pgeLeft.SetTemplatesLocateOffset(0.0, 10.0, 1.0, 1.0)
                    Me.Invalidate()
                ' F3 to F10 (skipping F8) open the template tools through their context-menu click
                ' handlers. Those handlers receive Nothing as both sender and event arguments.
                Case Keys.F3
                    CMTemplateOpenAddText_Click(Nothing, Nothing)
                Case Keys.F4
                    CMTemplateOpenCrop_Click(Nothing, Nothing)
                Case Keys.F5
                    CMTemplateOpenSplit_Click(Nothing, Nothing)
                Case Keys.F6
                    CMTemplateOpenRotate_Click(Nothing, Nothing)
                Case Keys.F7
                    CMTemplateOpenFrame_Click(Nothing, Nothing)
                Case Keys.F9
                    CMTemplateOpenMask_Click(Nothing, Nothing)
                Case Keys.F10
                    CMTemplateOpenEffects_Click(Nothing, Nothing)

                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        End If
        ' Reached only by keys listed in a case, which tells Windows Forms the key was handled.
        Return True
    End Function
#Region "Menu Events"
    ''' <summary>
    ''' Cut stores the active page's data in dropPage and then clears the page. A later paste can
    ''' restore it to any page.
    ''' </summary>
    Private Sub ttb_TemplatePageCut() Handles templTB.TemplatePageCut
        Dim pg As PageControl = GetPageActive()
        dropPage = pg.GetPageData()
        pg.Clear()
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Copy fills dropPage without changing the page. UndoRedo is still called.
    ''' </summary>
    Private Sub ttb_TemplatePageCopy() Handles templTB.TemplatePageCopy
        Dim pg As PageControl = GetPageActive()
        dropPage = pg.GetPageData()
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Paste rewrites PageIndex to the target page's index before applying the data, so content
    ''' copied from one page is filed under the page it is pasted into.
    ''' </summary>
    Private Sub ttb_TemplatePagePaste() Handles templTB.TemplatePagePaste
        Dim pageData As PageProperty = dropPage
        Dim pg As PageControl = GetPageActive()
        pageData.PageIndex = pg.PageIndex
        pg.SetPageData(pageData)
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' DoEvents lets pending window messages run before the alignment starts. The basic-mode check
    ''' comes after that.
    ''' </summary>
    Private Sub ttb_TemplatePageAlign(ByVal e As TemplatesAlignment) Handles templTB.TemplatePageAlign
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        pgeRight.TemplatesPageAlign(0, e)
        pgeLeft.TemplatesPageAlign(0, e)

        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateCenterfoldAlign(ByVal e As TemplatesAlignment) Handles templTB.TemplateCenterfoldAlign
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        pgeRight.TemplatesCenterfoldAlign(0, e)
        pgeLeft.TemplatesCenterfoldAlign(0, e)

        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' This handler and the shadow, glow, 3D, gloss, frame, view, shape, effect and crop handlers
    ''' below have no flagBasicMode check, so they also run in basic mode.
    ''' </summary>
    Private Sub ttb_TemplateForeground() Handles templTB.TemplateForeground
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetForegroundVisible()
        Dim pl = pgeLeft
        pl.SetForegroundVisible()
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Finds the template under the context-menu position. Index 0 means no template was hit, so
    ''' nothing is cut. Otherwise the template's data goes into dropTemplate, and it is removed from
    ''' the active page by that index.
    ''' </summary>
    Private Sub ttb_TemplateTemplateCut() Handles templTB.TemplateTemplateCut
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim pos, indx As Integer
        Dim pg = GetHitControlMenu(pos, indx)
        Dim pr = GetPageActive()
        If pg.Index = 0 Then Exit Sub
        dropTemplate = pg.GetTemplateData()
        pr.DeleteTemplate(pg.Index)

        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Copies the template under the context-menu position into dropTemplate without changing any
    ''' page.
    ''' </summary>
    Private Sub ttb_TemplateTemplateCopy() Handles templTB.TemplateTemplateCopy
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim pos, indx As Integer
        Dim pg = GetHitControlMenu(pos, indx)
        dropTemplate = pg.GetTemplateData()

        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Pastes dropTemplate into the active page after a size check. A zero width or height ends the
    ''' paste silently.
    ''' </summary>
    Private Sub ttb_TemplateTemplatePaste() Handles templTB.TemplateTemplatePaste
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim templ As TemplateProperty = dropTemplate
        Dim pr = GetPageActive()

        If templ.Width = 0 OrElse templ.Height = 0 Then Exit Sub
        ' A right page accepts a template only if it fits within one page width. A left page
        ' allows up to twice the width, so a template can extend across the spread. For example,
        ' with m_pageWidth 1000, X 900 and Width 300 give 1200: this is rejected on the right page
        ' but accepted on the left, since 1200 ≤ 2000.
        If pr.PageType = PageControl.PageSideType.Right Then
            If templ.X + templ.Width > m_pageWidth OrElse templ.Y + templ.Height > m_pageHeight Then
                MsgBox(TRE("Different Page Size!"), MsgBoxStyle.Critical, "Photo Room designer")
                Exit Sub
            End If
        ElseIf pr.PageType = PageControl.PageSideType.Left Then
            If templ.X + templ.Width > m_pageWidth * 2 OrElse templ.Y + templ.Height > m_pageHeight Then
                MsgBox(TRE("Different Page Size!"), MsgBoxStyle.Critical, "Photo Room designer")
                Exit Sub
            End If
        End If
        ' The template takes the target page's index before it is added.
        templ.PageIndex = pr.PageIndex
        pr.AddTemplate(templ)

        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Any exception from either page's rotation or from UndoRedo is discarded and the remaining
    ''' steps are skipped. The repaint after the Try block still runs unless the basic-mode exit was
    ''' taken.
    ''' </summary>
    Private Sub ttb_TemplateTemplateRotate(ByVal angle As Single) Handles templTB.TemplateTemplateRotate
        Try
            Application.DoEvents()
            If flagBasicMode Then Exit Sub
            pgeRight.RotateTemplate(angle)
            pgeLeft.RotateTemplate(angle)
            UndoRedo()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateOrder(ByVal e As PageControl.pageOrder) Handles templTB.TemplateOrder
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        pgeRight.SelectedZOrder(e)
        pgeLeft.SelectedZOrder(e)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateAlign(ByVal e As TemplatesAlignment) Handles templTB.TemplateAlign
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        pgeRight.TemplatesAlign(e)
        pgeLeft.TemplatesAlign(e)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateMakeSameSize(ByVal e As TemplatesMakeSameSize) Handles templTB.TemplateMakeSameSize
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        pgeRight.TemplatesMakeSameSize(0, e)
        pgeLeft.TemplatesMakeSameSize(0, e)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateImageFlip(ByVal e As TemplatesImageFlip) Handles templTB.TemplateImageFlip
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        pgeRight.FlipImage(e)
        pgeLeft.FlipImage(e)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateCrop() Handles templTB.TemplateCrop
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SelectedCrop()
        Dim pl = pgeLeft
        pl.SelectedCrop()
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateShadow(ByVal s As TemplatesShadow) Handles templTB.TemplateShadow
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetShadowType(-1, s)
        Dim pl = pgeLeft
        pl.SetShadowType(-1, s)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateShadowColor(ByVal c As Color) Handles templTB.TemplateShadowColor
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetShadowColor(c)
        Dim pl = pgeLeft
        pl.SetShadowColor(c)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateGlowColor(ByVal c As Color) Handles templTB.TemplateGlowColor
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetGlowColor(-1, c)
        Dim pl = pgeLeft
        pl.SetGlowColor(-1, c)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_Template3D(ByVal flag As Boolean) Handles templTB.Template3D
        Application.DoEvents()
        Dim pr = pgeRight
        pr.Set3D(-1, flag)
        Dim pl = pgeLeft
        pl.Set3D(-1, flag)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateSuperGlose(ByVal flag As Boolean) Handles templTB.TemplateSuperGlose
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetSuperGloss(-1, flag)
        Dim pl = pgeLeft
        pl.SetSuperGloss(-1, flag)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateFrame(ByVal c As Color, ByVal s As Integer) Handles templTB.TemplateFrame
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetFrame(c, s)
        Dim pl = pgeLeft
        pl.SetFrame(c, s)
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Undo and redo share the Ctrl+Z and Ctrl+Y handlers. They do not call UndoRedo themselves,
    ''' unlike the editing handlers.
    ''' </summary>
    Private Sub ttb_TemplateUndo() Handles templTB.TemplateUndo
        Application.DoEvents()
        CMTemplateUndo_Click(Nothing, Nothing)
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateRedo() Handles templTB.TemplateRedo
        Application.DoEvents()

        CMTemplateRedo_Click(Nothing, Nothing)
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateView(ByVal s As TemplatesImageView) Handles templTB.TemplateView
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetImageView(-1, s)
        Dim pl = pgeLeft
        pl.SetImageView(-1, s)


        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateShape(ByVal s As TemplatesShape) Handles templTB.TemplateShape
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetShapeType(s)
        Dim pl = pgeLeft
        pl.SetShapeType(s)
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub ttb_TemplateEffects(ByVal e As TemplateEffectsType) Handles templTB.TemplateEffects
        Application.DoEvents()
        Dim pr = pgeRight
        pr.SetEffectType(e)
        Dim pl = pgeLeft
        pl.SetEffectType(e)
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The absolute values (X, Y, W, H, angle) and the deltas (dX to dAngle) arrive as text. They
    ''' are passed unchanged to both pages, which do any parsing.
    ''' </summary>
    Private Sub ttb_TemplatesChangeBounds(ByVal X As String, ByVal Y As String, ByVal W As String, ByVal H As String, ByVal rotateAngle As String, ByVal dX As String, ByVal dY As String, ByVal dW As String, ByVal dH As String, ByVal dAngle As String) Handles templTB.TemplatesChangeBounds
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        pgeRight.TemplatesChangeBounds(X, Y, W, H, rotateAngle, dX, dY, dW, dH, dAngle)
        pgeLeft.TemplatesChangeBounds(X, Y, W, H, rotateAngle, dX, dY, dW, dH, dAngle)
        UndoRedo()
        Me.Invalidate()
    End Sub
#End Region
End Class
