' Lets the Cards picture box's context menu change the page element under it: copy and paste its
' file name, flip, shadow, image view, glow, 3D, gloss, effect bits, colour swatches, auto-crop,
' foreground and the paint toolbar. Every handler except the paint one first calls
' GetHitControlMenu for the hit element. Some handlers then change that element directly, while
' others pass Y to the page from GetPageActive and let the page make the change. DropDownOpening
' handlers only read the element to set check marks and enabled states, and Click handlers write;
' most changing clicks end with UndoRedo and then Invalidate to repaint.
Option Compare Text
Imports VB = Microsoft.VisualBasic
Imports Ionic.Zip
Imports WelmeLix.BaseUtilities
Imports WelmeLix.CommonUtil
Imports WelmeLix.ImageFunctions

Partial Public Class Cards
    Inherits PictureBox

    ''' <summary>
    ''' Copies only the element's file name as text, not image data, and only for template or
    ''' foreground elements; any other kind leaves the clipboard untouched.
    ''' </summary>
    Private Sub CMTemplateImageCopy_Click(sender As Object, e As EventArgs) Handles CMTemplateImageCopy.Click
        ' DoEvents lets pending window messages, such as the closing menu, be handled before the
        ' hit test and the change.
        Application.DoEvents()
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TemplateType _
                OrElse PageSimpleControl.GetID = PageElementsType.ForegroundType Then
            Clipboard.SetDataObject(PageSimpleControl.FileName)
        End If
    End Sub
    ''' <summary>
    ''' Accepts clipboard text only when it names an existing file, so a name put there by the copy
    ''' handler above can be moved to another template or foreground element.
    ''' </summary>
    Private Sub CMTemplateImagePaste_Click(sender As Object, e As EventArgs) Handles CMTemplateImagePaste.Click
        Application.DoEvents()
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TemplateType _
                OrElse PageSimpleControl.GetID = PageElementsType.ForegroundType Then
            If (Clipboard.GetDataObject().GetDataPresent(GetType(String))) Then
                Dim NewFileName As String = Clipboard.GetDataObject().GetData(GetType(String))
                If IO.File.Exists(NewFileName) Then
                    PageSimpleControl.SetImage(NewFileName)
                End If
            End If
        End If
        ' UndoRedo and Invalidate sit outside the checks, so they run even when nothing was
        ' pasted.
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Text elements return before the marks are set, so the items keep whatever state they had
    ''' from the last opening.
    ''' </summary>
    Private Sub CMTemplateImageFlip_DropDownOpening(sender As Object, e As EventArgs) Handles CMTemplateImageFlip.DropDownOpening
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TextType Then
            Exit Sub
        End If
        ' At most one item ends up checked, and none is checked if GetFlip returns a value other
        ' than these three.
        CMTemplateImageFlipNone.Checked = PageSimpleControl.GetFlip = TemplatesImageFlip.None
        CMTemplateImageFlipHorizontally.Checked = PageSimpleControl.GetFlip = TemplatesImageFlip.FlipX
        CMTemplateImageFlipVertically.Checked = PageSimpleControl.GetFlip = TemplatesImageFlip.FlipY
    End Sub

    ''' <summary>
    ''' Each flip handler sets the flip on the returned element itself and skips text elements; the
    ''' three handlers differ only in the value.
    ''' </summary>
    Private Sub CMTemplateImageFlipNone_Click(sender As Object, e As EventArgs) Handles CMTemplateImageFlipNone.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        PageSimpleControl.SetFlip(TemplatesImageFlip.None)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageFlipHorizontally_Click(sender As Object, e As EventArgs) Handles CMTemplateImageFlipHorizontally.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        PageSimpleControl.SetFlip(TemplatesImageFlip.FlipX)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageFlipVertically_Click(sender As Object, e As EventArgs) Handles CMTemplateImageFlipVertically.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        PageSimpleControl.SetFlip(TemplatesImageFlip.FlipY)
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' No text check is made here, so the shadow marks are set for every kind of element.
    ''' </summary>
    Private Sub CMTemplateImageShadow_DropDownOpening(sender As Object, e As EventArgs) Handles CMTemplateImageShadow.DropDownOpening
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        CMTemplateImageShadowNone.Checked = PageSimpleControl.GetShadowType = TemplatesShadow.None
        CMTemplateImageShadowTopRight.Checked = PageSimpleControl.GetShadowType = TemplatesShadow.TopRight
        CMTemplateImageShadowTopLeft.Checked = PageSimpleControl.GetShadowType = TemplatesShadow.TopLeft
        CMTemplateImageShadowCenter.Checked = PageSimpleControl.GetShadowType = TemplatesShadow.Center
        CMTemplateImageShadowBottomRight.Checked = PageSimpleControl.GetShadowType = TemplatesShadow.BottomRight
        CMTemplateImageShadowBottomLeft.Checked = PageSimpleControl.GetShadowType = TemplatesShadow.BottomLeft
        ' The sub-items copy the parent item's Enabled state, so a disabled parent greys out every
        ' shadow choice.
        CMTemplateImageShadowNone.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowTopRight.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowTopLeft.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowCenter.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowBottomRight.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowBottomLeft.Enabled = CMTemplateImageShadow.Enabled
    End Sub
    ''' <summary>
    ''' The shadow handlers never change the returned element; the active page sets the shadow for
    ''' the element addressed by Y as it stands after GetHitControlMenu, and X is not used. No text
    ''' check is made.
    ''' </summary>
    Private Sub CMTemplateImageShadowNone_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowNone.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl As Object = Me.GetHitControlMenu(X, Y)
        GetPageActive.SetShadowType(Y, TemplatesShadow.None)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageShadowTopRight_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowTopRight.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl As Object = Me.GetHitControlMenu(X, Y)
        GetPageActive.SetShadowType(Y, TemplatesShadow.TopRight)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageShadowTopLeft_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowTopLeft.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl As Object = Me.GetHitControlMenu(X, Y)
        GetPageActive.SetShadowType(Y, TemplatesShadow.TopLeft)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageShadowCenter_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowCenter.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl As Object = Me.GetHitControlMenu(X, Y)
        GetPageActive.SetShadowType(Y, TemplatesShadow.Center)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageShadowBottomRight_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowBottomRight.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl As Object = Me.GetHitControlMenu(X, Y)
        GetPageActive.SetShadowType(Y, TemplatesShadow.BottomRight)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageShadowBottomLeft_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowBottomLeft.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl As Object = Me.GetHitControlMenu(X, Y)
        GetPageActive.SetShadowType(Y, TemplatesShadow.BottomLeft)
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Marks are set for any kind of element, while the view click handlers below skip text
    ''' elements.
    ''' </summary>
    Private Sub CMTemplateImageView_DropDownOpening(sender As Object, e As EventArgs) Handles CMTemplateImageView.DropDownOpening
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        CMTemplateImageViewStretch.Checked = PageSimpleControl.GetImageView = TemplatesImageView.Stretch
        CMTemplateImageViewFit.Checked = PageSimpleControl.GetImageView = TemplatesImageView.Fit
        CMTemplateImageViewCrop.Checked = PageSimpleControl.GetImageView = TemplatesImageView.Crop
    End Sub
    ''' <summary>
    ''' As with shadows, the view is set through the active page by Y rather than on the returned
    ''' element.
    ''' </summary>
    Private Sub CMTemplateImageViewStretch_Click(sender As Object, e As EventArgs) Handles CMTemplateImageViewStretch.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        GetPageActive.SetImageView(Y, TemplatesImageView.Stretch)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageViewFit_Click(sender As Object, e As EventArgs) Handles CMTemplateImageViewFit.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        GetPageActive.SetImageView(Y, TemplatesImageView.Fit)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateImageViewCrop_Click(sender As Object, e As EventArgs) Handles CMTemplateImageViewCrop.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        GetPageActive.SetImageView(Y, TemplatesImageView.Crop)
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The returned element is not used; SetForegroundVisible takes no element and acts on the
    ''' active page, and no UndoRedo call follows.
    ''' </summary>
    Private Sub CMTemplateForeground_Click(sender As Object, e As EventArgs) Handles CMTemplateForeground.Click
        Dim X, Y As Integer
        Application.DoEvents()
        Dim PageSimpleControl As Object = Me.GetHitControlMenu(X, Y) ' PageSimpleControl
        GetPageActive.SetForegroundVisible()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Passes the inverse of the item's current check mark to ShowPaintToolBar; no hit test or
    ''' UndoRedo is made.
    ''' </summary>
    Private Sub CMTemplatePaint_Click(sender As Object, e As EventArgs) Handles CMTemplatePaint.Click
        Application.DoEvents()
        ShowPaintToolBar(Not CMTemplatePaint.Checked)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Crops the element's image automatically from its full-resolution file and then points the
    ''' element at the low-resolution copy of the result.
    ''' </summary>
    Private Sub CMTemplateCrop_Click(sender As Object, e As EventArgs) Handles CMTemplateCrop.Click
        Application.DoEvents()
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        Dim LowResPath As String = PageSimpleControl.FileName
        ' Elements with no file name, and files whose path contains the directory from
        ' GetSaveAppDir, are left alone before the wait cursor is shown.
        If LowResPath.Length = 0 Then Exit Sub
        If IndexOf(LowResPath, GetSaveAppDir) >= 0 Then Exit Sub
        FindForm.Cursor = Cursors.WaitCursor
        Dim Path As String
        ' Removes the last "LOWRES\" segment to get the full-resolution path. For example,
        ' "C:\P\LOWRES\a.jpg" becomes "C:\P\a.jpg".
        ' A path without that segment is used as it is.
        Dim LowResIndex As Integer = LastIndexOf(LowResPath, "LOWRES\")
        If LowResIndex >= 0 Then
            Path = LowResPath.Remove(LowResIndex, "LOWRES\".Length)
        Else
            Path = LowResPath
        End If
        ' AutoTemplateCrop receives the full-resolution path, the element's template data and
        ' 10.0F; the new file's path is then read from SavePathArray(0), so that entry must hold
        ' the result once the call returns.
        AutoTemplateCrop(Path, PageSimpleControl.GetTemplateData, 10.0F)
        Dim NewPath As String = SavePathArray(0)
        ' Inserts a LOWRES folder before the file name, the reverse of the step above:
        ' "C:\S\b.jpg" becomes "C:\S\LOWRES\b.jpg".
        NewPath = System.IO.Path.GetDirectoryName(NewPath) & "\LOWRES\" & System.IO.Path.GetFileName(NewPath)
        PageSimpleControl.SetImage(NewPath)
        ' The cursor is set to Arrow rather than back to whatever the form showed before.
        FindForm.Cursor = System.Windows.Forms.Cursors.Arrow
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Acts as a toggle: an element without a shadow gets BottomRight, and any other shadow,
    ''' TopLeft or Center included, is removed.
    ''' </summary>
    Private Sub CMTemplateShadow_Click(sender As Object, e As EventArgs) Handles CMTemplateShadow.Click
        Application.DoEvents()
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        Dim SelForm As PageControl
        SelForm = GetPageActive()
        If PageSimpleControl.GetShadowType = TemplatesShadow.None Then
            SelForm.SetShadowType(Y, TemplatesShadow.BottomRight)
        Else
            SelForm.SetShadowType(Y, TemplatesShadow.None)
        End If
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub CMTemplateGlow_Click(sender As Object, e As EventArgs) Handles CMTemplateGlow.Click
        Application.DoEvents()
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        Dim SelForm As PageControl
        SelForm = GetPageActive()
        ' The text check comes after GetPageActive, so a text element still causes that call but
        ' is not changed.
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        ' Glow is stored as a colour: fully transparent means off, and turning it on writes opaque
        ' yellow (alpha 255, red 255, green 255, blue 0).
        If PageSimpleControl.IsGlow Then
            SelForm.SetGlowColor(Y, Color.FromArgb(0, 0, 0, 0)) ' = False
        Else
            SelForm.SetGlowColor(Y, Color.FromArgb(255, 255, 255, 0)) ' = True
        End If
        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub CMTemplate3D_Click(sender As Object, e As EventArgs) Handles CMTemplate3D.Click
        Application.DoEvents()
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        Dim SelForm As PageControl
        SelForm = GetPageActive()
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        ' Inverts the element's current 3D state through the active page; text elements are
        ' skipped.
        SelForm.Set3D(Y, Not PageSimpleControl.Is3D)
        UndoRedo()
        Me.Invalidate()
    End Sub
    Private Sub CMTemplateSuperGloss_Click(sender As Object, e As EventArgs) Handles CMTemplateSuperGloss.Click
        Application.DoEvents()
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        Dim SelForm As PageControl
        SelForm = GetPageActive()
        ' Super gloss is inverted without a text check, so text elements are toggled too.
        SelForm.SetSuperGloss(Y, Not PageSimpleControl.IsSuperGloss)
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' EffectsType is a bit set in which 1, 2 and 4 each check one item and 0 checks None; for
    ''' example, 5 would check items 1 and 3.
    ''' </summary>
    Private Sub CMTemplateEffects_DropDownOpening(sender As Object, e As EventArgs) Handles CMTemplateEffects.DropDownOpening
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        Dim EffectsType As Integer = PageSimpleControl.GetEffectsType()
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        CMTemplateEffectsNone.Checked = (EffectsType = 0)
        CMTemplateEffects1.Checked = (EffectsType And 1) <> 0
        CMTemplateEffects2.Checked = (EffectsType And 2) <> 0
        CMTemplateEffects3.Checked = (EffectsType And 4) <> 0
        ' All four items are enabled only when the element has a file name, so no effect can be
        ' chosen for an element without an image.
        CMTemplateEffectsNone.Enabled = PageSimpleControl.FileName.Length > 0
        CMTemplateEffects1.Enabled = CMTemplateEffectsNone.Enabled
        CMTemplateEffects2.Enabled = CMTemplateEffectsNone.Enabled
        CMTemplateEffects3.Enabled = CMTemplateEffectsNone.Enabled
    End Sub
    ''' <summary>
    ''' One handler serves all four items and tells them apart by Tag, read late-bound and converted
    ''' to Integer, so each Tag must be convertible to a number from 0 to 3.
    ''' </summary>
    Private Sub CMTemplateEffectsClick(sender As Object, e As EventArgs) Handles CMTemplateEffectsNone.Click, _
                                                                                   CMTemplateEffects1.Click, _
                                                                                       CMTemplateEffects2.Click, _
                                                                                           CMTemplateEffects3.Click
        Application.DoEvents()
        Dim Param As Integer = sender.Tag
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        Dim EffectsType As Integer = PageSimpleControl.GetEffectsType()
        If PageSimpleControl.GetID = PageElementsType.TextType Then Exit Sub
        ' Maps the item number to one bit and replaces the stored set rather than adding to it:
        ' Tag 3 stores 4, after which only Effects3 is checked. Any other Tag leaves the current
        ' value and stores it again unchanged.
        Select Case Param
            Case 0
                EffectsType = 0
            Case 1
                EffectsType = 1
            Case 2
                EffectsType = 2
            Case 3
                EffectsType = 4
        End Select
        PageSimpleControl.SetEffectsType(EffectsType)
        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Checks the item whose colour equals the element's back colour, with None for fully
    ''' transparent black and Custom when no preset matches.
    ''' </summary>
    Private Sub CMTemplateColor_DropDownOpening(sender As Object, e As EventArgs) Handles CMTemplateColor.DropDownOpening
        Dim X, Y As Integer
        Dim PageSimpleControl = Me.GetHitControlMenu(X, Y)
        Dim MyColor As Color = PageSimpleControl.GetBackColor
        ' Color.Equals also compares whether a colour is a named colour, so a FromArgb value with
        ' black's components does not equal Color.Black and shows as Custom.
        CMTemplateColorNone.Checked = MyColor.Equals(Color.FromArgb(0, 0, 0, 0))
        CMTemplateColorBlack.Checked = MyColor.Equals(Color.Black)
        CMTemplateColorBlue.Checked = MyColor.Equals(Color.Blue)
        CMTemplateColorGreen.Checked = MyColor.Equals(Color.Green)
        CMTemplateColorAqua.Checked = MyColor.Equals(Color.Aqua)
        CMTemplateColorRed.Checked = MyColor.Equals(Color.Red)
        CMTemplateColorYellow.Checked = MyColor.Equals(Color.Yellow)
        CMTemplateColorWhite.Checked = MyColor.Equals(Color.White)
        CMTemplateColorGray.Checked = MyColor.Equals(Color.Gray)
        CMTemplateColorCustom.Checked = Not (CMTemplateColorNone.Checked OrElse _
                                             CMTemplateColorBlack.Checked OrElse _
                                             CMTemplateColorBlue.Checked OrElse _
                                             CMTemplateColorGreen.Checked OrElse _
                                             CMTemplateColorAqua.Checked OrElse _
                                             CMTemplateColorRed.Checked OrElse _
                                             CMTemplateColorYellow.Checked OrElse _
                                             CMTemplateColorWhite.Checked OrElse _
                                             CMTemplateColorGray.Checked)
        ' One 16 by 16 bitmap is cleared to each colour in turn and cloned for each item, so every
        ' item gets its own image and the shared bitmap can be disposed at the end.
        Dim Bitmap As New Bitmap(16, 16)
        Dim G As Graphics = Graphics.FromImage(Bitmap)
        ' The custom swatch is redrawn only when the current colour is custom; None never gets a
        ' swatch.
        If CMTemplateColorCustom.Checked Then
            G.Clear(PageSimpleControl.GetBackColor)
            ReplaceSwatch(CMTemplateColorCustom, Bitmap.Clone())
        End If
        G.Clear(Color.Black)
        ReplaceSwatch(CMTemplateColorBlack, Bitmap.Clone())
        G.Clear(Color.Blue)
        ReplaceSwatch(CMTemplateColorBlue, Bitmap.Clone())
        G.Clear(Color.Green)
        ReplaceSwatch(CMTemplateColorGreen, Bitmap.Clone())
        G.Clear(Color.Aqua)
        ReplaceSwatch(CMTemplateColorAqua, Bitmap.Clone())
        G.Clear(Color.Red)
        ReplaceSwatch(CMTemplateColorRed, Bitmap.Clone())
        G.Clear(Color.Yellow)
        ReplaceSwatch(CMTemplateColorYellow, Bitmap.Clone())
        G.Clear(Color.White)
        ReplaceSwatch(CMTemplateColorWhite, Bitmap.Clone())
        G.Clear(Color.Gray)
        ReplaceSwatch(CMTemplateColorGray, Bitmap.Clone())
        G.Dispose()
        Bitmap.Dispose()
        Bitmap = Nothing
    End Sub

End Class
