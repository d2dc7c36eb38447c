' Opens one image element of the visible page spread in a modal OperatingModule editor, with one
' handler per editor mode (Text, Color, Crop, Effect, OpenInPhSh, Paint), and writes the result
' back into the element. Each handler ignores text-type elements and files whose path already
' contains the save-app directory. It then hands the editor the template list for the element's
' page and layer, plus the element's index, and shows it as a dialog. On OK the first saved path
' is redirected into a LOWRES folder beside it, set as the element's image and announced through
' ImageWasEditted. UndoRedo follows every shown dialog, confirmed or not, and Option Compare Text
' makes string comparisons in this file ignore case.
Option Compare Text
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports HT

Partial Public Class FlipPages
    Inherits PictureBox

    ''' <summary>
    ''' Text mode also opens elements that have no file yet: such an element is given a generated
    ''' file name in its template, so the editor has a target to save to. The parameter is an
    ''' Object, so every member of p is resolved at run time.
    ''' </summary>
    Private Sub pgeRightLeftOpenAddText(pageIndex As Integer, index As Integer, ByRef templateSourceControl As Object)
        Dim p = templateSourceControl
        Dim sourceFile As String
        ' Text-type elements never reach an image editor; the return comes before any page data or
        ' template is touched.
        If p.GetID() = PageElementsType.TextType Then
            Return
        End If

        sourceFile = p.FileName
        ' if it has already been opened with PhotoShop then we jast return
        If IndexOf(sourceFile, CommonUtil.GetSaveAppDir()) >= 0 Then
            Return
        End If
        ' the next case is when tehre is no picture in the template
        ' aded with text
        If sourceFile.Length = 0 Then
            ' The generated name is stored only in the template below; the element itself gets an
            ' image only after the dialog returns OK.
            sourceFile = ImageFunctions.FindNextFileName(projectDir & "\Text.jpg", True)
        End If

        InitEffects()
        Dim child As OperatingModule = New OperatingModule
        ' Both visible pages are written back into pagesSet first, so the template list read next
        ' reflects their current state. A side numbered 0 or above m_pageCount is not written.
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        End If

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        Dim filepath As String
        ' get the arraylist from the projrct file 
        Dim myTemplates = pagesSet.GetTemplates(p.PageIndex, p.GetID() = PageElementsType.ForegroundType)
        Dim myTemp = myTemplates(p.Index)
        ' The slot at p.Index may be empty; a new TemplateProperty fills it, so the editor always
        ' finds an entry at that index.
        Dim t As TemplateProperty = If(myTemp Is Nothing, New TemplateProperty, CType(myTemp, TemplateProperty))

        'confirm that the template file name exists in the arraylist
        If p.FileName.Length = 0 Then
            t.FileName = sourceFile
        End If
        myTemplates(p.Index) = t
        ' The editor receives the whole list plus the index rather than a single template; wac is
        ' passed through unchanged.
        child.SetImage(Editors.Text, myTemplates, p.Index, wac)
        Dim result As DialogResult = child.ShowDialog()
        If result = DialogResult.OK Then
            filepath = child.SavePathArray(0)
            ' The saved file's low-resolution copy is expected in a LOWRES subfolder:
            ' "D:\Album\pic.jpg" becomes "D:\Album\LOWRES\pic.jpg".
            filepath = Path.GetDirectoryName(filepath) & "\LOWRES\" & Path.GetFileName(filepath)
            p.SetImage(filepath)
            RaiseEvent ImageWasEditted(Me, filepath)
        End If
        child = Nothing
        ' Runs after Cancel as well as OK, but not after the early returns above.
        UndoRedo()

    End Sub
    ''' <summary>
    ''' Color mode needs an existing file, so an element with an empty file name returns before any
    ''' editor is created.
    ''' </summary>
    Private Sub pgeRightLeftOpenColor(pageIndex As Integer, index As Integer, ByRef templateSourceControl As Object)
        Dim child As OperatingModule
        Dim p = templateSourceControl
        Dim sourceFile As String
        If p.GetID() = PageElementsType.TextType Then
            Return
        End If

        sourceFile = p.FileName
        If sourceFile.Length = 0 Then
            Return
        End If
        ' if it has already been opened with PhotoShop then we jast return
        If IndexOf(sourceFile, CommonUtil.GetSaveAppDir()) >= 0 Then
            Return
        End If

        InitEffects()
        child = New OperatingModule
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        End If

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        ' The list goes straight to the editor without filling an empty slot, so it relies on a
        ' template already existing at p.Index.
        child.SetImage(Editors.Color, pagesSet.GetTemplates(p.PageIndex, p.GetID() = PageElementsType.ForegroundType), p.Index, wac)
        Dim filepath As String
        Dim result As DialogResult = child.ShowDialog()
        If result = DialogResult.OK Then
            filepath = child.SavePathArray(0)
            filepath = Path.GetDirectoryName(filepath) & "\LOWRES\" & Path.GetFileName(filepath)
            p.SetImage(filepath)
            RaiseEvent ImageWasEditted(Me, filepath)
        End If
        child = Nothing
        UndoRedo()

    End Sub
    ''' <summary>
    ''' Same flow as the color handler, with the Crop editor; the LOWRES path is built and applied
    ''' only on OK.
    ''' </summary>
    Private Sub pgeRightLeftOpenCrop(pageIndex As Integer, index As Integer, ByRef templateSourceControl As Object)
        Dim child As OperatingModule
        Dim p = templateSourceControl
        Dim sourceFile As String
        If p.GetID() = PageElementsType.TextType Then
            Return
        End If

        sourceFile = p.FileName
        If sourceFile.Length = 0 Then
            Return
        End If
        ' if it has already been opened with PhotoShop then we jast return
        If IndexOf(sourceFile, CommonUtil.GetSaveAppDir()) >= 0 Then
            Return
        End If

        InitEffects()
        child = New OperatingModule
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        End If

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        ' The flag is True only for ForegroundType elements, selecting the list for the element's
        ' layer.
        child.SetImage(Editors.Crop, pagesSet.GetTemplates(p.PageIndex, p.GetID() = PageElementsType.ForegroundType), p.Index, wac)
        Dim filepath As String
        Dim result As DialogResult = child.ShowDialog()
        If result = DialogResult.OK Then
            filepath = child.SavePathArray(0)
            filepath = Path.GetDirectoryName(filepath) & "\LOWRES\" & Path.GetFileName(filepath)
            p.SetImage(filepath)
            RaiseEvent ImageWasEditted(Me, filepath)
        End If
        child = Nothing
        UndoRedo()

    End Sub
    ''' <summary>
    ''' Same flow as the color handler, with the Effect editor.
    ''' </summary>
    Private Sub pgeRightLeftOpenEffects(pageIndex As Integer, index As Integer, ByRef templateSourceControl As Object)
        Dim child As OperatingModule
        Dim p = templateSourceControl
        Dim sourceFile As String
        If p.GetID() = PageElementsType.TextType Then
            Return
        End If

        sourceFile = p.FileName
        If sourceFile.Length = 0 Then
            Return
        End If
        ' if it has already been openedwith PhotoShop then we jast return
        If IndexOf(sourceFile, CommonUtil.GetSaveAppDir()) >= 0 Then
            Return
        End If

        InitEffects()
        child = New OperatingModule
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        End If

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        ' The element's index picks the template within the list for its page and layer.
        child.SetImage(Editors.Effect, pagesSet.GetTemplates(p.PageIndex, p.GetID() = PageElementsType.ForegroundType), p.Index, wac)
        Dim filepath As String
        Dim result As DialogResult = child.ShowDialog()
        If result = DialogResult.OK Then
            filepath = child.SavePathArray(0)
            filepath = Path.GetDirectoryName(filepath) & "\LOWRES\" & Path.GetFileName(filepath)
            p.SetImage(filepath)
            RaiseEvent ImageWasEditted(Me, filepath)
        End If
        child = Nothing
        UndoRedo()

    End Sub
    ''' <summary>
    ''' Same flow as the color handler, with the editor opened in OpenInPhSh mode.
    ''' </summary>
    Private Sub pgeRightLeftOpenPhotoshop(pageIndex As Integer, index As Integer, ByRef templateSourceControl As Object)
        Dim child As OperatingModule
        Dim p = templateSourceControl
        Dim sourceFile As String
        If p.GetID() = PageElementsType.TextType Then
            Return
        End If

        sourceFile = p.FileName
        If sourceFile.Length = 0 Then
            Return
        End If
        ' if it has already been opened with PhotoShop then we jast return
        If IndexOf(sourceFile, CommonUtil.GetSaveAppDir()) >= 0 Then
            ' Its result path lands in the save-app directory, which is why a later open of that
            ' path stops at this check.
            Return
        End If

        InitEffects()
        child = New OperatingModule
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        End If

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        child.SetImage(Editors.OpenInPhSh, pagesSet.GetTemplates(p.PageIndex, p.GetID() = PageElementsType.ForegroundType), p.Index, wac)
        Dim filepath As String
        Dim result As DialogResult = child.ShowDialog()
        If result = DialogResult.OK Then
            filepath = child.SavePathArray(0)
            filepath = Path.GetDirectoryName(filepath) & "\LOWRES\" & Path.GetFileName(filepath)
            p.SetImage(filepath)
            RaiseEvent ImageWasEditted(Me, filepath)
        End If
        child = Nothing
        UndoRedo()

    End Sub
    ''' <summary>
    ''' Paint mode, like text mode, accepts an element with no file and gives it a new blank png
    ''' name to paint on.
    ''' </summary>
    Private Sub pgeRightLeftOpenPaint(pageIndex As Integer, index As Integer, ByRef templateSourceControl As Object)
        Dim child As OperatingModule
        Dim p = templateSourceControl
        Dim sourceFile As String

        ' Pending window messages are processed before the element's state is read.
        Application.DoEvents()
        If p.GetID() = PageElementsType.TextType Then
            Return
        End If

        sourceFile = p.FileName
        ' if it has already been opened with PhotoShop then we jast return
        If IndexOf(sourceFile, CommonUtil.GetSaveAppDir()) >= 0 Then
            Return
        End If

        ' Here the visible pages are not written back to pagesSet first, so the list is whatever
        ' pagesSet already holds.
        Dim myTemplates = pagesSet.GetTemplates(p.PageIndex, p.GetID() = PageElementsType.ForegroundType)
        Dim t As TemplateProperty

        ' we need a blank png to paint on
        If sourceFile.Length = 0 Then
            ' first crate a blank file name
            sourceFile = ImageFunctions.FindNextFileName(projectDir & "\Paint.png", True)

            ' then we add the file to the properties and templates
            Dim myTemp = myTemplates(p.Index)
            ' The slot at p.Index may be empty; a new TemplateProperty fills it so the Paint
            ' editor finds an entry there.
            t = If(myTemp Is Nothing, New TemplateProperty, CType(myTemp, TemplateProperty))
            If p.FileName.Length = 0 Then
                t.FileName = sourceFile
            End If
            myTemplates(p.Index) = t

        End If

        InitEffects()
        child = New OperatingModule
        ' When the element already has a file, the list is passed unchanged and the editor works
        ' on that file.
        child.SetImage(Editors.Paint, myTemplates, p.Index, wac)
        Dim filepath As String
        Dim result As DialogResult = child.ShowDialog()
        If result = DialogResult.OK Then
            filepath = child.SavePathArray(0)
            filepath = Path.GetDirectoryName(filepath) & "\LOWRES\" & Path.GetFileName(filepath)
            ' As in the other modes, the element shows the LOWRES copy beside the saved file, not
            ' the saved file itself.
            p.SetImage(filepath)
            RaiseEvent ImageWasEditted(Me, filepath)
        End If
        child = Nothing
        UndoRedo()

    End Sub

End Class
