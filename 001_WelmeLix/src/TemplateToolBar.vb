' Turns clicks on its two tool strips, the rotation text box and the rotation scroll bar into
' events that carry enum values, angles, colors or frame widths to whatever form hosts the window;
' it does no editing itself. It also owns a TemplateProperties window: it passes that window sizes
' and a template list, and re-raises its bounds-change event unchanged. Three Boolean fields
' control behaviour: init holds back frame events while Load runs, flagRotate stops the rotation
' box and scroll bar from re-triggering each other, and flag switches page-alignment clicks
' between two events. One color dialog serves shadow, glow and frame commands, and its color, the
' frame-size index and the window position are kept with GetSetting/SaveSetting.
Imports System.ComponentModel
Imports WelmeLix.modTranslate
Public Class TemplateToolBar
#Region "Private Variables"
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on templProp_TemplatesChangeBounds can attach. It
    ''' is created once with the toolbar and reused every time ShowTemplateProperties is called.
    ''' </summary>
    Private WithEvents templProp As New TemplateProperties
    ''' <summary>
    ''' Shared by all seven page-alignment buttons and flipped after every click, so the button's
    ''' history does not matter, only the total click count. Starting from False, clicking Tops
    ''' raises TemplatePageAlign, and a following click on Lefts raises TemplateCenterfoldAlign.
    ''' </summary>
    Dim flag As Boolean = False
    ''' <summary>
    ''' Stays True until Load has restored the frame-size selection, so that restoring it does not
    ''' raise TemplateFrame.
    ''' </summary>
    Dim init As Boolean = True
    ''' <summary>
    ''' Re-entry guard. Each rotation handler writes to the other control, and without this guard
    ''' TextChanged and the scroll path would raise the rotate event twice or loop.
    ''' </summary>
    Dim flagRotate As Boolean = False
#End Region

#Region "Events"
    Public Event TemplateRedo()
    Public Event TemplateUndo()

    Public Event TemplatePageCut()
    Public Event TemplatePageCopy()
    Public Event TemplatePagePaste()
    Public Event TemplatePageAlign(ByVal e As TemplatesAlignment)
    Public Event TemplateCenterfoldAlign(ByVal e As TemplatesAlignment)
    Public Event TemplateForeground()

    Public Event TemplateTemplateCut()
    Public Event TemplateTemplateCopy()
    Public Event TemplateTemplatePaste()
    ''' <summary>
    ''' The rotate buttons send the fixed values 90, -90 and 180. The text box and scroll bar send
    ''' whatever value was typed or scrolled to, and the receiver cannot tell these two kinds apart.
    ''' </summary>
    Public Event TemplateTemplateRotate(ByVal angle As Single)
    Public Event TemplateOrder(ByVal e As PageControl.pageOrder)
    Public Event TemplateAlign(ByVal e As TemplatesAlignment)
    Public Event TemplateMakeSameSize(ByVal e As TemplatesMakeSameSize)
    Public Event TemplateImageFlip(ByVal e As TemplatesImageFlip)
    Public Event TemplateCrop()
    Public Event TemplateView(ByVal s As TemplatesImageView)
    Public Event TemplateShadow(ByVal c As TemplatesShadow)
    Public Event TemplateShadowColor(ByVal c As Color)
    Public Event TemplateGlowColor(ByVal c As Color)
    Public Event Template3D(ByVal flag As Boolean)
    Public Event TemplateSuperGlose(ByVal flag As Boolean)
    ''' <summary>
    ''' s is the frame width, taken from the TSFrameSize item text. TSFrameNone sends 0, with the
    ''' color left as the current dialog color.
    ''' </summary>
    Public Event TemplateFrame(ByVal c As Color, ByVal s As Integer)
    Public Event TemplateEffects(ByVal e As TemplateEffectsType)
    Public Event TemplateShape(ByVal s As TemplatesShape)

    ''' <summary>
    ''' All ten values stay strings here and are passed straight through from the properties window,
    ''' with no parsing or checking.
    ''' </summary>
    Public Event TemplatesChangeBounds(ByVal X As String, ByVal Y As String, ByVal W As String, ByVal H As String, ByVal rotateAngle As String _
                                       , ByVal dX As String, ByVal dY As String, ByVal dW As String, ByVal dH As String, ByVal dAngle As String)
#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        modTranslate.TranslateAllComponents(Me, Nothing)
        ' Set after translation, so these three controls stay left-to-right whatever
        ' TranslateAllComponents has left on them.
        ToolStrip1.RightToLeft = RightToLeft.No
        ToolStrip2.RightToLeft = RightToLeft.No
        TSRotate.RightToLeft = RightToLeft.No
    End Sub

    Private Sub TemplateToolBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' GetSetting returns a string, which is implicitly converted to the Integer that FromArgb
        ' needs. With no stored value, the default is the ARGB of Color.Transparent.
        ColorDlg.Color = Color.FromArgb(GetSetting("CalvezaPro", "Config", "LastColor", Color.Transparent.ToArgb))
        Dim lastFrameSize As Integer = GetSetting("CalvezaPro", "Config", "LastFrameSize", CStr(2))
        ' A stored index is reused only if it is below the item count, otherwise index 2 is used.
        ' For example, a saved 7 with five items falls back to 2.
        If lastFrameSize < TSFrameSize.Items.Count Then
            TSFrameSize.SelectedIndex = lastFrameSize
        Else
            TSFrameSize.SelectedIndex = 2
        End If
        ' Cleared only at the end, so the SelectedIndex assignment above runs while init is still
        ' True and raises no TemplateFrame.
        init = False
    End Sub

    Private Sub TemplateToolBar_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        SaveSetting("CalvezaPro", "Config", "LastColor", ColorDlg.Color.ToArgb)
        SaveSetting("CalvezaPro", "Config", "LastFrameSize", TSFrameSize.SelectedIndex)
        ' Closing is cancelled and the window only hidden, so the same instance, with its color
        ' dialog state and templProp, is reused the next time it is shown. Hiding also fires
        ' VisibleChanged, which stores the window position.
        e.Cancel = True
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Focuses this window as soon as the pointer enters either strip, before any click.
    ''' </summary>
    Private Sub ToolStrip1ToolStrip2MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1.MouseEnter, ToolStrip2.MouseEnter
        Me.Select()
        Me.Focus()
    End Sub

#Region "TemplateProperties"
    ''' <summary>
    ''' The properties window takes the toolbar's owner, not the toolbar itself. AW and AH are set
    ''' before Show so the first display uses them.
    ''' </summary>
    Public Sub ShowTemplateProperties(ByVal pWidth As Single, ByVal pHeight As Single)
        templProp.Owner = Me.Owner
        templProp.AW = pWidth
        templProp.AH = pHeight
        templProp.Show()
    End Sub

    ''' <summary>
    ''' Unlike ShowTemplateProperties, this does not show the window. It updates the sizes first and
    ''' then hands over the list, so the refresh sees the new sizes.
    ''' </summary>
    Public Sub RefreshTemplateProperties(ByVal pWidth As Single, ByVal pHeight As Single, ByVal templList As ArrayList)
        templProp.AW = pWidth
        templProp.AH = pHeight
        templProp.RefreshTemplateProperties(templList)
    End Sub

    ''' <summary>
    ''' Forwards the properties window's bounds change to the toolbar's own listeners with the same
    ''' ten arguments in the same order.
    ''' </summary>
    Private Sub templProp_TemplatesChangeBounds(ByVal X As String, ByVal Y As String, ByVal W As String, ByVal H As String, ByVal rotateAngle As String _
                                                , ByVal dX As String, ByVal dY As String, ByVal dW As String, ByVal dH As String, ByVal dAngle As String) Handles templProp.TemplatesChangeBounds
        RaiseEvent TemplatesChangeBounds(X, Y, W, H, rotateAngle, dX, dY, dW, dH, dAngle)
    End Sub
#End Region

#Region "ToolStrip1"

    Private Sub TSUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSUndo.Click
        RaiseEvent TemplateUndo()
    End Sub

    Private Sub TSRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSRedo.Click
        RaiseEvent TemplateRedo()
    End Sub

    Private Sub TSRotateRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSRotateRight.Click
        RaiseEvent TemplateTemplateRotate(90)
    End Sub

    Private Sub TSRotateLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSRotateLeft.Click
        RaiseEvent TemplateTemplateRotate(-90)
    End Sub

    Private Sub TSRotate180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSRotate180.Click
        RaiseEvent TemplateTemplateRotate(180)
    End Sub

    ''' <summary>
    ''' The scroll bar is set from the raw text first. Text that is not numeric or is outside the
    ''' scroll bar's range throws, and the Catch then skips both the normalising step and the event.
    ''' For example, "12.6" sets the scroll bar to 13 by rounding, the text becomes "13", and 13 is
    ''' raised, while a lone "-" raises nothing.
    ''' </summary>
    Private Sub TSRotate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSRotate.TextChanged
        If flagRotate Then Exit Sub
        flagRotate = True
        Try
            vsbRotate.Value = TSRotate.Text
            ' Rewrites the box with the rounded integer. The TextChanged this causes returns at
            ' once because flagRotate is still set.
            TSRotate.Text = CInt(Val(" " & TSRotate.Text))
            ' The event argument is the normalised text, converted implicitly to Single.
            RaiseEvent TemplateTemplateRotate(TSRotate.Text)
        Catch ex As Exception
        End Try
        ' Reset outside the Try so that a failed conversion never leaves the guard stuck on.
        flagRotate = False
    End Sub

    ''' <summary>
    ''' Mirror of the text-box path. Writing TSRotate.Text fires TextChanged, which flagRotate
    ''' blocks, so each scroll raises exactly one rotate event with e.NewValue.
    ''' </summary>
    Private Sub vsbRotate_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbRotate.Scroll
        If flagRotate Then Exit Sub
        flagRotate = True
        Try
            TSRotate.Text = e.NewValue
            RaiseEvent TemplateTemplateRotate(e.NewValue)
        Catch ex As Exception
        End Try
        flagRotate = False
    End Sub

    ''' <summary>
    ''' Clicking the main part of the split button acts the same as its None item.
    ''' </summary>
    Private Sub TSFlip_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSFlip.ButtonClick
        RaiseEvent TemplateImageFlip(TemplatesImageFlip.None)
    End Sub

    Private Sub TSFlipNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSFlipNone.Click
        RaiseEvent TemplateImageFlip(TemplatesImageFlip.None)
    End Sub

    Private Sub TSFlipX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSFlipX.Click
        RaiseEvent TemplateImageFlip(TemplatesImageFlip.FlipX)
    End Sub

    Private Sub TSFlipY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSFlipY.Click
        RaiseEvent TemplateImageFlip(TemplatesImageFlip.FlipY)
    End Sub

    Private Sub TSCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSCrop.Click
        RaiseEvent TemplateCrop()
    End Sub

    ''' <summary>
    ''' The main part of the view button sends Crop, the same as TSViewCrop.
    ''' </summary>
    Private Sub TSView_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSView.ButtonClick
        RaiseEvent TemplateView(TemplatesImageView.Crop)
    End Sub

    Private Sub TSViewStretch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSViewStretch.Click
        RaiseEvent TemplateView(TemplatesImageView.Stretch)
    End Sub

    Private Sub TSViewFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSViewFit.Click
        RaiseEvent TemplateView(TemplatesImageView.Fit)
    End Sub

    Private Sub TSViewCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSViewCrop.Click
        RaiseEvent TemplateView(TemplatesImageView.Crop)
    End Sub

    ''' <summary>
    ''' The main part of the shadow button sends BottomRight, the same as TSShadowBottomRight.
    ''' </summary>
    Private Sub TSShadow_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSShadow.ButtonClick
        RaiseEvent TemplateShadow(TemplatesShadow.BottomRight)
    End Sub

    Private Sub TSShadowNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShadowNone.Click
        RaiseEvent TemplateShadow(TemplatesShadow.None)
    End Sub

    ''' <summary>
    ''' Uses the same ColorDlg as glow and frame, so a shadow color picked here also becomes the
    ''' color for later frame commands and is the one saved on close. Cancelling the dialog raises
    ''' nothing.
    ''' </summary>
    Private Sub TSShadowColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShadowColor.Click
        If ColorDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            RaiseEvent TemplateShadowColor(ColorDlg.Color)
        End If
    End Sub

    Private Sub TSShadowTopRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShadowTopRight.Click
        RaiseEvent TemplateShadow(TemplatesShadow.TopRight)
    End Sub

    Private Sub TSShadowTopLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShadowTopLeft.Click
        RaiseEvent TemplateShadow(TemplatesShadow.TopLeft)
    End Sub

    Private Sub TSShadowCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShadowCenter.Click
        RaiseEvent TemplateShadow(TemplatesShadow.Center)
    End Sub

    Private Sub TSShadowBottomRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShadowBottomRight.Click
        RaiseEvent TemplateShadow(TemplatesShadow.BottomRight)
    End Sub

    Private Sub TSShadowBottomLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShadowBottomLeft.Click
        RaiseEvent TemplateShadow(TemplatesShadow.BottomLeft)
    End Sub

    Private Sub TSEffects_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSEffects.ButtonClick
        RaiseEvent TemplateEffects(TemplateEffectsType.None)
    End Sub

    Private Sub TSEffectsNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSEffectsNone.Click
        RaiseEvent TemplateEffects(TemplateEffectsType.None)
    End Sub

    Private Sub TSEffectsEffect1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSEffectsEffect1.Click
        RaiseEvent TemplateEffects(TemplateEffectsType.Effect01)
    End Sub

    Private Sub TSEffectsEffect2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSEffectsEffect2.Click
        RaiseEvent TemplateEffects(TemplateEffectsType.Effect02)
    End Sub

    Private Sub TSEffectsEffect3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSEffectsEffect3.Click
        RaiseEvent TemplateEffects(TemplateEffectsType.Effect03)
    End Sub

    Private Sub TSShapes_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSShapes.ButtonClick
        RaiseEvent TemplateShape(TemplatesShape.Rectangle)
    End Sub

    Private Sub TSShapesRectangle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShapesRectangle.Click
        RaiseEvent TemplateShape(TemplatesShape.Rectangle)
    End Sub

    Private Sub TSShapesOval_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShapesOval.Click
        RaiseEvent TemplateShape(TemplatesShape.Oval)
    End Sub

    Private Sub TSShapesRoundedRectangle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSShapesRoundedRectangle.Click
        RaiseEvent TemplateShape(TemplatesShape.RoundedRectangle)
    End Sub

    ''' <summary>
    ''' The main glow button sends opaque yellow (alpha 255, red 255, green 255, blue 0) without
    ''' opening the dialog.
    ''' </summary>
    Private Sub TSGlow_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSGlow.ButtonClick
        RaiseEvent TemplateGlowColor(Color.FromArgb(255, 255, 255, 0))
    End Sub

    ''' <summary>
    ''' Alpha 0 gives a fully transparent color, and that is what "no glow" sends.
    ''' </summary>
    Private Sub TSGlowNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSGlowNone.Click
        RaiseEvent TemplateGlowColor(Color.FromArgb(0, 0, 0, 0))
    End Sub

    Private Sub TSGlowColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSGlowColor.Click
        If ColorDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            RaiseEvent TemplateGlowColor(ColorDlg.Color)
        End If
    End Sub

    ''' <summary>
    ''' The width comes from the selected frame-size text, and the color is whatever ColorDlg last
    ''' held, which may come from a shadow or glow pick.
    ''' </summary>
    Private Sub TSFrame_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSFrame.ButtonClick
        RaiseEvent TemplateFrame(ColorDlg.Color, CInt(TSFrameSize.Text))
    End Sub

    Private Sub TSFrameNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSFrameNone.Click
        RaiseEvent TemplateFrame(ColorDlg.Color, 0)
    End Sub

    ''' <summary>
    ''' Raises only when the dialog returns OK. A cancelled dialog leaves both the color and the
    ''' frame unchanged.
    ''' </summary>
    Private Sub TSFrameColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSFrameColor.Click
        If ColorDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            RaiseEvent TemplateFrame(ColorDlg.Color, CInt(TSFrameSize.Text))
        End If
    End Sub

    Private Sub TSFrameSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSFrameSize.SelectedIndexChanged
        ' Skips the index set during Load. After that, every selection change re-applies the frame
        ' with the current dialog color.
        If init Then Exit Sub
        RaiseEvent TemplateFrame(ColorDlg.Color, CInt(TSFrameSize.Text))
    End Sub

    Private Sub TSForeground_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSForeground.Click
        RaiseEvent TemplateForeground()
    End Sub

#End Region

#Region "ToolStrip2"
    ''' <summary>
    ''' Alternates with the other page-alignment buttons through the shared flag: the first click
    ''' goes to the page, the next to the centerfold, and so on.
    ''' </summary>
    Private Sub TSAlignPageTops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignPageTops.Click
        If flag Then
            RaiseEvent TemplateCenterfoldAlign(TemplatesAlignment.Tops)
        Else
            RaiseEvent TemplatePageAlign(TemplatesAlignment.Tops)
        End If
        flag = Not flag
    End Sub

    Private Sub TSAlignPageMiddles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignPageMiddles.Click
        If flag Then
            RaiseEvent TemplateCenterfoldAlign(TemplatesAlignment.Middles)
        Else
            RaiseEvent TemplatePageAlign(TemplatesAlignment.Middles)
        End If
        flag = Not flag
    End Sub

    Private Sub TSAlignPageBottoms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignPageBottoms.Click
        If flag Then
            RaiseEvent TemplateCenterfoldAlign(TemplatesAlignment.Bottoms)
        Else
            RaiseEvent TemplatePageAlign(TemplatesAlignment.Bottoms)
        End If
        flag = Not flag
    End Sub

    Private Sub TSAlignPageLefts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignPageLefts.Click
        If flag Then
            RaiseEvent TemplateCenterfoldAlign(TemplatesAlignment.Lefts)
        Else
            RaiseEvent TemplatePageAlign(TemplatesAlignment.Lefts)
        End If
        flag = Not flag
    End Sub

    Private Sub TSAlignPageCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignPageCenters.Click
        If flag Then
            RaiseEvent TemplateCenterfoldAlign(TemplatesAlignment.Centers)
        Else
            RaiseEvent TemplatePageAlign(TemplatesAlignment.Centers)
        End If
        flag = Not flag
    End Sub

    Private Sub TSAlignPageRights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignPageRights.Click
        If flag Then
            RaiseEvent TemplateCenterfoldAlign(TemplatesAlignment.Rights)
        Else
            RaiseEvent TemplatePageAlign(TemplatesAlignment.Rights)
        End If
        flag = Not flag
    End Sub

    Private Sub TSAlignPageMidst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignPageMidst.Click
        If flag Then
            RaiseEvent TemplateCenterfoldAlign(TemplatesAlignment.Midst)
        Else
            RaiseEvent TemplatePageAlign(TemplatesAlignment.Midst)
        End If
        flag = Not flag
    End Sub

    ''' <summary>
    ''' The four ordering buttons only choose a PageControl.pageOrder value. The host carries out
    ''' the reordering.
    ''' </summary>
    Private Sub TSBringForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBringForward.Click
        RaiseEvent TemplateOrder(PageControl.pageOrder.BringForward)
    End Sub

    Private Sub TSSendBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSSendBackward.Click
        RaiseEvent TemplateOrder(PageControl.pageOrder.SendBackward)
    End Sub

    Private Sub TSSendToBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSSendToBack.Click
        RaiseEvent TemplateOrder(PageControl.pageOrder.SendToBack)
    End Sub

    Private Sub TSBringToFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBringToFront.Click
        RaiseEvent TemplateOrder(PageControl.pageOrder.BringToFront)
    End Sub

    ''' <summary>
    ''' Alignment of the templates among themselves, separate from the flag-driven page or
    ''' centerfold alignment above.
    ''' </summary>
    Private Sub TSAlignLefts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignLefts.Click
        RaiseEvent TemplateAlign(TemplatesAlignment.Lefts)
    End Sub

    Private Sub TSAlignRights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignRights.Click
        RaiseEvent TemplateAlign(TemplatesAlignment.Rights)
    End Sub

    Private Sub TSAlignTops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignTops.Click
        RaiseEvent TemplateAlign(TemplatesAlignment.Tops)
    End Sub

    Private Sub TSAlignBottoms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSAlignBottoms.Click
        RaiseEvent TemplateAlign(TemplatesAlignment.Bottoms)
    End Sub

    ''' <summary>
    ''' Each same-size button sends which dimension to match (Width, Height or Both). The host
    ''' chooses the reference template.
    ''' </summary>
    Private Sub TSMakeSameWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMakeSameWidth.Click
        RaiseEvent TemplateMakeSameSize(TemplatesMakeSameSize.Width)
    End Sub

    Private Sub TSMakeSameHeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMakeSameHeight.Click
        RaiseEvent TemplateMakeSameSize(TemplatesMakeSameSize.Height)
    End Sub

    Private Sub TSMakeSameBoth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMakeSameBoth.Click
        RaiseEvent TemplateMakeSameSize(TemplatesMakeSameSize.Both)
    End Sub

    ''' <summary>
    ''' Showing the window restores the stored position, defaulting to 0,0, and brings it to the
    ''' front. Hiding it, including through the cancelled Closing, stores the current position.
    ''' </summary>
    Private Sub TemplateToolBar_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Me.Left = GetSetting("CalvezaPro", "TemplateToolBar", "Left", "0")
            Me.Top = GetSetting("CalvezaPro", "TemplateToolBar", "Top", "0")
            Me.BringToFront()
        Else
            SaveSetting("CalvezaPro", "TemplateToolBar", "Left", Me.Left)
            SaveSetting("CalvezaPro", "TemplateToolBar", "Top", Me.Top)
        End If
    End Sub
#End Region

End Class
