' Context-menu handlers for FlipPages that read and change how the page element under the menu is
' drawn: image view mode, shadow, glow, 3D, gloss, effect flags, back colour and shape, plus
' hand-offs to the crop, split, rotate and add-text routines. Each handler starts by calling
' GetHitControlMenu, which returns the element object and is passed pictureX and pictureY. Some
' changes go to that object directly, and others go through the active page, passing pictureY. The
' DropDownOpening handlers only set check marks and enabled state before a submenu shows. The
' Click handlers make the change, then call UndoRedo and then Invalidate so the control repaints
' with the new state. Option Compare Text makes Visual Basic string comparisons in this file
' case-insensitive; .NET methods such as String.Contains are not affected by it.
Option Compare Text

Imports System.ServiceModel
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Drawing.Imaging
Imports genCode128
Imports System.Drawing.Drawing2D

Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Sets the check marks to match the element's current view mode; a value other than the three
    ''' listed leaves all three unchecked.
    ''' </summary>
    Private Sub CMTemplateImageView_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateImageView.DropDownOpening
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        CMTemplateImageViewStretch.Checked = (Control.GetImageView = TemplatesImageView.Stretch)
        CMTemplateImageViewFit.Checked = (Control.GetImageView = TemplatesImageView.Fit)
        CMTemplateImageViewCrop.Checked = (Control.GetImageView = TemplatesImageView.Crop)
    End Sub

    ''' <summary>
    ''' Application.DoEvents processes queued window messages before the work starts. Text elements
    ''' return early, so no view change, UndoRedo or repaint happens for them.
    ''' </summary>
    Private Sub CMTemplateImageViewStretch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateImageViewStretch.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        ' The mode is stored through the active page, keyed by pictureY, not set on the hit object
        ' itself.
        GetPageActive.SetImageView(pictureY, TemplatesImageView.Stretch)
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as Stretch, with Fit as the mode.
    ''' </summary>
    Private Sub CMTemplateImageViewFit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateImageViewFit.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        GetPageActive.SetImageView(pictureY, TemplatesImageView.Fit)
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as Stretch, with Crop as the mode.
    ''' </summary>
    Private Sub CMTemplateImageViewCrop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateImageViewCrop.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        GetPageActive.SetImageView(pictureY, TemplatesImageView.Crop)
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Toggles foreground visibility on the active page as a whole. Unlike the effect handlers, it
    ''' does not call UndoRedo.
    ''' </summary>
    Private Sub CMTemplateForeground_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateForeground.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control As Object = GetHitControlMenu(pictureX, pictureY)
        GetPageActive.SetForegroundVisible()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Passes the opposite of the item's current check state. An unchecked item therefore asks for
    ''' the paint toolbar to be shown.
    ''' </summary>
    Private Sub CMTemplatePaint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplatePaint.Click
        Application.DoEvents()
        ShowPaintToolBar(Not CMTemplatePaint.Checked)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Guards run in order: text elements, elements with an empty file name, and files whose path
    ''' contains the application save directory all exit before the wait cursor is set.
    ''' </summary>
    Private Sub CMTemplateCrop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateCrop.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        Dim fileName As String = Control.FileName
        If fileName.Length = 0 Then Exit Sub
        If IndexOf(fileName, CommonUtil.GetSaveAppDir()) >= 0 Then Exit Sub
        ' The cursor goes back to Arrow only when the crop steps complete without throwing.
        FindForm.Cursor = Cursors.WaitCursor
        Dim highresFileName As String = fileName
        ' Crops the high-resolution original by removing the last "LOWRES\" segment. For example,
        ' "C:\Pics\LOWRES\a.jpg" becomes "C:\Pics\a.jpg". String.Contains is case-sensitive here
        ' despite Option Compare Text.
        If fileName.Contains("LOWRES\") Then
            highresFileName = fileName.Remove(LastIndexOf(fileName, "LOWRES\"), "LOWRES\".Length)
        End If
        ImageFunctions.AutoTemplateCrop(highresFileName, Control.GetTemplateData, 10)
        ' Takes the first saved output path and points the element at its LOWRES copy. For
        ' example, "D:\Out\b.jpg" becomes "D:\Out\LOWRES\b.jpg".
        fileName = ImageFunctions.SavePathArray(0)
        fileName = Path.GetDirectoryName(fileName) & "\LOWRES\" & Path.GetFileName(fileName)
        Control.SetImage(fileName)
        FindForm.Cursor = Cursors.Arrow
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Works as a two-state toggle. None becomes BottomRight, and any other shadow type becomes
    ''' None. Text elements are not excluded here.
    ''' </summary>
    Private Sub CMTemplateShadow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShadow.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        If Control.GetShadowType = TemplatesShadow.None Then
            PageObject.SetShadowType(pictureY, TemplatesShadow.BottomRight)
        Else
            PageObject.SetShadowType(pictureY, TemplatesShadow.None)
        End If
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Glow is switched through its colour. An element with glow gets a fully transparent colour
    ''' (alpha 0). One without glow gets opaque yellow (alpha 255, red 255, green 255, blue 0).
    ''' </summary>
    Private Sub CMTemplateGlow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateGlow.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        If Control.IsGlow Then
            PageObject.SetGlowColor(pictureY, Color.FromArgb(0, 0, 0, 0))
        Else
            PageObject.SetGlowColor(pictureY, Color.FromArgb(255, 255, 255, 0))
        End If
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Flips the 3D flag through the active page, using the element's current Is3D value. Text
    ''' elements exit first.
    ''' </summary>
    Private Sub CMTemplate3D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplate3D.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        PageObject.Set3D(pictureY, Not Control.Is3D)
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Flips super gloss through the active page. There is no text-element check, so text elements
    ''' are toggled too.
    ''' </summary>
    Private Sub CMTemplateSuperGloss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateSuperGloss.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        PageObject.SetSuperGloss(pictureY, Not Control.IsSuperGloss)
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' The effect value is a bit set: bit 1, bit 2 and bit 4 each map to one item, and 0 means
    ''' None. Converting "value And n" to Boolean gives True for any nonzero result. For example,
    ''' value 5 checks items 1 and 3 and leaves None unchecked. All four items are disabled when the
    ''' element has no file name.
    ''' </summary>
    Private Sub CMTemplateEffects_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateEffects.DropDownOpening
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim value As Integer = Control.GetEffectsType
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        CMTemplateEffectsNone.Checked = (value = 0)
        CMTemplateEffects1.Checked = (value And 1)
        CMTemplateEffects2.Checked = (value And 2)
        CMTemplateEffects3.Checked = (value And 4)

        CMTemplateEffectsNone.Enabled = (Control.FileName.Length > 0)
        CMTemplateEffects1.Enabled = CMTemplateEffectsNone.Enabled
        CMTemplateEffects2.Enabled = CMTemplateEffectsNone.Enabled
        CMTemplateEffects3.Enabled = CMTemplateEffectsNone.Enabled
    End Sub

    ''' <summary>
    ''' The item's Tag picks the effect: Tags 0 to 3 map to 0, 1, 2 and 4. The chosen bit replaces
    ''' the old value instead of joining it. For example, clicking Tag 3 on value 3 stores 4. A Tag
    ''' outside 0 to 3 stores the current value again.
    ''' </summary>
    Private Sub CMTemplateEffectsClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CMTemplateEffectsNone.Click, CMTemplateEffects1.Click, CMTemplateEffects2.Click, CMTemplateEffects3.Click
        Application.DoEvents()
        Dim EffectType As Integer = sender.Tag
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim value As Integer = Control.GetEffectsType
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        Select Case EffectType
            Case 0 : value = 0
            Case 1 : value = 1
            Case 2 : value = 2
            Case 3 : value = 4
        End Select
        ' Unlike most handlers here, the effect is set on the hit object directly.
        Control.SetEffectsType(value)
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Color.Equals compares the known-colour state and name as well as ARGB. So a colour built
    ''' with FromArgb that has Black's ARGB is not equal to Color.Black, and it falls under Custom.
    ''' </summary>
    Private Sub CMTemplateColor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateColor.DropDownOpening
        Dim pictureX, pictureY As Integer
        Dim CurrentColor As Color
        Dim ControlObject = GetHitControlMenu(pictureX, pictureY)
        CurrentColor = ControlObject.GetBackColor
        CMTemplateColorNone.Checked = CurrentColor.Equals(Color.FromArgb(0, 0, 0, 0))
        CMTemplateColorBlack.Checked = CurrentColor.Equals(Color.Black)
        CMTemplateColorBlue.Checked = CurrentColor.Equals(Color.Blue)
        CMTemplateColorGreen.Checked = CurrentColor.Equals(Color.Green)
        CMTemplateColorAqua.Checked = CurrentColor.Equals(Color.Aqua)
        CMTemplateColorRed.Checked = CurrentColor.Equals(Color.Red)
        CMTemplateColorYellow.Checked = CurrentColor.Equals(Color.Yellow)
        CMTemplateColorWhite.Checked = CurrentColor.Equals(Color.White)
        CMTemplateColorGray.Checked = CurrentColor.Equals(Color.Gray)
        ' Custom is checked exactly when none of the nine standard entries matched.
        CMTemplateColorCustom.Checked = (Not CMTemplateColorNone.Checked AndAlso _
            Not CMTemplateColorBlack.Checked AndAlso Not CMTemplateColorBlue.Checked AndAlso _
            Not CMTemplateColorGreen.Checked AndAlso Not CMTemplateColorAqua.Checked AndAlso _
            Not CMTemplateColorRed.Checked AndAlso Not CMTemplateColorYellow.Checked AndAlso _
            Not CMTemplateColorWhite.Checked AndAlso Not CMTemplateColorGray.Checked)
        ' One 16×16 bitmap is cleared to each colour in turn, and a clone becomes that item's
        ' swatch. The Custom swatch is redrawn only while Custom is checked, so it otherwise keeps
        ' its last image.
        Dim TmpBitmap As New Bitmap(16, 16)
        Dim g2 As Graphics = Graphics.FromImage(TmpBitmap)
        If CMTemplateColorCustom.Checked Then
            g2.Clear(ControlObject.GetBackColor)
            ReplaceSwatch(CMTemplateColorCustom, TmpBitmap.Clone)
        End If
        g2.Clear(Color.Black) : ReplaceSwatch(CMTemplateColorBlack, TmpBitmap.Clone)
        g2.Clear(Color.Blue) : ReplaceSwatch(CMTemplateColorBlue, TmpBitmap.Clone)
        g2.Clear(Color.Green) : ReplaceSwatch(CMTemplateColorGreen, TmpBitmap.Clone)
        g2.Clear(Color.Aqua) : ReplaceSwatch(CMTemplateColorAqua, TmpBitmap.Clone)
        g2.Clear(Color.Red) : ReplaceSwatch(CMTemplateColorRed, TmpBitmap.Clone)
        g2.Clear(Color.Yellow) : ReplaceSwatch(CMTemplateColorYellow, TmpBitmap.Clone)
        g2.Clear(Color.White) : ReplaceSwatch(CMTemplateColorWhite, TmpBitmap.Clone)
        g2.Clear(Color.Gray) : ReplaceSwatch(CMTemplateColorGray, TmpBitmap.Clone)
        ' The clones belong to the menu items; ReplaceSwatch releases the clone each one held before.
        g2.Dispose() : g2 = Nothing
        TmpBitmap.Dispose() : TmpBitmap = Nothing
    End Sub

    ''' <summary>
    ''' The item's Tag picks the colour. Tag -1 opens ColorDlg seeded with the current colour, and
    ''' cancelling keeps that colour. Tag 0 is fully transparent, and Tags 1 to 8 are the standard
    ''' colours. In every case, including cancel, SetBackColor and UndoRedo still run.
    ''' </summary>
    Private Sub CMTemplateColorClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CMTemplateColorCustom.Click, _
            CMTemplateColorNone.Click, CMTemplateColorBlack.Click, _
            CMTemplateColorBlue.Click, CMTemplateColorGreen.Click, _
            CMTemplateColorAqua.Click, CMTemplateColorRed.Click, _
            CMTemplateColorYellow.Click, CMTemplateColorWhite.Click, _
            CMTemplateColorGray.Click
        Application.DoEvents()
        Dim StandardColor As Integer = sender.Tag
        Dim pictureX, pictureY As Integer
        Dim Control As Color
        Dim ControlObject = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        Control = ControlObject.GetBackColor
        Select Case StandardColor
            Case -1
                ColorDlg.Color = Control
                If ColorDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Control = ColorDlg.Color
            Case 0 : Control = Color.FromArgb(0, 0, 0, 0)
            Case 1 : Control = Color.Black
            Case 2 : Control = Color.Blue
            Case 3 : Control = Color.Green
            Case 4 : Control = Color.Aqua
            Case 5 : Control = Color.Red
            Case 6 : Control = Color.Yellow
            Case 7 : Control = Color.White
            Case 8 : Control = Color.Gray
        End Select
        ControlObject.SetBackColor(Control)
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Text elements exit before any check mark is touched, so the items keep the states from the
    ''' previous opening.
    ''' </summary>
    Private Sub CMTemplateShapes_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateShapes.DropDownOpening
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        CMTemplateShapesRectangle.Checked = (Control.ShapeType = TemplatesShape.Rectangle)
        CMTemplateShapesOval.Checked = (Control.ShapeType = TemplatesShape.Oval)
        CMTemplateShapesRoundedRectangle.Checked = (Control.ShapeType = TemplatesShape.RoundedRectangle)
        CMTemplateShapesHeart.Checked = (Control.ShapeType = TemplatesShape.Heart)
    End Sub

    ''' <summary>
    ''' The shape is assigned to the hit object's ShapeType property, not through the page. Text
    ''' elements are skipped.
    ''' </summary>
    Private Sub CMTemplateShapesRectangle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShapesRectangle.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        Control.ShapeType = TemplatesShape.Rectangle
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as Rectangle, with Oval.
    ''' </summary>
    Private Sub CMTemplateShapesOval_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShapesOval.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        Control.ShapeType = TemplatesShape.Oval
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as Rectangle, with RoundedRectangle.
    ''' </summary>
    Private Sub CMTemplateShapesRoundedRectangle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShapesRoundedRectangle.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        Control.ShapeType = TemplatesShape.RoundedRectangle
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as Rectangle, with Heart.
    ''' </summary>
    Private Sub CMTemplateShapesHeart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShapesHeart.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        Dim PageObject As PageControl = GetPageActive()
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        Control.ShapeType = TemplatesShape.Heart
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Passes the hit coordinates and element to the add-text routine. This handler does not call
    ''' UndoRedo itself.
    ''' </summary>
    Private Sub CMTemplateOpenAddText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateOpenAddText.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        pgeRightLeftOpenAddText(pictureX, pictureY, Control)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Passes the hit coordinates and element to the crop routine. It uses the same text guard as
    ''' the other handlers and does not call UndoRedo itself.
    ''' </summary>
    Private Sub CMTemplateOpenCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateOpenCrop.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        pgeRightLeftOpenCrop(pictureX, pictureY, Control)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Uses the same guards as Crop, then gathers the templates on the element's page. The
    ''' foreground set is used when the element is a foreground type, and the normal set otherwise.
    ''' </summary>
    Private Sub CMTemplateOpenSplit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenSplit.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        Dim fileName As String = Control.FileName
        If fileName.Length = 0 Then Exit Sub
        If IndexOf(fileName, CommonUtil.GetSaveAppDir()) >= 0 Then Exit Sub
        InitEffects()
        Dim isForeground As Boolean = (Control.GetID = PageElementsType.ForegroundType)
        Dim arrayChoices As ArrayList = pagesSet.GetTemplates(Control.PageIndex, isForeground)
        Dim PageObject As PageControl = GetPageActive()
        ' If there are no templates, the handler exits before the dialog opens, and UndoRedo is
        ' not called.
        If arrayChoices.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim frmImageSplit As New ImageSplitForm
        ' The dialog is given every template plus the hit element's Index.
        frmImageSplit.SetImage(arrayChoices, Control.Index, True)
        If frmImageSplit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim SavePath As String
            ' On OK, each non-empty save path at position i is applied to item i + 1 of the
            ' matching set. For example, SavePathArray(0) = "D:\x\p.jpg" gives Item(1) the image
            ' "D:\x\LOWRES\p.jpg" and raises ImageWasEditted with that path. Empty entries are
            ' skipped.
            For i = 0 To frmImageSplit.SavePathArray.Length - 1
                If frmImageSplit.SavePathArray(i).Length > 0 Then
                    SavePath = Path.GetDirectoryName(frmImageSplit.SavePathArray(i)) & "\LOWRES\" & Path.GetFileName(frmImageSplit.SavePathArray(i))
                    If isForeground Then
                        Control = PageObject.templateForegroundSet.Item(i + 1)
                        Control.SetImage(SavePath)
                    Else
                        Control = PageObject.templateSet.Item(i + 1)
                        Control.SetImage(SavePath)
                    End If
                    RaiseEvent ImageWasEditted(Me, SavePath)
                End If
            Next
        End If
        ' The dialog is disposed, and UndoRedo runs, whether the dialog returned OK or not.
        frmImageSplit.Dispose() : frmImageSplit = Nothing
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Passes the hit coordinates and element to the rotate routine. This handler does not call
    ''' UndoRedo itself.
    ''' </summary>
    Private Sub CMTemplateOpenRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenRotate.Click
        Application.DoEvents()
        Dim pictureX, pictureY As Integer
        Dim Control = GetHitControlMenu(pictureX, pictureY)
        If Control.GetID = PageElementsType.TextType Then Exit Sub
        pgeRightLeftOpenRotate(pictureX, pictureY, Control)
        Invalidate()
    End Sub

#End Region

End Class
