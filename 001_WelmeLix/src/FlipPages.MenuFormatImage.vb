' Handles the context-menu commands for elements of a page shown in this picture box: alignment,
' equal sizing, spacing, proportion, locking, rotation, image cut/copy/paste, flip and shadow.
' Each handler asks GetHitControlMenu for the element under the menu. It then passes one enum or
' numeric argument either to the active page from GetPageActive, which acts on its templates, or
' straight to that element. Handlers that change geometry or images call UndoRedo after the change
' and Invalidate last, so the repaint shows the new state. The template handlers return early
' while flagBasicMode is set, but the image, flip and shadow handlers have no such check.
Option Compare Text

Imports MySql.Data.MySqlClient
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports System.Security.Cryptography


Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox


#Region "Component Designer generated code."

#End Region

    ''' <summary>
    ''' Aligns to the page midst through TemplatesPageAlign, while the seven centerfold handlers
    ''' below call TemplatesCenterfoldAlign with the same element index.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatAlignInPageMidst_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatAlignInPageMidst.Click
        ' DoEvents handles pending window messages before the edit and can run other handlers
        ' re-entrantly; it comes before the basic-mode check, so basic mode blocks the edit but
        ' not the message pumping.
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        ' X and Y start at zero and go to GetHitControlMenu; pc must not be Nothing, because
        ' pc.Index is read below without a check.
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        ' pc.Index tells the page which element the command was opened on.
        GetPageActive.TemplatesPageAlign(pc.Index, TemplatesAlignment.Midst)

        ' UndoRedo runs after the page has changed and before Invalidate queues the repaint.
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' The centerfold handlers share one flow and differ only in the TemplatesAlignment value they
    ''' pass.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatAlignInCenterfoldRights_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldRights.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesCenterfoldAlign(pc.Index, TemplatesAlignment.Rights)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as the Rights handler, with Centers passed to the page.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatAlignInCenterfoldCenters_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldCenters.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesCenterfoldAlign(pc.Index, TemplatesAlignment.Centers)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatAlignInCenterfoldLefts_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldLefts.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesCenterfoldAlign(pc.Index, TemplatesAlignment.Lefts)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Tops, Middles and Bottoms are handled exactly like Lefts, Centers and Rights, with a
    ''' different enum value.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatAlignInCenterfoldTops_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldTops.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesCenterfoldAlign(pc.Index, TemplatesAlignment.Tops)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatAlignInCenterfoldMiddles_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldMiddles.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesCenterfoldAlign(pc.Index, TemplatesAlignment.Middles)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatAlignInCenterfoldBottoms_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldBottoms.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesCenterfoldAlign(pc.Index, TemplatesAlignment.Bottoms)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Midst is also offered at page level above; this handler passes it to the centerfold routine
    ''' instead.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatAlignInCenterfoldMidst_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldMidst.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesCenterfoldAlign(pc.Index, TemplatesAlignment.Midst)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Equal sizing passes pc.Index with a TemplatesMakeSameSize value, and the enum has the same
    ''' name as the page method it is passed to.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatMakeSameSizeWidth_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatMakeSameSizeWidth.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesMakeSameSize(pc.Index, TemplatesMakeSameSize.Width)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatMakeSameSizeHeight_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatMakeSameSizeHeight.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesMakeSameSize(pc.Index, TemplatesMakeSameSize.Height)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatMakeSameSizeBoth_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatMakeSameSizeBoth.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesMakeSameSize(pc.Index, TemplatesMakeSameSize.Both)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Fill is handed to the page like Width, Height and Both; this handler does no sizing of its
    ''' own.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatMakeSameSizeFill_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatMakeSameSizeFill.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesMakeSameSize(pc.Index, TemplatesMakeSameSize.Fill)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' The spacing calls take no element index, so the page method alone decides which templates it
    ''' spaces; pc is still fetched but is not passed.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatHorizontalSpacingMakeEqual_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatHorizontalSpacingMakeEqual.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesHorizontalSpacing(TemplatesSpacing.Equal)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' This Sub and the Decrease one below have no access modifier, so in a class they default to
    ''' Public and can be called from outside FlipPages.
    ''' </summary>
    Sub CMTemplateTemplateFormatHorizontalSpacingIncrease_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatHorizontalSpacingIncrease.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesHorizontalSpacing(TemplatesSpacing.Increase)

        UndoRedo()
        Invalidate()
    End Sub

    Sub CMTemplateTemplateFormatHorizontalSpacingDecrease_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatHorizontalSpacingDecrease.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesHorizontalSpacing(TemplatesSpacing.Decrease)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatHorizontalSpacingRemove_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatHorizontalSpacingRemove.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesHorizontalSpacing(TemplatesSpacing.Remove)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Vertical spacing mirrors the horizontal handlers, with the same four TemplatesSpacing values
    ''' sent to TemplatesVerticalSpacing.
    ''' </summary>
    Private Sub CMTemplateTemplateFormatVerticalSpacingMakeEqual_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatVerticalSpacingMakeEqual.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesVerticalSpacing(TemplatesSpacing.Equal)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatVerticalSpacingIncrease_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatVerticalSpacingIncrease.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesVerticalSpacing(TemplatesSpacing.Increase)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatVerticalSpacingDecrease_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatVerticalSpacingDecrease.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesVerticalSpacing(TemplatesSpacing.Decrease)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateFormatVerticalSpacingRemove_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateFormatVerticalSpacingRemove.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplatesVerticalSpacing(TemplatesSpacing.Remove)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Toggles the side proportion lock from the item's Checked state when the handler runs:
    ''' checked sends None, unchecked sends Side.
    ''' </summary>
    Private Sub CMTemplateTemplateProportionLockSide_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateProportionLockSide.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        ' The page is told to change; this handler does not set the Checked mark itself.
        If CMTemplateTemplateProportionLockSide.Checked Then
            GetPageActive.SetLockProportionType(TemplatesLockProportion.None)
        Else
            GetPageActive.SetLockProportionType(TemplatesLockProportion.Side)
        End If

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Same toggle for Center. SetLockProportionType takes a single value, so choosing Center sends
    ''' Center whatever lock is set now.
    ''' </summary>
    Private Sub CMTemplateTemplateProportionLockCenter_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateProportionLockCenter.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        If CMTemplateTemplateProportionLockCenter.Checked Then
            GetPageActive.SetLockProportionType(TemplatesLockProportion.None)
        Else
            GetPageActive.SetLockProportionType(TemplatesLockProportion.Center)
        End If

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' The fixed ratios call TemplateProportion with two integers, and 3x2 swaps the arguments of
    ''' 2x3.
    ''' </summary>
    Private Sub CMTemplateTemplateProportion2x3_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateProportion2x3.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplateProportion(2, 3)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateProportion3x2_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateProportion3x2.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplateProportion(3, 2)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' 3x4 and 4x3 follow the same swap pattern as 2x3 and 3x2.
    ''' </summary>
    Private Sub CMTemplateTemplateProportion3x4_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateProportion3x4.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplateProportion(3, 4)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateProportion4x3_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateProportion4x3.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.TemplateProportion(4, 3)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Custom proportion is typed in a menu text box as "a/b" and applied only when Enter is
    ''' pressed.
    ''' </summary>
    Private Sub CMTemplateTemplateProportionCustom_KeyDown(sender As Object, e As KeyEventArgs) Handles CMTemplateTemplateProportionCustom.KeyDown
        ' Any key other than Enter returns before DoEvents, so typing into the box does not touch
        ' the page.
        If e.KeyCode <> Keys.Enter Then Exit Sub

        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        ' An empty box does nothing, and it does not reach GetHitControlMenu.
        If CMTemplateTemplateProportionCustom.TextLength = 0 Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        Dim ss As String = CMTemplateTemplateProportionCustom.Text
        ' Requiring a slash guarantees Split returns at least two parts, so index 1 below exists.
        If ss.IndexOf("/") = -1 Then Exit Sub

        ' Val reads the leading number of each part with a period as decimal point: "16/9" gives
        ' 16 and 9, "1.5/1" gives 1.5 and 1, and "3/4/5" uses only 3 and 4.
        Dim t1 As Single = Val(ss.Split("/"c)(0))
        Dim t2 As Single = Val(ss.Split("/"c)(1))
        ' A part with no leading number, as in "x/9" or "16/", makes Val return 0, and the handler
        ' leaves without changing the page.
        If t1 = 0 OrElse t2 = 0 Then Exit Sub

        GetPageActive.TemplateProportion(t1, t2)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' The lock handlers only set the lock type and repaint; unlike the geometry handlers, they
    ''' call no UndoRedo.
    ''' </summary>
    Private Sub CMTemplateTemplateLockAll_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateLockAll.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        ' SetLockType gets no element index, so the page decides which templates the lock applies
        ' to.
        GetPageActive.SetLockType(TemplatesLock.All)

        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateLockNone_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateLockNone.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetLockType(TemplatesLock.None)

        Invalidate()
    End Sub

    ''' <summary>
    ''' Right, Width, Top, Bottom and Height follow the All and None handlers, with one
    ''' TemplatesLock value each.
    ''' </summary>
    Private Sub CMTemplateTemplateLockRight_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateLockRight.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetLockType(TemplatesLock.Right)

        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateLockWidth_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateLockWidth.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetLockType(TemplatesLock.Width)

        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateLockTop_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateLockTop.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetLockType(TemplatesLock.Top)

        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateLockBottom_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateLockBottom.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetLockType(TemplatesLock.Bottom)

        Invalidate()
    End Sub

    Private Sub CMTemplateTemplateLockHeight_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateLockHeight.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetLockType(TemplatesLock.Height)

        Invalidate()
    End Sub

    ''' <summary>
    ''' Rotation is applied to the hit element itself, not through the page, with a signed angle
    ''' argument.
    ''' </summary>
    Private Sub CMTemplateTemplateRotateCW90_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateRotateCW90.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        pc.RotateTemplate(90)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Passes -90 where the clockwise handler passes 90.
    ''' </summary>
    Private Sub CMTemplateTemplateRotateCCW90_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateRotateCCW90.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        pc.RotateTemplate(-90)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' A 180 turn is a single call rather than two 90 calls.
    ''' </summary>
    Private Sub CMTemplateTemplateRotate180_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateRotate180.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        pc.RotateTemplate(180)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Arbitrary rotation reads an angle typed into the menu text box and applies it on Enter.
    ''' </summary>
    Private Sub CMTemplateTemplateRotateArbitrary_KeyDown(sender As Object, e As KeyEventArgs) Handles CMTemplateTemplateRotateArbitrary.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub

        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        If CMTemplateTemplateRotateArbitrary.TextLength = 0 Then Exit Sub

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        ' Val takes the leading number: "45" gives 45, "-30deg" gives -30, and text with no
        ' leading number gives 0, which is still passed to RotateTemplate.
        Dim ss As Single = Val(CMTemplateTemplateRotateArbitrary.Text)

        pc.RotateTemplate(ss)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Cut, copy and paste move the element's file path as clipboard text, not bitmap data.
    ''' </summary>
    Private Sub CMTemplateImageCut_Click(sender As Object, e As EventArgs) Handles CMTemplateImageCut.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        ' pc is typed As Object, so GetID, FileName and SetImage are resolved by late binding at
        ' run time.
        Dim pc As Object = GetHitControlMenu(X, Y)

        ' Only template and foreground elements take part; any other element type skips the
        ' clipboard step.
        If pc.GetID = PageElementsType.TemplateType OrElse _
           pc.GetID = PageElementsType.ForegroundType Then
            Clipboard.SetDataObject(pc.FileName())
            ' Clearing with an empty path happens only after the path has been put on the
            ' clipboard, so the cut image can be pasted back.
            pc.SetImage("")
        End If

        ' UndoRedo and Invalidate run even when the element type did not match and nothing
        ' changed.
        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Copy changes nothing on the page, so it calls neither UndoRedo nor Invalidate.
    ''' </summary>
    Private Sub CMTemplateImageCopy_Click(sender As Object, e As EventArgs) Handles CMTemplateImageCopy.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As Object = GetHitControlMenu(X, Y)

        If pc.GetID = PageElementsType.TemplateType OrElse _
           pc.GetID = PageElementsType.ForegroundType Then
            Clipboard.SetDataObject(pc.FileName())
        End If
    End Sub

    Private Sub CMTemplateImagePaste_Click(sender As Object, e As EventArgs) Handles CMTemplateImagePaste.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As Object = GetHitControlMenu(X, Y)

        If pc.GetID = PageElementsType.TemplateType OrElse _
           pc.GetID = PageElementsType.ForegroundType Then
            ' Paste acts only when the clipboard holds text, as Cut and Copy leave it.
            If Clipboard.ContainsText() Then
                Dim ss As String = CStr(Clipboard.GetDataObject.GetData(GetType(String)))
                ' The text must name an existing file; any other clipboard text, or a path to a
                ' file that has been removed, is ignored.
                If IO.File.Exists(ss) Then
                    pc.SetImage(ss)
                End If
            End If
        End If

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Before the Flip submenu opens, its check marks are synced with the element's current flip.
    ''' </summary>
    Private Sub CMTemplateImageFlip_DropDownOpening(sender As Object, e As EventArgs) Handles CMTemplateImageFlip.DropDownOpening
        Dim X As Integer, Y As Integer
        Dim pc As Object = GetHitControlMenu(X, Y)

        ' For text elements the marks are left as they were and the flip items are not disabled
        ' here.
        If pc.GetID = PageElementsType.TextType Then Exit Sub

        ' Each item is checked only if GetFlip equals its value, so a value other than these three
        ' leaves all marks clear.
        CMTemplateImageFlipNone.Checked = (pc.GetFlip = TemplatesImageFlip.None)
        CMTemplateImageFlipHorizontally.Checked = (pc.GetFlip = TemplatesImageFlip.FlipX)
        CMTemplateImageFlipVertically.Checked = (pc.GetFlip = TemplatesImageFlip.FlipY)
    End Sub

    ''' <summary>
    ''' The flip handlers exit for text elements before SetFlip, so text is never flipped from here.
    ''' </summary>
    Private Sub CMTemplateImageFlipNone_Click(sender As Object, e As EventArgs) Handles CMTemplateImageFlipNone.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As Object = GetHitControlMenu(X, Y)

        If pc.GetID = PageElementsType.TextType Then Exit Sub

        pc.SetFlip(TemplatesImageFlip.None)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateImageFlipHorizontally_Click(sender As Object, e As EventArgs) Handles CMTemplateImageFlipHorizontally.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As Object = GetHitControlMenu(X, Y)

        If pc.GetID = PageElementsType.TextType Then Exit Sub

        pc.SetFlip(TemplatesImageFlip.FlipX)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateImageFlipVertically_Click(sender As Object, e As EventArgs) Handles CMTemplateImageFlipVertically.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As Object = GetHitControlMenu(X, Y)

        If pc.GetID = PageElementsType.TextType Then Exit Sub

        pc.SetFlip(TemplatesImageFlip.FlipY)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Before the Shadow submenu opens, check marks are set from the hit element's shadow type and
    ''' every child takes the parent item's Enabled state.
    ''' </summary>
    Private Sub CMTemplateImageShadow_DropDownOpening(sender As Object, e As EventArgs) Handles CMTemplateImageShadow.DropDownOpening

        Dim X As Integer, Y As Integer
        Dim pc As Object = GetHitControlMenu(X, Y)

        ' Unlike the flip submenu, there is no TextType exit here, so GetShadowType is called on
        ' any hit element.
        CMTemplateImageShadowNone.Checked = (pc.GetShadowType = TemplatesShadow.None)
        CMTemplateImageShadowTopRight.Checked = (pc.GetShadowType = TemplatesShadow.TopRight)
        CMTemplateImageShadowTopLeft.Checked = (pc.GetShadowType = TemplatesShadow.TopLeft)
        CMTemplateImageShadowCenter.Checked = (pc.GetShadowType = TemplatesShadow.Center)
        CMTemplateImageShadowBottomRight.Checked = (pc.GetShadowType = TemplatesShadow.BottomRight)
        CMTemplateImageShadowBottomLeft.Checked = (pc.GetShadowType = TemplatesShadow.BottomLeft)

        ' Copying Enabled to the children keeps a disabled Shadow item from offering active
        ' choices.
        CMTemplateImageShadowNone.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowTopRight.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowTopLeft.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowCenter.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowBottomRight.Enabled = CMTemplateImageShadow.Enabled
        CMTemplateImageShadowBottomLeft.Enabled = CMTemplateImageShadow.Enabled
    End Sub

    ''' <summary>
    ''' The shadow handlers pass Y, as left after GetHitControlMenu, to SetShadowType, where the
    ''' align handlers pass pc.Index.
    ''' </summary>
    Private Sub CMTemplateImageShadowNone_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowNone.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        ' pc is typed PageSimpleControl here but only Y is used afterwards.
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetShadowType(Y, TemplatesShadow.None)

        UndoRedo()
        Invalidate()
    End Sub

    ''' <summary>
    ''' TopRight, TopLeft, Center, BottomRight and BottomLeft follow the None handler and differ
    ''' only in the TemplatesShadow value.
    ''' </summary>
    Private Sub CMTemplateImageShadowTopRight_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowTopRight.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetShadowType(Y, TemplatesShadow.TopRight)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateImageShadowTopLeft_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowTopLeft.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetShadowType(Y, TemplatesShadow.TopLeft)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateImageShadowCenter_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowCenter.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetShadowType(Y, TemplatesShadow.Center)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateImageShadowBottomRight_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowBottomRight.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetShadowType(Y, TemplatesShadow.BottomRight)

        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateImageShadowBottomLeft_Click(sender As Object, e As EventArgs) Handles CMTemplateImageShadowBottomLeft.Click
        Application.DoEvents()

        Dim X As Integer, Y As Integer
        Dim pc As PageSimpleControl = GetHitControlMenu(X, Y)

        GetPageActive.SetShadowType(Y, TemplatesShadow.BottomLeft)

        UndoRedo()
        Invalidate()
    End Sub

End Class
