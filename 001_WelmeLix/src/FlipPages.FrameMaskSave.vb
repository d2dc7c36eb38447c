' Opens image editors (frame, mask crop, rotate) for a photo on the open two-page spread, jumps to
' a typed page number, saves a page to the user's template, background or foreground library, and
' refreshes the effects panel for a selected element. Each editing and saving routine first copies
' the live left and right page controls back into pagesSet, so that on-screen changes are in the
' album data before it is read. After an editor returns OK, the new image paths are written back
' and the page controls are reloaded or the template control is updated. Paths switch between a
' full-size folder and its LOWRES subfolder by adding or removing a "LOWRES\" segment. Option
' Strict Off lets templates held as Object be called late-bound (GetID, FileName, SetImage), and
' Option Compare Text makes = on strings case-insensitive in this file.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO

Imports HT

Partial Public Class FlipPages
    Inherits PictureBox

#Region "Events"

#End Region
#Region "Var Declarations"

    'the template browser file name

    'each page can have foreground and background images
    'these are the paths where the images can be found

    'the foreground browser file name
    'the background browser file name

    'album data for the photo album that is currently loaded

    'which pages of the album are currently set


#End Region

#Region "Edition"


    ''' <summary>
    ''' Applies a frame chosen in the editor to the clicked template, or to a group of templates
    ''' picked in the dialog: all backgrounds, every template in the album, every template on its
    ''' page, or every template on both visible pages. The new images are stored in pagesSet and
    ''' both page controls are reloaded.
    ''' </summary>
    Private Sub pgeRightLeftOpenFrame(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)
        Dim theTemplate As Object
        Dim picCropNet As String
        Dim OperatingModule As OperatingModule
        Dim ListCheck As ArrayList
        Dim i As Integer
        Dim j As Integer


        ' theTemplate is late-bound, so GetID, FileName, PageIndex, Index and GetTemplateData are
        ' resolved at run time; an object without them throws MissingMemberException.
        theTemplate = templateSourceControl
        'dont try to find the base name on a text box it has no paths

        If theTemplate.GetID = PageElementsType.TextType Then
            Return
        End If

        picCropNet = theTemplate.FileName

        'if there is no picture just return
        If picCropNet.Length = 0 Then
            Return
        End If



        ' Images whose path already contains the directory from GetSaveAppDir are not opened for
        ' framing; the group loops below skip them by the same test.
        If IndexOf(picCropNet, GetSaveAppDir()) >= 0 Then

            Return
        End If

        InitEffects()

        'set the image name netto the picture box for cropping
        OperatingModule = New OperatingModule
        ListCheck = New ArrayList()
        Dim stPath As String
        stPath = picCropNet
        ' Removes the last "LOWRES\" segment, e.g. "C:\Album\LOWRES\p1.jpg" becomes
        ' "C:\Album\p1.jpg"; paths without it are kept as they are.
        If stPath.Contains("LOWRES" & "\") Then

            picCropNet = stPath.Remove(LastIndexOf(stPath, "LOWRES" & "\"), ("LOWRES" & "\").Length)
        Else
            picCropNet = stPath
        End If

        ' Writes the on-screen right and left pages into pagesSet so the editor and the loops
        ' below see current data; page numbers of 0 or above m_pageCount are skipped.
        If CurentRightPage > 0 Then
            If CurentRightPage <= m_pageCount Then
                pagesSet(CurentRightPage) = pgeRight.GetPageData()
            End If
        End If


        If CurentLeftPage > 0 Then
            If CurentLeftPage <= m_pageCount Then
                pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
            End If
        End If
        ' The editor receives the foreground or background template collection of the template's
        ' own page, chosen by whether the element is a foreground, plus the slot index to start
        ' on.
        OperatingModule.SetImage(Editors.AddFrame, pagesSet.GetTemplates(theTemplate.PageIndex, theTemplate.GetID = PageElementsType.ForegroundType), theTemplate.Index, wac)

        If OperatingModule.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' ListCheck gathers the templates to frame, with LOWRES stripped from their paths; its
            ' order matters because the output paths are matched to it by position further down.
            ListCheck.Clear()

            ' A page's background is slot 0, so this walks pages 1 to PageCount and skips empty
            ' backgrounds and those under the save directory.
            If OperatingModule.ifAllBackgrounds Then

                For i = 1 To PageCount

                    Dim pic As String = pagesSet.GetBackground(i)
                    If pic.Length > 0 Then
                        If (IndexOf(pic, GetSaveAppDir()) = -1) Then

                            Dim myChangedTemplate As TemplateProperty = pagesSet.GetTemplateData(i, 0)
                            Dim strpath As String
                            strpath = myChangedTemplate.FileName
                            If strpath.Contains("LOWRES" & "\") Then

                                myChangedTemplate.FileName = strpath.Remove(LastIndexOf(strpath, "LOWRES" & "\"), ("LOWRES" & "\").Length)
                            Else
                                myChangedTemplate.FileName = strpath
                            End If
                            ListCheck.Add(myChangedTemplate)

                        End If

                    End If


                Next i

            ElseIf OperatingModule.ifAllTemplatesOfTheAlbum Then

                ' Every template slot, from 1 to that page's template count, on every page of the
                ' album.
                For i = 1 To PageCount
                    For j = 1 To pagesSet.GetTemplateCount(i)
                        Dim pic As String = pagesSet.GetTemplate(i, j)

                        If pic.Length > 0 Then
                            If (IndexOf(pic, GetSaveAppDir()) = -1) Then

                                Dim myChangedTemplate As TemplateProperty = pagesSet.GetTemplateData(i, j)
                                Dim strpath As String
                                strpath = myChangedTemplate.FileName
                                If strpath.Contains("LOWRES" & "\") Then

                                    myChangedTemplate.FileName = strpath.Remove(LastIndexOf(strpath, "LOWRES" & "\"), ("LOWRES" & "\").Length)
                                Else
                                    myChangedTemplate.FileName = strpath
                                End If
                                ListCheck.Add(myChangedTemplate)
                            End If

                        End If


                    Next j
                Next i


            ElseIf OperatingModule.ifAllTemplatesOfThePage Then

                ' Only the slots of the page that holds the clicked template.
                For i = 1 To pagesSet.GetTemplateCount(theTemplate.PageIndex)

                    Dim pic As String = pagesSet.GetTemplate(theTemplate.PageIndex, i)

                    If pic.Length > 0 Then
                        If (IndexOf(pic, GetSaveAppDir()) = -1) Then

                            Dim myChangedTemplate As TemplateProperty = pagesSet.GetTemplateData(theTemplate.PageIndex, i)
                            Dim strpath As String
                            strpath = myChangedTemplate.FileName
                            If strpath.Contains("LOWRES" & "\") Then

                                myChangedTemplate.FileName = strpath.Remove(LastIndexOf(strpath, "LOWRES" & "\"), ("LOWRES" & "\").Length)
                            Else
                                myChangedTemplate.FileName = strpath
                            End If
                            ListCheck.Add(myChangedTemplate)
                        End If

                    End If


                Next i

            ElseIf OperatingModule.ifAllTemplatesOfTheBothSides Then

                ' Right page first, then left page, which fixes the order of entries in ListCheck.
                For i = 1 To pagesSet.GetTemplateCount(CurentRightPage)
                    Dim pic As String = pagesSet.GetTemplate(CurentRightPage, i)
                    If pic.Length > 0 Then
                        If (IndexOf(pic, GetSaveAppDir()) = -1) Then

                            Dim myChangedTemplate As TemplateProperty = pagesSet.GetTemplateData(CurentRightPage, i)
                            Dim strpath As String
                            strpath = myChangedTemplate.FileName
                            If strpath.Contains("LOWRES" & "\") Then

                                myChangedTemplate.FileName = strpath.Remove(LastIndexOf(strpath, "LOWRES" & "\"), ("LOWRES" & "\").Length)
                            Else
                                myChangedTemplate.FileName = strpath
                            End If
                            ListCheck.Add(myChangedTemplate)
                        End If

                    End If
                Next i

                For i = 1 To pagesSet.GetTemplateCount(CurentLeftPage)
                    Dim pic As String = pagesSet.GetTemplate(CurentLeftPage, i)
                    If pic.Length > 0 Then
                        If (IndexOf(pic, GetSaveAppDir()) = -1) Then

                            Dim myChangedTemplate As TemplateProperty = pagesSet.GetTemplateData(CurentLeftPage, i)
                            Dim strpath As String
                            strpath = myChangedTemplate.FileName
                            If strpath.Contains("LOWRES" & "\") Then

                                myChangedTemplate.FileName = strpath.Remove(LastIndexOf(strpath, "LOWRES" & "\"), ("LOWRES" & "\").Length)
                            Else
                                myChangedTemplate.FileName = strpath
                            End If
                            ListCheck.Add(myChangedTemplate)
                        End If

                    End If
                Next i
            Else

                ' No group was chosen, so only the clicked template is framed; its path was
                ' already checked against the save directory at the top.
                Dim myChangedTemplate As TemplateProperty = theTemplate.GetTemplateData
                Dim strpath As String
                strpath = myChangedTemplate.FileName
                If strpath.Contains("LOWRES" & "\") Then

                    myChangedTemplate.FileName = strpath.Remove(LastIndexOf(strpath, "LOWRES" & "\"), ("LOWRES" & "\").Length)
                Else
                    myChangedTemplate.FileName = strpath
                End If
                ListCheck.Add(myChangedTemplate)


            End If

            Dim ArrayPathes As String()
            ' The test is true when any of the four group flags is set (Not of three False values
            ' ANDed equals their OR). For a group, FramePaste applies the selected frame and ratio
            ' to every collected template and supplies the output paths. For a single template,
            ' the editor's own saved paths are used.
            If Not (OperatingModule.ifAllBackgrounds = False AndAlso OperatingModule.ifAllTemplatesOfTheAlbum = False AndAlso OperatingModule.ifAllTemplatesOfTheBothSides = False) OrElse OperatingModule.ifAllTemplatesOfThePage Then
                ImageFunctions.FramePaste(ListCheck, OperatingModule.SelectedFrame, OperatingModule.FrameRatio, 0)
                ArrayPathes = ImageFunctions.SavePathArray
            Else
                ArrayPathes = OperatingModule.SavePathArray
            End If



            ' Entry i of ArrayPathes belongs to ListCheck entry i; a shorter ListCheck makes
            ' Item(i) throw. Each path is turned into its LOWRES sibling, e.g. "D:\A\x.jpg"
            ' becomes "D:\A\LOWRES\x.jpg".
            For i = 0 To ArrayPathes.Length - 1
                picCropNet = ArrayPathes(i)

                picCropNet = Path.GetDirectoryName(picCropNet) & "\LOWRES\" & Path.GetFileName(picCropNet)
                ' The bitmap is opened only so SetCropSize can read it. It is disposed at once
                ' because a Bitmap loaded from a file keeps that file locked until it is disposed.
                Dim pic As Bitmap = New Bitmap(picCropNet.Replace("\", IO.Path.DirectorySeparatorChar))

                pagesSet.SetTemplate(ListCheck.Item(i).PageIndex, ListCheck.Item(i).Index, picCropNet)

                pagesSet.SetCropSize(ListCheck.Item(i).PageIndex, ListCheck.Item(i).Index, pic)
                pic.Dispose()
                pic = Nothing
                RaiseEvent ImageWasEditted(Me, picCropNet)
            Next i

            ' Reloads both page controls from pagesSet so the framed images appear, the reverse of
            ' the copy made before the dialog.
            If CurentRightPage > 0 Then
                If CurentRightPage <= m_pageCount Then
                    pgeRight.SetPageData(pagesSet(CurentRightPage))
                End If
            End If


            If CurentLeftPage > 0 Then
                If CurentLeftPage <= m_pageCount Then
                    pgeLeft.SetPageData(pagesSet(CurentLeftPage))
                End If
            End If

        End If


        ' This cleanup and UndoRedo run whether the dialog returned OK or not, but not after the
        ' early returns above.
        ListCheck.Clear()
        ListCheck = Nothing

        OperatingModule = Nothing
        UndoRedo()
    End Sub

    ''' <summary>
    ''' Runs the mask-crop editor on one template. Unlike framing, the result goes straight to the
    ''' template control through SetImage rather than through pagesSet, so the page controls are not
    ''' reloaded here.
    ''' </summary>
    Private Sub pgeRightLeftOpenMask(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)
        Dim theTemplate As Object
        Dim picCropNet As String
        Dim OperatingModule As OperatingModule

        theTemplate = templateSourceControl

        'dont try to find the base name on a text box it has no paths


        If theTemplate.GetID = PageElementsType.TextType Then
            Return
        End If


        picCropNet = theTemplate.FileName

        'if there is no picture just return
        If picCropNet.Length = 0 Then
            Return
        End If

        If IndexOf(picCropNet, GetSaveAppDir()) >= 0 Then
            Return
        End If

        InitEffects()

        'set the image name netto the picture box for cropping
        OperatingModule = New OperatingModule

        ' Same page sync as in the frame routine, needed so GetTemplates hands the editor current
        ' data.
        If CurentRightPage > 0 Then
            If CurentRightPage <= m_pageCount Then
                pagesSet(CurentRightPage) = pgeRight.GetPageData()
            End If
        End If


        If CurentLeftPage > 0 Then
            If CurentLeftPage <= m_pageCount Then
                pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
            End If
        End If
        OperatingModule.SetImage(Editors.MasCrop, pagesSet.GetTemplates(theTemplate.PageIndex, theTemplate.GetID = PageElementsType.ForegroundType), theTemplate.Index, wac)

        If OperatingModule.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only the first saved path is used, and it must exist when the dialog returns OK; it
            ' is converted to the LOWRES copy before being shown.
            picCropNet = OperatingModule.SavePathArray(0)
            picCropNet = Path.GetDirectoryName(picCropNet) & "\LOWRES\" & Path.GetFileName(picCropNet)
            theTemplate.SetImage(picCropNet)
            RaiseEvent ImageWasEditted(Me, picCropNet)
        End If

        OperatingModule = Nothing

        ' Repaints the control so the masked image is drawn right away.
        Me.Invalidate()
        UndoRedo()
    End Sub

    ''' <summary>
    ''' Runs the rotate editor on one template, following the same steps as the mask routine: guard
    ''' checks, page sync, dialog, then SetImage with the LOWRES path of the first saved file. It
    ''' has no explicit Invalidate.
    ''' </summary>
    Private Sub pgeRightLeftOpenRotate(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)
        Dim theTemplate As Object
        Dim picCropNet As String
        Dim OperatingModule As OperatingModule

        theTemplate = templateSourceControl

        'dont try to find the base name on a text box it has no paths
        If theTemplate.GetID = PageElementsType.TextType Then
            Return
        End If


        picCropNet = theTemplate.FileName
        'if there is no picture just return
        If picCropNet.Length = 0 Then
            Return
        End If

        If IndexOf(picCropNet, GetSaveAppDir()) >= 0 Then
            Return
        End If

        InitEffects()

        'set the image name netto the picture box for cropping
        OperatingModule = New OperatingModule

        If CurentRightPage > 0 Then
            If CurentRightPage <= m_pageCount Then
                pagesSet(CurentRightPage) = pgeRight.GetPageData()
            End If
        End If


        If CurentLeftPage > 0 Then
            If CurentLeftPage <= m_pageCount Then
                pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
            End If
        End If
        OperatingModule.SetImage(Editors.Rotate, pagesSet.GetTemplates(theTemplate.PageIndex, theTemplate.GetID = PageElementsType.ForegroundType), theTemplate.Index, wac)

        If OperatingModule.ShowDialog() = Windows.Forms.DialogResult.OK Then
            picCropNet = OperatingModule.SavePathArray(0)

            picCropNet = Path.GetDirectoryName(picCropNet) & "\LOWRES\" & Path.GetFileName(picCropNet)

            theTemplate.SetImage(picCropNet)

            RaiseEvent ImageWasEditted(Me, picCropNet)
        End If

        OperatingModule = Nothing

        UndoRedo()
    End Sub

    Private Sub GoToPage()

        ' The prompt shows the valid range 1 to PageCount. Cancel also yields an empty string,
        ' which returns below.
        Dim pn As String = InputBox(TRE("Page number") & "(1 - " & PageCount & "):", TRE("Go To Page"))

        If pn.Length <= 0 Then
            Return
        End If

        ' Val reads only a leading number, so "12abc" gives 12 and "abc" gives 0; range handling
        ' is left to SetPage.
        SetPage(Val(pn), True)
    End Sub


#End Region

#Region "Save"

    'save the template to the templates list
    Private Sub pgeRightLeftSaveMyTemplates(ByVal pageIndex As Integer)
        ' Appends the given page to the single- or double-page template library file and registers
        ' that file with the matching templates list. A page with neither image nor text slots is
        ' refused with a message.
        Dim i As PageProperty
        Dim myPageSet As HTPageSet
        Dim tmpAlbum As New AlbumProperty
        Dim isDblPage As Boolean

        If Not Directory.Exists(myTemplatePath) Then Directory.CreateDirectory(myTemplatePath)

        If CurentRightPage > 0 Then
            If CurentRightPage <= m_pageCount Then
                pagesSet(CurentRightPage) = pgeRight.GetPageData()
            End If
        End If


        If CurentLeftPage > 0 Then
            If CurentLeftPage <= m_pageCount Then
                pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
            End If
        End If

        i = pagesSet(pageIndex)

        ' And (not AndAlso) evaluates both counts; the page counts as empty only when both are
        ' zero.
        If i.TemplateCount = 0 And i.TemplateTextCount = 0 Then
            MsgBox(TRE("This Template is empty!"), MsgBoxStyle.Exclamation, "Photo Room designer")
            Exit Sub
        End If

        ' A fresh set gets a "Main" entry before Load; the real album data is written to "Main"
        ' again after loading.
        myPageSet = New HTPageSet
        myPageSet("Main") = tmpAlbum

        isDblPage = pagesSet.IsDoublePage(pageIndex, PageWidth)

        If isDblPage Then
            myPageSet.Load(myTemplateFileDbl)
        Else
            myPageSet.Load(myTemplateFile)
        End If


        ' The page is added under the key equal to the set's count before the add, and PageCount
        ' is then count minus one, treating one entry as "Main" rather than a page. For example, 4
        ' entries after Load give key 4 and PageCount 4.
        myPageSet.Add(myPageSet.Count, i)
        tmpAlbum.AlbumID = albumMain.AlbumID
        tmpAlbum.Version = AlbumVersion
        tmpAlbum.AlbumDirection = AlbumDirection
        tmpAlbum.AlbumHeight = m_pageHeight
        tmpAlbum.AlbumWidth = m_pageWidth
        tmpAlbum.PageCount = myPageSet.Count - 1
        ' "Main" is assigned again after its fields are filled so the saved file carries them.
        myPageSet("Main") = tmpAlbum

        If isDblPage Then
            myPageSet.Save(myTemplateFileDbl, False)
            m_myTemplatesListDbl.AddMyTemplates(myTemplateFileDbl)
        Else
            myPageSet.Save(myTemplateFile, False)
            m_myTemplatesList.AddMyTemplates(myTemplateFile)
        End If

        myPageSet.Clear()
        myPageSet = Nothing
    End Sub

    'save the background to the background list
    Private Sub pgeRightLeftSaveMyBackgrounds(ByVal pageIndex As Integer)
        ' Copies the page's background image into the user background library (full-size, LOWRES
        ' and LOWRESRESIZE folders) and adds it to the single- or double-page background list.
        Dim WasDoublePage As Boolean
        Dim str As String
        Dim destFileName As String
        Dim myTemplate As TemplateProperty
        'make sure there is a place to put this background
        If Not Directory.Exists(myBackgroundPath) Then
            ' myBackgroundPath ends in \LOWRES, so this makes its parent, e.g. "X\Bg\LOWRES" gives
            ' "X\Bg", then the LOWRES folder and its LOWRESRESIZE child. The three are created
            ' only when the LOWRES folder is missing.
            Directory.CreateDirectory(myBackgroundPath.Remove(LastIndexOf(myBackgroundPath, "\LOWRES"), "\LOWRES".Length))
            Directory.CreateDirectory(myBackgroundPath)
            Directory.CreateDirectory(myBackgroundPath & "\LOWRESRESIZE\")
        End If

        If Not Directory.Exists(myBackgroundPathDbl) Then
            Directory.CreateDirectory(myBackgroundPathDbl.Remove(LastIndexOf(myBackgroundPathDbl, "\LOWRES"), "\LOWRES".Length))
            Directory.CreateDirectory(myBackgroundPathDbl)
            Directory.CreateDirectory(myBackgroundPathDbl & "\LOWRESRESIZE\")
        End If

        If CurentRightPage > 0 Then
            If CurentRightPage <= m_pageCount Then
                pagesSet(CurentRightPage) = pgeRight.GetPageData()
            End If
        End If


        If CurentLeftPage > 0 Then
            If CurentLeftPage <= m_pageCount Then
                pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
            End If
        End If

        ' The background is slot 0 of the page's template list.
        myTemplate = pagesSet(pageIndex).TemplateList(0)

        'alert the user if there is no background to save
        If String.IsNullOrWhiteSpace(myTemplate.FileName) Then
            MsgBox(TRE("This Background is empty!"), MsgBoxStyle.Exclamation, "Photo Room designer")
            Exit Sub
        End If

        'if double page copy twice, else copy once
        WasDoublePage = pagesSet.IsDoublePage(pageIndex, PageWidth)

        If WasDoublePage Then
            ' The file is named from the list's count, e.g. 7 entries and ".JPG" give
            ' "FD0007.jpg". Because the name comes from the count, an existing file with that name
            ' is overwritten (True).
            str = "FD" & Format(m_myBackgroundsListDbl.GetCount, "0000") + Path.GetExtension(myTemplate.FileName).ToLower
            destFileName = myBackgroundPathDbl.Remove(LastIndexOf(myBackgroundPathDbl, "\LOWRES"), "\LOWRES".Length) & "\" + str

            File.Copy(myTemplate.FileName, destFileName, True)
            File.Copy(myTemplate.FileName, myBackgroundPathDbl + "\" + str, True)
            ' The third copy takes the source's LOWRESRESIZE sibling by inserting that folder
            ' after "\LOWRES\".
            File.Copy(myTemplate.FileName.Replace("\LOWRES\", "\LOWRES\LOWRESRESIZE\"), myBackgroundPathDbl & "\LOWRESRESIZE\" & str, True)
        Else
            str = "F" & Format(m_myBackgroundsList.GetCount, "0000") + Path.GetExtension(myTemplate.FileName).ToLower
            destFileName = myBackgroundPath.Remove(LastIndexOf(myBackgroundPath, "\LOWRES"), "\LOWRES".Length) & "\" + str

            File.Copy(myTemplate.FileName, destFileName, True)
            File.Copy(myTemplate.FileName, myBackgroundPath & "\" & str, True)
            File.Copy(myTemplate.FileName.Replace("\LOWRES\", "\LOWRES\LOWRESRESIZE\"), myBackgroundPath & "\LOWRESRESIZE\" & str, True)

        End If

        ' Which list receives the entry depends on the background's width compared with PageWidth.
        ' The registered path is the source path with its LOWRES\ segment removed.
        If myTemplate.Width > PageWidth Then

            m_myBackgroundsListDbl.AddUserBackground(If(myTemplate.FileName.Contains("LOWRES\"), myTemplate.FileName.Remove(LastIndexOf(myTemplate.FileName, "LOWRES" & "\"), ("LOWRES" & "\").Length), myTemplate.FileName))
        Else

            m_myBackgroundsList.AddUserBackground(If(myTemplate.FileName.Contains("LOWRES\"), myTemplate.FileName.Remove(LastIndexOf(myTemplate.FileName, "LOWRES" & "\"), ("LOWRES" & "\").Length), myTemplate.FileName))
        End If
    End Sub

    Private Sub pgeRightLeftSaveMyLayouts(ByVal pageIndex As Integer)
        'not good one now
    End Sub

    'save the foreground to the foreground list
    Private Sub pgeRightLeftSaveMyForegrounds(ByVal pageIndex As Integer)
        ' Saves the page as a reusable foreground: it copies the foreground image into the library
        ' under a new .frg name, rebuilds the page with every image and text slot emptied plus one
        ' full-page slot for that file, and saves that page as a one-page .tml beside it, then
        ' reloads the list.
        Dim isDblPage As Boolean
        Dim myPageSet As New HTPageSet
        Dim i As Integer
        Dim currPage As PageProperty
        Dim tmpAlbumProperty As AlbumProperty
        Dim templateProp As TemplateProperty
        Dim textProp As TextProperty
        Dim newFileName As String


        'make sure there is a place to put this foreground
        If Not Directory.Exists(myForegroundPath) Then
            ' Same three-folder setup as for backgrounds: parent of LOWRES, LOWRES, and
            ' LOWRESRESIZE inside it.
            Directory.CreateDirectory(myForegroundPath.Remove(LastIndexOf(myForegroundPath, "\LOWRES"), "\LOWRES".Length))
            Directory.CreateDirectory(myForegroundPath)
            Directory.CreateDirectory(myForegroundPath & "\LOWRESRESIZE\")
        End If

        If Not Directory.Exists(myForegroundPathDbl) Then
            Directory.CreateDirectory(myForegroundPathDbl.Remove(LastIndexOf(myForegroundPathDbl, "\LOWRES"), "\LOWRES".Length))
            Directory.CreateDirectory(myForegroundPathDbl)
            Directory.CreateDirectory(myForegroundPathDbl & "\LOWRESRESIZE\")
        End If

        If CurentRightPage > 0 Then
            If CurentRightPage <= m_pageCount Then
                pagesSet(CurentRightPage) = pgeRight.GetPageData()
            End If
        End If


        If CurentLeftPage > 0 Then
            If CurentLeftPage <= m_pageCount Then
                pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
            End If
        End If

        isDblPage = pagesSet.IsDoublePage(pageIndex, PageWidth)
        currPage = pagesSet.Item(pageIndex)

        ' Takes the foreground at the key equal to the list's count, the last one when keys run
        ' from 1. If it has no file, the background in slot 0 is used instead; if that is empty
        ' too, a message is shown and nothing is saved.
        templateProp = currPage.TemplateForegroundList.Item(currPage.TemplateForegroundList.Count)

        If String.IsNullOrWhiteSpace(templateProp.FileName) Then
            templateProp = currPage.TemplateList.Item(0)

            If templateProp.FileName.Length = 0 Then
                MsgBox(TRE("This Foreground is empty!"), MsgBoxStyle.Exclamation, "Photo Room designer")
                Return
            End If
        End If

        If isDblPage Then
            Dim fileNameSource As String = templateProp.FileName
            ' The name comes from the list's button count with a .frg extension, e.g. 3 buttons
            ' give "FD0003.frg". It is then passed through GetNewFileName against the full-size
            ' folder, which is the LOWRES path with every "\LOWRES" removed.
            newFileName = "FD" & Format(m_myForegroundsListDbl.ButtonCount, "0000") + ".frg"
            Dim destFolder As String = myForegroundPathDbl.Replace("\LOWRES", String.Empty)
            newFileName = GetNewFileName(destFolder, newFileName)
            Dim fileNameDest As String = Path.Combine(destFolder, newFileName)
            TryCopyFile(fileNameSource, fileNameDest, True)
            ' The same name is used for the copies in the LOWRES folder and its LOWRESRESIZE
            ' child.
            TryCopyFile(templateProp.FileName, myForegroundPathDbl & "\" & newFileName, True)
            TryCopyFile(templateProp.FileName.Replace("\LOWRES\", "\LOWRES\LOWRESRESIZE\"), myForegroundPathDbl & "\LOWRESRESIZE\" & newFileName, True)
        Else
            Dim fileNameSource As String = templateProp.FileName
            newFileName = "F" & Format(m_myForegroundsList.ButtonCount, "0000") + ".frg"
            Dim destFolder As String = myForegroundPath.Replace("\LOWRES", String.Empty)
            newFileName = GetNewFileName(destFolder, newFileName)
            Dim fileNameDest As String = Path.Combine(destFolder, newFileName)
            TryCopyFile(fileNameSource, fileNameDest, True)
            TryCopyFile(templateProp.FileName, myForegroundPath & "\" & newFileName, True)
            TryCopyFile(templateProp.FileName.Replace("\LOWRES\", "\LOWRES\LOWRESRESIZE\"), myForegroundPath & "\LOWRESRESIZE\" & newFileName, True)
        End If

        ' Turns slots 0 to TemplateCount into foreground slots on page 1 with no file, so the
        ' saved layout carries positions but no images.
        For i = 0 To currPage.TemplateCount
            templateProp = currPage.TemplateList.Item(i)
            templateProp.PageIndex = 1
            templateProp.ID = PageElementsType.ForegroundType
            templateProp.FileName = ""
            currPage.TemplateList.Item(i) = templateProp
        Next

        ' Adds one slot after the existing ones, copied from slot 0 and set to cover the whole
        ' page from the origin. Width doubles on a double page, e.g. 800 becomes 1600. FileName
        ' holds only the new name, with no folder.
        currPage.TemplateCount += 1
        templateProp = currPage.TemplateList.Item(0)
        templateProp.Index = currPage.TemplateCount
        templateProp.FileName = newFileName
        templateProp.X = 0
        templateProp.Y = 0
        templateProp.Width = If(isDblPage, m_pageWidth * 2, m_pageWidth)
        templateProp.Height = m_pageHeight
        currPage.TemplateList.Add(currPage.TemplateCount, templateProp)

        ' Text slots keep their layout but lose their text and move to page 1.
        For i = 1 To currPage.TemplateTextCount
            textProp = currPage.TemplateTextList.Item(i)
            textProp.PageIndex = 1
            textProp.TextString = ""
            currPage.TemplateTextList.Item(i) = textProp
        Next

        ' The rebuilt page is stored as page 1 of a one-page set whose "Main" entry carries the
        ' album's size and ID.
        myPageSet.Add(1, currPage)

        tmpAlbumProperty.AlbumID = albumMain.AlbumID
        tmpAlbumProperty.Version = AlbumVersion
        tmpAlbumProperty.AlbumDirection = AlbumDirection
        tmpAlbumProperty.AlbumHeight = m_pageHeight
        tmpAlbumProperty.AlbumWidth = m_pageWidth
        tmpAlbumProperty.PageCount = 1
        myPageSet("Main") = tmpAlbumProperty

        If isDblPage Then
            Dim tmlFileName As String

            ' The .tml sits in the LOWRES folder and shares the .frg's base name, e.g. "F0003.frg"
            ' gives "F0003.tml". The list is then reloaded from that folder, with True for the
            ' double-page list.
            tmlFileName = Path.Combine(myForegroundPathDbl, Path.GetFileNameWithoutExtension(newFileName) & ".tml")
            myPageSet.Save(tmlFileName, True)
            m_myForegroundsListDbl.LoadForegrounds(True, New String() {myForegroundPathDbl})
        Else
            Dim tmlFileName As String

            tmlFileName = Path.Combine(myForegroundPath, Path.GetFileNameWithoutExtension(newFileName) & ".tml")
            myPageSet.Save(tmlFileName, True)
            m_myForegroundsList.LoadForegrounds(False, New String() {myForegroundPath})
        End If

        myPageSet.Clear()
        myPageSet = Nothing
    End Sub

#End Region
    'the condtion if the effects panel is hand
    'has he changed the point of view if yes for each change of the current template redo the effect.
#Region "Effects"

    ''' <summary>
    ''' Re-applies the effects table to the newly selected template, but only when the effects list
    ''' is visible and the element is an image with a file; otherwise it returns without changes.
    ''' </summary>
    Private Sub pgeRightLeftRefreshEffectsEV(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)


        If templateSourceControl Is Nothing Then
            Return
        End If
        If m_myEffectList.Visible = False Then
            Return
        End If
        If templateSourceControl.GetID = PageElementsType.TextType Then
            Return
        End If
        ' Lets pending window messages run before the slower effects refresh starts.
        Application.DoEvents()

        Dim picName As String = templateSourceControl.FileName
        If picName.Length = 0 Then
            Return
        End If

        ' Wait cursor while the effects are rebuilt from the template's current image and effect
        ' type.
        Me.Cursor = Cursors.WaitCursor

        m_myEffectList.RefreshTableEffects(templateSourceControl.GetImage, templateSourceControl.GetEffectsType)
        Me.Cursor = Cursors.Arrow

        ' Marks the album as having unsaved changes.
        IsSaved = False
    End Sub

#End Region

End Class
