' Handles the per-element menu actions on album pages: editing an element's image in an
' OperatingModule dialog, and saving a page or its background into the user's own template and
' background collections. Each editor action rejects text elements and files inside the
' application save directory, copies the left page control's data into pagesSet, hands the
' element's template list to the dialog, and on OK points the element at the LOWRES copy of the
' first saved file. The editor methods end with UndoRedo whether or not the dialog was confirmed.
' Option Compare Text makes Visual Basic's own string comparisons in this file ignore case.
Option Compare Text

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.IO

Imports System.Drawing.Printing

Imports System.Collections.Generic


Imports WelmeLix.ProductDir




Partial Public Class Cards
    Inherits PictureBox






    ''' <summary>
    ''' The pageIndex and index arguments are not read; the element to edit is found from the passed
    ''' control's own PageIndex and Index.
    ''' </summary>
    Private Sub pgeRightLeftOpenCrop(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)

        ' Held as Object so GetID, FileName, PageIndex, Index and SetImage are resolved by late
        ' binding on whatever page element control is passed in.
        Dim templateSourceControlX As Object
        templateSourceControlX = templateSourceControl

        If (templateSourceControlX.GetID = PageElementsType.TextType) Then Exit Sub
        Dim filePath As String
        filePath = templateSourceControlX.FileName
        ' An element with no image file has nothing to crop, so the dialog is never opened.
        If filePath.Length = 0 Then Exit Sub

        ' Any path that contains the application save directory is left untouched by every editor
        ' in this file.
        If IndexOf(filePath, GetSaveAppDir()) >= 0 Then Exit Sub

        InitEffects()
        Dim Frm As New OperatingModule


        ' Copies the left page control's current state into pagesSet first, so GetTemplates gives
        ' the dialog up-to-date element data; the range check skips this when no valid left page
        ' is shown, for example CurentLeftPage = 0.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If

        ' The Boolean is True only for foreground elements, which picks that page's foreground
        ' list; Index selects the element within the chosen list.
        Frm.SetImage(Editors.Crop, pagesSet.GetTemplates(templateSourceControlX.PageIndex, templateSourceControlX.GetID = PageElementsType.ForegroundType), templateSourceControlX.Index, wac)

        If (Frm.ShowDialog() = DialogResult.OK) Then
            filePath = Frm.SavePathArray(0)

            ' Only the first saved path is used, and the element is shown from its LOWRES sibling:
            ' C:\p\a.jpg becomes C:\p\LOWRES\a.jpg.
            filePath = Path.GetDirectoryName(filePath) & "\LOWRES\" & Path.GetFileName(filePath)
            templateSourceControlX.SetImage(filePath)


        End If
        Frm = Nothing


        ' Runs on both OK and cancel.
        UndoRedo()

    End Sub


    ''' <summary>
    ''' Same flow as the crop action, with the effects editor.
    ''' </summary>
    Private Sub pgeRightLeftOpenEffects(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)

        Dim templateSourceControlX As Object
        templateSourceControlX = templateSourceControl

        If (templateSourceControlX.GetID = PageElementsType.TextType) Then Exit Sub
        Dim filePath As String
        filePath = templateSourceControlX.FileName
        If filePath.Length = 0 Then Exit Sub

        If IndexOf(filePath, GetSaveAppDir()) >= 0 Then Exit Sub

        InitEffects()
        Dim Frm As New OperatingModule

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        Frm.SetImage(Editors.Effect, pagesSet.GetTemplates(templateSourceControlX.PageIndex, templateSourceControlX.GetID = PageElementsType.ForegroundType), templateSourceControlX.Index, wac)

        If (Frm.ShowDialog() = DialogResult.OK) Then
            filePath = Frm.SavePathArray(0)

            filePath = Path.GetDirectoryName(filePath) & "\LOWRES\" & Path.GetFileName(filePath)
            templateSourceControlX.SetImage(filePath)


        End If
        Frm = Nothing

        UndoRedo()

    End Sub


    ''' <summary>
    ''' Same flow as the crop action, with the OpenInPhSh editor.
    ''' </summary>
    Private Sub pgeRightLeftOpenPhotoshop(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)

        Dim templateSourceControlX As Object
        templateSourceControlX = templateSourceControl

        If (templateSourceControlX.GetID = PageElementsType.TextType) Then Exit Sub
        Dim filePath As String
        filePath = templateSourceControlX.FileName
        If filePath.Length = 0 Then Exit Sub

        If IndexOf(filePath, GetSaveAppDir()) >= 0 Then Exit Sub

        InitEffects()
        Dim Frm As New OperatingModule
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        Frm.SetImage(Editors.OpenInPhSh, pagesSet.GetTemplates(templateSourceControlX.PageIndex, templateSourceControlX.GetID = PageElementsType.ForegroundType), templateSourceControlX.Index, wac)

        If (Frm.ShowDialog() = DialogResult.OK) Then
            filePath = Frm.SavePathArray(0)

            filePath = Path.GetDirectoryName(filePath) & "\LOWRES\" & Path.GetFileName(filePath)
            templateSourceControlX.SetImage(filePath)


        End If
        Frm = Nothing

        UndoRedo()

    End Sub

    Private Sub pgeRightLeftOpenPaint(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)

        Dim templateSourceControlX As Object
        templateSourceControlX = templateSourceControl
        ' Lets pending window messages run before the element is inspected.
        Application.DoEvents()

        If (templateSourceControlX.GetID = PageElementsType.TextType) Then Exit Sub

        Dim filePath As String
        filePath = templateSourceControlX.FileName

        ' Unlike the other editors, a blank element is allowed through, because painting can start
        ' from nothing.
        If IndexOf(filePath, GetSaveAppDir()) >= 0 Then Exit Sub

        Dim tList As ArrayList
        tList = pagesSet.GetTemplates(templateSourceControlX.PageIndex, templateSourceControlX.GetID = PageElementsType.ForegroundType)

        ' A blank element gets a fresh file name from FindNextFileName based on
        ' projectDir\Paint.png. It is stored in the list item and written back into tList, so the
        ' dialog receives the new name.
        If filePath.Length = 0 Then
            filePath = ImageFunctions.FindNextFileName(projectDir & "\Paint.png", True)
            Dim TemplatePropertyItem As TemplateProperty
            TemplatePropertyItem = CType(tList.Item(templateSourceControlX.Index), TemplateProperty)
            If templateSourceControlX.FileName.Length = 0 Then
                TemplatePropertyItem.FileName = filePath
            End If
            tList.Item(templateSourceControlX.Index) = TemplatePropertyItem

        End If

        InitEffects()
        Dim Frm As New OperatingModule

        ' The paint dialog gets tList as modified above, not a fresh copy from pagesSet.
        Frm.SetImage(Editors.Paint, tList, templateSourceControlX.Index, wac)

        If (Frm.ShowDialog() = DialogResult.OK) Then
            filePath = Frm.SavePathArray(0)

            filePath = Path.GetDirectoryName(filePath) & "\LOWRES\" & Path.GetFileName(filePath)
            templateSourceControlX.SetImage(filePath)


        End If
        Frm = Nothing

        UndoRedo()

    End Sub


    ''' <summary>
    ''' Adds a frame either to this element or, depending on the scope chosen in the dialog, to many
    ''' elements at once. The paths that come back are then written straight into pagesSet.
    ''' </summary>
    Private Sub pgeRightLeftOpenFrame(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)
        Dim templateSourceControlX As Object
        templateSourceControlX = templateSourceControl
        If (templateSourceControlX.GetID = PageElementsType.TextType) Then Exit Sub
        Dim filePath As String
        filePath = templateSourceControlX.FileName
        If filePath.Length = 0 Then Exit Sub

        If IndexOf(filePath, GetSaveAppDir()) >= 0 Then Exit Sub

        InitEffects()
        Dim Frm As New OperatingModule
        Dim tList As New ArrayList
        Dim tFilePath As String
        tFilePath = filePath

        tFilePath = tFilePath.Remove(LastIndexOf(tFilePath, "LOWRES\"), "LOWRES\".Length)
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        Frm.SetImage(Editors.AddFrame, pagesSet.GetTemplates(templateSourceControlX.PageIndex, templateSourceControlX.GetID = PageElementsType.ForegroundType), templateSourceControlX.Index, wac)
        ' The dialog flags are tested in a fixed order: all backgrounds, all templates of the
        ' album, all templates of the page, both sides, and otherwise this element only. Only the
        ' first flag that is set takes effect.
        If (Frm.ShowDialog() = DialogResult.OK) Then
            tList.Clear()
            Dim fileList() As String
            Dim TemplatePropertyItem As TemplateProperty
            Dim i As Integer
            Dim j As Integer
            If Frm.ifAllBackgrounds Then
                Dim pCount As Integer
                pCount = PageCount
                i = 1
                ' Pages are numbered from 1 and the background is template index 0 of each page.
                ' Empty backgrounds and those under the save directory are skipped.
                Do While i <= pCount
                    filePath = pagesSet.GetBackground(i)
                    If filePath.Length > 0 AndAlso IndexOf(filePath, GetSaveAppDir()) = -1 Then
                        TemplatePropertyItem = pagesSet.GetTemplateData(i, 0)
                        ' Removing the LOWRES\ segment points the item at the full-size file, so
                        ' C:\p\LOWRES\a.jpg becomes C:\p\a.jpg.
                        TemplatePropertyItem.FileName = TemplatePropertyItem.FileName.Remove(LastIndexOf(TemplatePropertyItem.FileName, "LOWRES\"), "LOWRES\".Length)
                        tList.Add(TemplatePropertyItem)
                    End If
                    i += 1
                Loop
            ElseIf Frm.ifAllTemplatesOfTheAlbum Then
                Dim pCount As Integer
                pCount = PageCount
                i = 1
                ' Templates are numbered from 1 on every page, which leaves index 0, the
                ' background, out of this scope.
                Do While i <= pCount
                    Dim tCount As Integer
                    tCount = pagesSet.GetTemplateCount(i)
                    j = 1
                    Do While j <= tCount
                        filePath = pagesSet.GetTemplate(i, j)
                        If filePath.Length > 0 AndAlso IndexOf(filePath, GetSaveAppDir()) = -1 Then
                            TemplatePropertyItem = pagesSet.GetTemplateData(i, j)
                            TemplatePropertyItem.FileName = TemplatePropertyItem.FileName.Remove(LastIndexOf(TemplatePropertyItem.FileName, "LOWRES\"), "LOWRES\".Length)
                            tList.Add(TemplatePropertyItem)
                        End If
                        j += 1
                    Loop
                    i += 1
                Loop
            ElseIf Frm.ifAllTemplatesOfThePage Then
                Dim tCount As Integer
                tCount = pagesSet.GetTemplateCount(templateSourceControlX.PageIndex)
                j = 1
                Do While j <= tCount
                    filePath = pagesSet.GetTemplate(templateSourceControlX.PageIndex, j)
                    If filePath.Length > 0 AndAlso IndexOf(filePath, GetSaveAppDir()) = -1 Then
                        TemplatePropertyItem = pagesSet.GetTemplateData(templateSourceControlX.PageIndex, j)
                        TemplatePropertyItem.FileName = TemplatePropertyItem.FileName.Remove(LastIndexOf(TemplatePropertyItem.FileName, "LOWRES\"), "LOWRES\".Length)
                        tList.Add(TemplatePropertyItem)
                    End If
                    j += 1
                Loop
            ElseIf Frm.ifAllTemplatesOfTheBothSides Then
                Dim tCount As Integer
                tCount = pagesSet.GetTemplateCount(CurentRightPage)
                j = 1
                Do While j <= tCount
                    filePath = pagesSet.GetTemplate(CurentRightPage, j)
                    If filePath.Length > 0 AndAlso IndexOf(filePath, GetSaveAppDir()) = -1 Then
                        TemplatePropertyItem = pagesSet.GetTemplateData(CurentRightPage, j)
                        TemplatePropertyItem.FileName = TemplatePropertyItem.FileName.Remove(LastIndexOf(TemplatePropertyItem.FileName, "LOWRES\"), "LOWRES\".Length)
                        tList.Add(TemplatePropertyItem)
                    End If
                    j += 1
                Loop
                tCount = pagesSet.GetTemplateCount(CurentLeftPage)
                j = 1
                Do While j <= tCount
                    filePath = pagesSet.GetTemplate(CurentLeftPage, j)
                    If filePath.Length > 0 AndAlso IndexOf(filePath, GetSaveAppDir()) = -1 Then
                        TemplatePropertyItem = pagesSet.GetTemplateData(CurentLeftPage, j)
                        TemplatePropertyItem.FileName = TemplatePropertyItem.FileName.Remove(LastIndexOf(TemplatePropertyItem.FileName, "LOWRES\"), "LOWRES\".Length)
                        tList.Add(TemplatePropertyItem)
                    End If
                    j += 1
                Loop
            Else
                ' Single-element case: only this element's data goes into tList.
                TemplatePropertyItem = templateSourceControlX.GetTemplateData
                TemplatePropertyItem.FileName = TemplatePropertyItem.FileName.Remove(LastIndexOf(TemplatePropertyItem.FileName, "LOWRES\"), "LOWRES\".Length)
                tList.Add(TemplatePropertyItem)
            End If
            ' True when any scope flag is set. Example: for a single element all four flags are
            ' False, so the test is Not True OrElse False, which is False, and the dialog's own
            ' SavePathArray is used. For a multi-element scope, FramePaste frames the whole tList
            ' here and this control's SavePathArray supplies the results.
            If Not (Frm.ifAllBackgrounds = False AndAlso Frm.ifAllTemplatesOfTheAlbum = False AndAlso _
              Frm.ifAllTemplatesOfTheBothSides = False) OrElse Frm.ifAllTemplatesOfThePage Then

                FramePaste(tList, Frm.selectedFrame, Frm.FrameRatio, 0)
                fileList = SavePathArray
            Else
                fileList = Frm.SavePathArray
            End If

            ' fileList(i) is matched to tList(i) by position, so both lists must keep the same
            ' order and length.
            For i = 0 To fileList.Length - 1
                filePath = fileList(i)
                filePath = Path.GetDirectoryName(filePath) & "\LOWRES\" & Path.GetFileName(filePath)
                ' The LOWRES image is loaded only to record its size through SetCropSize. It is
                ' disposed at once so the file is not held open.
                Dim bm As New Bitmap(filePath.Replace("\", IO.Path.DirectorySeparatorChar))
                ' Late-bound through the ArrayList item: the template at the item's page and index
                ' is repointed to the LOWRES file.
                pagesSet.SetTemplate(tList.Item(i).PageIndex, tList.Item(i).Index, filePath)
                pagesSet.SetCropSize(tList.Item(i).PageIndex, tList.Item(i).Index, bm)

                bm.Dispose()
                bm = Nothing
            Next

            ' The changes went into pagesSet directly, so they are pushed back into the left page
            ' control, the reverse of the copy made before the dialog.
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
                pgeLeft.SetPageData(pagesSet(CurentLeftPage))
            End If
        End If
        tList.Clear()
        tList = Nothing
        Frm = Nothing
        UndoRedo()
    End Sub

    ''' <summary>
    ''' Same flow as the crop action, with the MasCrop editor.
    ''' </summary>
    Private Sub pgeRightLeftOpenMask(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)

        Dim templateSourceControlX As Object
        templateSourceControlX = templateSourceControl

        If (templateSourceControlX.GetID = PageElementsType.TextType) Then Exit Sub
        Dim filePath As String
        filePath = templateSourceControlX.FileName
        If filePath.Length = 0 Then Exit Sub

        If IndexOf(filePath, GetSaveAppDir()) >= 0 Then Exit Sub

        InitEffects()
        Dim Frm As New OperatingModule


        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        Frm.SetImage(Editors.MasCrop, pagesSet.GetTemplates(templateSourceControlX.PageIndex, templateSourceControlX.GetID = PageElementsType.ForegroundType), templateSourceControlX.Index, wac)

        If (Frm.ShowDialog() = DialogResult.OK) Then
            filePath = Frm.SavePathArray(0)

            filePath = Path.GetDirectoryName(filePath) & "\LOWRES\" & Path.GetFileName(filePath)
            templateSourceControlX.SetImage(filePath)


        End If
        Frm = Nothing
        ' Only this editor repaints the Cards control itself before UndoRedo.
        Me.Invalidate()
        UndoRedo()
    End Sub


    ''' <summary>
    ''' Same flow as the crop action, with the rotate editor.
    ''' </summary>
    Private Sub pgeRightLeftOpenRotate(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)
        Dim templateSourceControlX As Object
        templateSourceControlX = templateSourceControl

        If (templateSourceControlX.GetID = PageElementsType.TextType) Then Exit Sub
        Dim filePath As String
        filePath = templateSourceControlX.FileName
        If filePath.Length = 0 Then Exit Sub

        If IndexOf(filePath, GetSaveAppDir()) >= 0 Then Exit Sub

        InitEffects()
        Dim Frm As New OperatingModule

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        Frm.SetImage(Editors.Rotate, pagesSet.GetTemplates(templateSourceControlX.PageIndex, templateSourceControlX.GetID = PageElementsType.ForegroundType), templateSourceControlX.Index, wac)

        If (Frm.ShowDialog() = DialogResult.OK) Then
            filePath = Frm.SavePathArray(0)

            filePath = Path.GetDirectoryName(filePath) & "\LOWRES\" & Path.GetFileName(filePath)
            templateSourceControlX.SetImage(filePath)


        End If
        Frm = Nothing
        UndoRedo()
    End Sub

    ''' <summary>
    ''' Appends the page at pageIndex to the user's single-page or double-page template file and
    ''' refreshes the matching template list.
    ''' </summary>
    Private Sub pgeRightLeftSaveMyTemplates(ByVal pageIndex As Integer)
        If Not Directory.Exists(myTemplatePath) Then Directory.CreateDirectory(myTemplatePath)

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If

        Dim pageData As PageProperty
        pageData = pagesSet(pageIndex)
        ' A page with neither image templates nor text templates is refused with a message, and
        ' nothing is written.
        If pageData.TemplateCount = 0 AndAlso pageData.TemplateTextCount = 0 Then
            MsgBox(TRE("This Template is empty!"), MsgBoxStyle.Exclamation, "Photo Room designer")
        Else


            Dim templateSet As New HT.HTPageSet
            Dim albumData As AlbumProperty
            ' A "Main" entry is set before loading and is filled with real album data after the
            ' page is added.
            templateSet.Item("Main") = albumData

            Dim isDoublePage As Boolean
            ' The page's width decides which file, and which list, receives the new template.
            isDoublePage = pagesSet.IsDoublePage(pageIndex, PageWidth)
            If isDoublePage Then
                templateSet.Load(myTemplateFileDbl)
            Else
                templateSet.Load(myTemplateFile)
            End If

            ' The new page is keyed by the current Count. Example: a loaded set holding Main plus
            ' three pages has Count 4, so the page goes under key 4.
            templateSet.Add(templateSet.Count, pageData)

            With albumData
                .AlbumID = albumMain.AlbumID
                .Version = AlbumVersion
                .AlbumDirection = AlbumDirection
                .AlbumHeight = m_pageHeight
                .AlbumWidth = m_pageWidth
                ' The -1 leaves the Main entry out of the page count. In the example above, Count
                ' becomes 5 and PageCount 4.
                .PageCount = templateSet.Count - 1
            End With
            templateSet.Item("Main") = albumData

            If isDoublePage Then
                templateSet.Save(myTemplateFileDbl, False)
                m_myTemplatesListDbl.AddMyTemplates(myTemplateFileDbl)
            Else
                templateSet.Save(myTemplateFile, False)
                m_myTemplatesList.AddMyTemplates(myTemplateFile)
            End If

            templateSet.Clear()
            templateSet = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Registers the background of the page at pageIndex, its template 0, in the user's background
    ''' list, using the full-size file rather than the LOWRES copy.
    ''' </summary>
    Private Sub pgeRightLeftSaveMyBackgrounds(ByVal pageIndex As Integer)
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        Dim templateData As TemplateProperty
        templateData = pagesSet(pageIndex).TemplateList(0)
        If templateData.FileName.Length = 0 Then
            MsgBox(TRE("This Background is empty!"), MsgBoxStyle.Exclamation, "Photo Room designer")
        Else
            Dim filePath As String
            filePath = templateData.FileName
            If IndexOf(filePath, GetSaveAppDir()) >= 0 Then Exit Sub
            ' A background wider than one page goes to the double-page list, any other to the
            ' single-page list. Both store the path with its LOWRES\ segment removed.
            If templateData.Width > PageWidth Then
                m_myBackgroundsListDbl.AddUserBackground(filePath.Remove(LastIndexOf(filePath, "LOWRES\"), "LOWRES\".Length))
            Else

                m_myBackgroundsList.AddUserBackground(filePath.Remove(LastIndexOf(filePath, "LOWRES\"), "LOWRES\".Length))
            End If
        End If
    End Sub

    Private Sub pgeRightLeftSaveMyLayouts(ByVal pageIndex As Integer)


    End Sub

End Class
