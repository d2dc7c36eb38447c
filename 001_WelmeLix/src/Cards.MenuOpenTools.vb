' Runs the commands of the context menu for the page element under the pointer: fill colour,
' shape, opening image tools, splitting an image, showing its file in Explorer, saving to the
' user's collections and clearing a page. Most handlers first call DoEvents. They then ask
' GetHitControlMenu for the element, passing page and pageIndex, and use the values those
' variables hold afterwards. Image-only commands return early for text elements. Handlers that
' change the element themselves call UndoRedo to record the new state before Invalidate repaints
' the control. The element is typed Object, so its members are bound late and resolved at run
' time. Option Compare Text makes string comparisons made with VB operators in this file
' case-insensitive.
Option Compare Text

Imports System.IO.Path, System.Drawing.Drawing2D
Imports PdfSharp.Fonts, PdfSharp.Drawing, PdfSharp.Pdf
Imports Ionic.Zip
Imports System.Drawing.Imaging.PixelFormat, System.Drawing.Imaging
Imports HT.Drawing

Partial Public Class Cards
    Inherits PictureBox

#Region " Windows Form Designer generated code "

#End Region

#Region "Events"

#Region "CM Template BackColor Events"
    ''' <summary>
    ''' One handler serves every colour item, and the item's Tag picks the colour: -1 asks the user,
    ''' 0 is a fully transparent fill and 1 to 8 are fixed colours. A Tag outside that range, or a
    ''' cancelled colour dialog, leaves col at the element's current colour. That colour is still
    ''' written back and recorded with UndoRedo.
    ''' </summary>
    Private Sub CMTemplateColorClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateColorAqua.Click, CMTemplateColorBlack.Click, CMTemplateColorBlue.Click, CMTemplateColorCustom.Click, CMTemplateColorGray.Click, CMTemplateColorGreen.Click, CMTemplateColorNone.Click, CMTemplateColorRed.Click, CMTemplateColorWhite.Click, CMTemplateColorYellow.Click
        ' Processes pending window messages so the closing menu can finish before the handler
        ' continues.
        System.Windows.Forms.Application.DoEvents()

        ' The Tag is converted to Integer implicitly, so a Tag holding the text "5" works the same
        ' as the number 5.
        Dim iColor As Integer = sender.Tag
        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)
        Dim pge As PageControl = GetPageActive()

        Dim col As Color = el.GetBackColor()

        Select Case iColor
            Case -1 'custom
                ' Seeds the dialog with the current fill so the user starts from it.
                ColorDlg.Color = col
                If ColorDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    col = ColorDlg.Color
                End If

            Case 0 'no fill
                ' Alpha 0 makes the fill invisible whatever the RGB parts are.
                col = Color.FromArgb(0, 0, 0, 0)

            Case 1
                col = Color.Black
            Case 2
                col = Color.Blue
            Case 3
                col = Color.Green
            Case 4
                col = Color.Aqua
            Case 5
                col = Color.Red
            Case 6
                col = Color.Yellow
            Case 7
                col = Color.White
            Case 8
                col = Color.Gray
        End Select

        el.SetBackColor(col)

        ' Records the changed state before repainting so the change can be undone.
        UndoRedo()
        Me.Invalidate()
    End Sub
#End Region

    ''' <summary>
    ''' Syncs the shape check marks with the element's current shape before the submenu shows. At
    ''' most one item is checked, and none if the shape is not one of these four. For text elements
    ''' the marks keep their previous state.
    ''' </summary>
    Private Sub CMTemplateShapes_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShapes.DropDownOpening
        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        CMTemplateShapesRectangle.Checked = el.ShapeType = TemplatesShape.Rectangle
        CMTemplateShapesOval.Checked = el.ShapeType = TemplatesShape.Oval
        CMTemplateShapesRoundedRectangle.Checked = el.ShapeType = TemplatesShape.RoundedRectangle
        CMTemplateShapesHeart.Checked = el.ShapeType = TemplatesShape.Heart
    End Sub

#Region "CM Template Shape Events"

    ''' <summary>
    ''' The four shape handlers share the same pattern. Each rejects text elements, sets ShapeType,
    ''' records the state with UndoRedo and repaints.
    ''' </summary>
    Private Sub CMTemplateShapesRectangle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateShapesRectangle.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)
        Dim pge As PageControl = GetPageActive()

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        el.ShapeType = TemplatesShape.Rectangle

        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub CMTemplateShapesOval_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShapesOval.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)
        Dim pge As PageControl = GetPageActive()

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        el.ShapeType = TemplatesShape.Oval

        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub CMTemplateShapesRoundedRectangle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShapesRoundedRectangle.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)
        Dim pge As PageControl = GetPageActive()

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        el.ShapeType = TemplatesShape.RoundedRectangle

        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub CMTemplateShapesHeart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateShapesHeart.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)
        Dim pge As PageControl = GetPageActive()

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        el.ShapeType = TemplatesShape.Heart

        UndoRedo()
        Me.Invalidate()
    End Sub

#End Region

#Region "CM Template Open Events"

    ''' <summary>
    ''' The Open handlers hand the element and its page position to the matching pgeRightLeftOpen
    ''' routine. Unlike the shape handlers, they do not call UndoRedo here.
    ''' </summary>
    Private Sub CMTemplateOpenAddText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenAddText.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenAddText(page, pageIndex, el)

        Me.Invalidate()
    End Sub

    Private Sub CMTemplateOpenCrop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenCrop.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenCrop(page, pageIndex, el)

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Splits the element's image across the page's templates. It returns without acting for text
    ''' elements, for elements with no file name and for files under the application's save
    ''' directory.
    ''' </summary>
    Private Sub CMTemplateOpenSplit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenSplit.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType OrElse el.FileName.Length = 0 Then
            Return
        End If

        If IndexOf(el.FileName, CommonUtil.GetSaveAppDir) >= 0 Then
            Return
        End If

        ' Runs before the template list is checked, so it happens even when the later check
        ' returns early.
        InitEffects()

        ' True for foreground elements, which selects the foreground template set both when
        ' building the list and when writing results back.
        Dim isBckgInPage As Boolean = el.GetID() = PageElementsType.ForegroundType
        Dim lst As ArrayList = pagesSet.GetTemplates(el.PageIndex, isBckgInPage)
        Dim pge As PageControl = GetPageActive()

        If lst.Count = 0 Then
            Return
        End If

        Dim dlg As New ImageSplitForm
        ' Gives the dialog every template of the element's page, plus the element's own index as
        ' the starting one.
        dlg.SetImage(lst, el.Index, True)

        Dim index As Integer

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Save path n goes to the template at position n + 1 of the matching set, so the first
            ' path fills item 1.
            For index = 0 To dlg.SavePathArray.Length - 1
                ' A nonzero length converts to True, so empty entries in SavePathArray are skipped
                ' and those templates keep their images.
                If dlg.SavePathArray(index).Length Then
                    ' Places the file in a LOWRES subfolder beside the saved file. For example,
                    ' C:\img\a.jpg gives C:\img\LOWRES\a.jpg.
                    Dim lowResPath As String = GetDirectoryName(dlg.SavePathArray(index)) & "\LOWRES\" & GetFileName(dlg.SavePathArray(index))

                    If isBckgInPage = True Then
                        el = pge.templateForegroundSet.Item(index + 1)
                    Else
                        el = pge.templateSet.Item(index + 1)
                    End If

                    el.SetImage(lowResPath)
                End If
            Next
        End If

        ' The dialog is disposed, and UndoRedo runs, whether the user confirmed or cancelled.
        dlg.Dispose()
        dlg = Nothing

        UndoRedo()
        Me.Invalidate()
    End Sub

    Private Sub CMTemplateOpenRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenRotate.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenRotate(page, pageIndex, el)

        Me.Invalidate()
    End Sub

    Private Sub CMTemplateOpenFrame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenFrame.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenFrame(page, pageIndex, el)
        Me.Invalidate()
    End Sub

    Private Sub CMTemplateOpenMask_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenMask.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenMask(page, pageIndex, el)

        Me.Invalidate()
    End Sub

    Private Sub CMTemplateOpenColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenColor.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenColor(page, pageIndex, el)

        Me.Invalidate()
    End Sub

    Private Sub CMTemplateOpenEffects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenEffects.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenEffects(page, pageIndex, el)

        Me.Invalidate()
    End Sub

    Private Sub CMTemplateOpenPhotoshop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenPhotoshop.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenPhotoshop(page, pageIndex, el)

        Me.Invalidate()
    End Sub

    Private Sub CMTemplateOpenPaint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenPaint.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftOpenPaint(page, pageIndex, el)

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Shows the element's image file in Explorer. It strips the last LOWRES\ segment so the
    ''' full-size file is targeted: D:\p\LOWRES\a.jpg becomes D:\p\a.jpg.
    ''' </summary>
    Private Sub CMTemplateOpenContainingFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateOpenContainingFolder.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        Dim path As String = el.FileName

        ' Files inside the application's save directory are not shown.
        If IndexOf(path, CommonUtil.GetSaveAppDir) >= 0 Then
            Return
        End If

        Dim lowResIndex As Integer = LastIndexOf(path, "LOWRES\")
        If lowResIndex >= 0 Then path = path.Remove(lowResIndex, "LOWRES\".Length)
        If System.IO.File.Exists(path) = True Then
            ' The /select switch opens the folder with the file highlighted. On Windows the
            ' separator is already a backslash, so Replace leaves the path unchanged.
            System.Diagnostics.Process.Start("Explorer", "/select," & path.Replace("\", System.IO.Path.DirectorySeparatorChar))
        Else
            MsgBox(TRE("The program can't find the file:") & " " & path, MsgBoxStyle.Critical, "Photo Room designer")

            ' Keeps the text up to and including the last backslash, so D:\p\a.jpg becomes D:\p\.
            ' If there is no backslash, LastIndexOf gives -1 and the result is empty.
            path = path.Substring(0, path.LastIndexOf("\") + 1)
            System.Diagnostics.Process.Start("Explorer", path.Replace("\", System.IO.Path.DirectorySeparatorChar))
        End If
    End Sub

    ''' <summary>
    ''' The Tools menu copy of the containing-folder command uses the same steps: it strips LOWRES,
    ''' checks that the file exists and falls back to the folder.
    ''' </summary>
    Private Sub CMTemplateToolsOpenContainingFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateToolsOpenContainingFolder.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        Dim path As String = el.FileName

        If IndexOf(path, CommonUtil.GetSaveAppDir) >= 0 Then
            Return
        End If

        Dim lowResIndex As Integer = LastIndexOf(path, "LOWRES\")
        If lowResIndex >= 0 Then path = path.Remove(lowResIndex, "LOWRES\".Length)
        If System.IO.File.Exists(path) = True Then
            System.Diagnostics.Process.Start("Explorer", "/select," & path.Replace("\", System.IO.Path.DirectorySeparatorChar))
        Else
            MsgBox(TRE("The program can't find the file:") & " " & path, MsgBoxStyle.Critical, "Photo Room designer")

            path = path.Substring(0, path.LastIndexOf("\") + 1)
            System.Diagnostics.Process.Start("Explorer", path.Replace("\", System.IO.Path.DirectorySeparatorChar))
        End If
    End Sub

#End Region

#Region "CM Template Tools Save Events"

    ''' <summary>
    ''' The save handlers pass the element's own PageIndex, not the pageIndex filled by
    ''' GetHitControlMenu. Templates and layouts are saved for text elements too. Backgrounds and
    ''' foregrounds return early for text.
    ''' </summary>
    Private Sub CMTemplateToolsSaveInMyTemplates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateToolsSaveInMyTemplates.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        pgeRightLeftSaveMyTemplates(el.PageIndex)

    End Sub

    Private Sub CMTemplateToolsSaveInMyBackgrounds_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateToolsSaveInMyBackgrounds.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftSaveMyBackgrounds(el.PageIndex)

    End Sub

    Private Sub CMTemplateToolsSaveInMyLayouts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateToolsSaveInMyLayouts.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        pgeRightLeftSaveMyLayouts(el.PageIndex)

    End Sub

    Private Sub CMTemplateToolsSaveInMyForegrounds_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateToolsSaveInMyForegrounds.Click
        System.Windows.Forms.Application.DoEvents()

        Dim page, pageIndex As Integer
        Dim el As Object = GetHitControlMenu(page, pageIndex)

        If el.GetID() = PageElementsType.TextType Then
            Return
        End If

        pgeRightLeftSaveMyForegrounds(el.PageIndex)
    End Sub

#End Region

    ''' <summary>
    ''' Does not look up the element under the menu. It only passes the current page size to the
    ''' properties panel.
    ''' </summary>
    Private Sub CMTemplateToolsProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateToolsProperties.Click
        System.Windows.Forms.Application.DoEvents()
        ttb.ShowTemplateProperties(Me.PageWidth, Me.PageHeight)
    End Sub

    ''' <summary>
    ''' Skips DoEvents and works on the whole page under the menu. A double page clears the left
    ''' view directly. Otherwise the stored page data is cleared, and the left view is then reloaded
    ''' from pagesSet.
    ''' </summary>
    Private Sub CMTemplateClearPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateClearPage.Click
        Dim page, pageIndex As Integer
        Dim el As PageSimpleControl = GetHitControlMenu(page, pageIndex)

        If pagesSet.IsDoublePage(page, Me.PageWidth) = True Then
            pgeLeft.Clear()
        Else
            pagesSet.ClearPage(page)

            ' Reloads only when CurentLeftPage lies in 1 to m_pageCount; otherwise the view is
            ' given Nothing. For example, with 10 pages, 0 or 11 leaves it empty.
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
                pgeLeft.SetPageData(pagesSet(CurentLeftPage))
            Else
                pgeLeft.SetPageData(Nothing)
            End If
        End If

        UndoRedo()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Applies text settings from the text toolbar straight to the left page and repaints. Nothing
    ''' is recorded with UndoRedo here.
    ''' </summary>
    Private Sub textTB_ChangedSetting(ByVal _TextDataSet As TextProperty) Handles textTB.ChangedSetting
        pgeLeft.SetTextSettings(_TextDataSet)

        Me.Invalidate()
    End Sub

#End Region


#Region " Own classes " '//======================================
    ''' <summary>
    ''' Pairs a page index with a Hashtable of that page's data.
    ''' </summary>
    Private Structure HistoryData : Dim pageIndex As Integer : Dim pageData As Hashtable : End Structure
#End Region '//===================================================

End Class
