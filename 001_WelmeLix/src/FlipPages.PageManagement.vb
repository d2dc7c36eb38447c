' Manages the pages of a two-page flip album: pagesSet holds each page's data under keys 1 to
' m_pageCount, plus the album record under "Main". SetPage switches the visible spread: it writes
' the edits from the pgeLeft and pgeRight editors back into pagesSet, then loads the new pair into
' them. AddPages and DeletePages rebuild pagesSet by copying the pages into an ArrayList, changing
' and renumbering it, adding the pages back with "Main", and resetting PageCount. UndoRedo appends
' snapshots of pagesSet to a capped history list, and ResizeAll fits the control to the page
' aspect and then reloads the spread through SetPage.
Option Compare Text
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Drawing.Drawing2D

Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox

#Region "Windows Form Designer generated code "
#End Region 

    ''' <summary>
    ''' Shows the spread that holds a page and, when isSave is set, first stores the edits of the
    ''' spread on screen.
    ''' </summary>
    Public Overloads Sub SetPage(ByVal page As Integer, ByVal isSave As Boolean)
        If paintTB IsNot Nothing AndAlso paintTB.Visible = True Then
            paintTB.Close()
        End If
        InitEffects()
        If page < 1 Then page = 1


        ' A page past m_pageCount + 1 is pulled back to m_pageCount, so the last spread, where
        ' only one side is shown, is still reachable.
        If page > m_pageCount + 1 Then page = m_pageCount


        ' Maps every page to the odd number of its spread: 1 stays 1, 2 and 3 become 3, and 4
        ' becomes 5. Spreads are identified by odd numbers only.
        page = System.Math.Abs((page + 1) - (page Mod 2))

        btnRightAddPage.Visible = False
        btnLeftAddPage.Visible = False
        If AlbumDirection = ProductDir.English Then
            ' On the first spread only the right page exists, and past the last page only the left
            ' page exists. Right-to-left albums mirror these sides below.
            If page = 1 Then
                lblRightNPage.Visible = True
                lblLeftNPage.Visible = False
                pctRightNPage.Visible = True
                pctLeftNPage.Visible = False
            ElseIf page > m_pageCount Then
                lblRightNPage.Visible = False
                lblLeftNPage.Visible = True
                pctRightNPage.Visible = False
                pctLeftNPage.Visible = True
            Else
                lblRightNPage.Visible = True
                lblLeftNPage.Visible = True
                pctRightNPage.Visible = True
                pctLeftNPage.Visible = True
            End If
            ' The add button shows only on the spread just before the end. With m_pageCount = 10
            ' and LastTransparent "False", only page 9 passes (8 < page < 10). With "True", only
            ' page 7 passes (6 < page < 8). Because of Option Compare Text, the match ignores
            ' case.
            If (page < Me.m_pageCount AndAlso page > Me.m_pageCount - 2 AndAlso albumMain.LastTransparent = "False") OrElse (page < Me.m_pageCount - 2 AndAlso page > Me.m_pageCount - 4 AndAlso albumMain.LastTransparent = "True") Then
                btnRightAddPage.Visible = True

            End If
        Else
            If page = 1 Then
                lblRightNPage.Visible = False
                lblLeftNPage.Visible = True
                pctRightNPage.Visible = False
                pctLeftNPage.Visible = True
            ElseIf page > m_pageCount Then
                lblRightNPage.Visible = True
                lblLeftNPage.Visible = False
                pctRightNPage.Visible = True
                pctLeftNPage.Visible = False
            Else
                lblRightNPage.Visible = True
                lblLeftNPage.Visible = True
                pctRightNPage.Visible = True
                pctLeftNPage.Visible = True
            End If
            If (page < Me.m_pageCount AndAlso page > Me.m_pageCount - 2 AndAlso albumMain.LastTransparent = "False") OrElse (page < Me.m_pageCount - 2 AndAlso page > Me.m_pageCount - 4 AndAlso albumMain.LastTransparent = "True") Then
                btnLeftAddPage.Visible = True

            End If

        End If
        pRuler.SetRulerType(pctLeftNPage.Visible, pctRightNPage.Visible)

        Cursor = Cursors.WaitCursor


        ' The page navigation pictures are disabled while the pages are swapped and enabled again
        ' after the redraw.
        pctRightNPage.Enabled = False
        pctLeftNPage.Enabled = False

        ' Saving happens while m_curentPage still holds the old spread, so the Curent*Page values
        ' read here name the pages that are leaving the screen. Each side is stored only if its
        ' number lies in 1..m_pageCount.
        If isSave Then
            If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pgeRight.SetForeground()
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()

            If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = Me.pgeRight.GetPageData()
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = Me.pgeLeft.GetPageData()
        End If
        pgeRight.DoubleBackground = False
        pgeLeft.DoubleBackground = False
        m_curentPage = page
        lblRightNPage.Text = "- " & CurentRightPage & " -"
        lblLeftNPage.Text = "- " & CurentLeftPage & " -"
        ' A side with no real page, such as the left side of spread 1, gets an empty PageProperty,
        ' so the previous content doesn't linger in that editor.
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pgeRight.SetPageData(pagesSet.Item(CurentRightPage))
        Else
            pgeRight.SetPageData(New PageProperty)

        End If
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetPageData(pagesSet.Item(CurentLeftPage))
        Else
            pgeLeft.SetPageData(New PageProperty)
        End If
        pgeRight.PageIndex = CurentRightPage
        pgeLeft.PageIndex = CurentLeftPage

        Me.Invalidate()

        pctRightNPage.Enabled = True
        pctLeftNPage.Enabled = True

        ' Clears any selected item and the pending move state, so a drag can't carry over to the
        ' new spread.
        Me.tempActive = Nothing
        moveAction = 0
        indexMoveX = -1
        indexMoveY = -1
        CheckInUse()
        GC.Collect()
        Cursor = Cursors.Arrow
        RaiseEvent CurrentPageChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Records a history snapshot. The pages on screen are written into pagesSet first, so the
    ''' snapshot includes unsaved edits.
    ''' </summary>
    Public Sub UndoRedo()
        If Not Me.pagesSet Is Nothing Then
            If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pgeRight.SetForeground()
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()

            If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then Me.pagesSet(Me.CurentRightPage) = Me.pgeRight.GetPageData()
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then Me.pagesSet(Me.CurentLeftPage) = Me.pgeLeft.GetPageData()


            ' A new snapshot after some undo steps drops the redo entries past indexHistory. With
            ' 5 entries and indexHistory = 2, entries 3 and 4 are removed.
            If indexHistory < dataHistory.Count - 1 Then
                dataHistory.RemoveRange(indexHistory + 1, dataHistory.Count - indexHistory - 1)
            End If
            Dim hisData As HistoryData
            hisData.pageIndex = Me.CurentRightPage
            hisData.pageData = Me.pagesSet.Clone()
            dataHistory.Add(hisData)
            ' History is capped at 200 entries. The oldest removable entry is index 1, so entry 0,
            ' the first state, is always kept.
            If dataHistory.Count > 200 Then
                dataHistory.RemoveAt(1)
            End If

            indexHistory = dataHistory.Count - 1

            Me.Select()
            CheckInUse()
        End If
    End Sub
    ''' <summary>
    ''' Sizes the control to hold two pages side by side with the page aspect ratio, then lays out
    ''' the overlays and reloads the spread.
    ''' </summary>
    Public Sub ResizeAll()
        InitEffects()
        Cursor = Cursors.WaitCursor
        ' The control is two pages wide. A 200x100 page gives a ratio of 0.5/2 = 0.25, so a width
        ' of 800 gives a height of 200. A 100x200 page gives a ratio of 1, so the width equals the
        ' height.
        If m_pageWidth > m_pageHeight Then

            Me.Height = (Me.Width * ((m_pageHeight / m_pageWidth) / 2))
        Else
            Me.Width = (Me.Height / ((m_pageHeight / m_pageWidth) / 2))

        End If

        lblRightNPage.Top = Me.Height - lblRightNPage.Height - 1
        ' Each label is centered within its half of the control, along the bottom edge.
        lblRightNPage.Left = Me.Width / 2 + (Me.Width / 2 - lblRightNPage.Width) / 2
        lblLeftNPage.Top = lblRightNPage.Top
        lblLeftNPage.Left = (Me.Width / 2 - lblLeftNPage.Width) / 2
        pctRightNPage.Top = Me.Height - pctRightNPage.Height - 6
        pctRightNPage.Left = Me.Width - pctRightNPage.Width - 12


        pctLeftNPage.Top = Me.Height - pctLeftNPage.Height - 6
        pctLeftNPage.Left = 12

        btnRightAddPage.Top = Me.Height - btnRightAddPage.Height - 60
        btnRightAddPage.Left = Me.Width - btnRightAddPage.Width - 12

        btnLeftAddPage.Top = Me.Height - btnLeftAddPage.Height - 60
        btnLeftAddPage.Left = 12

        ' Reloads the current spread without saving, so the page editors pick up the new size.
        SetPage(CurentRightPage, False)

        ' Sets the ruler tick spacing to the screen pixels per 10 page units. A page width of 400
        ' shown in a half-width of 400 gives 10.
        pRuler.SetTickInterval(10 / (m_pageWidth / (Me.Width / 2)))
        Cursor = Cursors.Arrow


    End Sub

    ''' <summary>
    ''' Resets to the default two blank pages. The album record must be added back under "Main"
    ''' after InitPages, because InitPages replaces pagesSet.
    ''' </summary>
    Public Sub InitPagesManagement()

        InitPages()
        AlbumDescription = New AlbumProperty(False, False, "", "", "", "")
        pagesSet.Item("Main") = albumMain
    End Sub
    Public Sub InitPages()
        If Not pagesSet Is Nothing Then pagesSet.Clear()
        Dim PageInit As PageProperty
        Dim MainTempInit As TemplateProperty
        ' The background template (index 0) covers the whole page with a transparent back color.
        ' Its crop area equals the page size.
        With MainTempInit
            .ID = PageElementsType.TemplateType
            .Index = 0
            .LockProportionType = TemplatesLockProportion.None
            .LockType = TemplatesLock.None
            .ImageView = TemplatesImageView.Crop
            .RotateAngle = 0
            .Flip = TemplatesImageFlip.None
            .BackColor = Color.FromArgb(0, 0, 0, 0)
            .ShapeType = TemplatesShape.Rectangle
            .ShadowType = TemplatesShadow.None
            .ShadowColor = Color.Black
            .GlowColor = Color.FromArgb(0, 0, 0, 0)
            .GlowFrame = Color.FromArgb(0, 0, 0, 0)
            .D3 = False
            .SuperGloss = False
            .EffectsType = 0
            .X = 0
            .Y = 0
            .Height = m_pageHeight
            .Width = m_pageWidth
            .CropX = 0
            .CropY = 0
            .CropHeight = m_pageHeight
            .CropWidth = m_pageWidth
            .FileName = ""
        End With
        pagesSet = New HT.HTPageSet()
        ' Each page gets its own new Hashtables, so the two pages don't share template lists.
        With PageInit
            .PageIndex = 1
            .TemplateCount = 0
            .TemplateList = New Hashtable
            .TemplateForegroundCount = 0
            .TemplateForegroundList = New Hashtable
            .TemplateTextCount = 0
            .TemplateTextList = New Hashtable
            MainTempInit.PageIndex = 1
            .TemplateList.Add(0, MainTempInit)
            pagesSet.Add(1, PageInit)

            .PageIndex = 2
            .TemplateCount = 0
            .TemplateList = New Hashtable
            .TemplateForegroundCount = 0
            .TemplateForegroundList = New Hashtable
            .TemplateTextCount = 0
            .TemplateTextList = New Hashtable
            MainTempInit.PageIndex = 2
            .TemplateList.Add(0, MainTempInit)
            pagesSet.Add(2, PageInit)
        End With

    End Sub

    ''' <summary>
    ''' Returns the first name from Album0 to Album1000 under the temp folder that has no directory
    ''' yet, with a trailing backslash. Returns "" if all of them exist. The directory itself isn't
    ''' created.
    ''' </summary>
    Private Function FindNextThumbDirectory() As String
        Dim i As Integer
        Dim strTemp As String

        strTemp = System.IO.Path.Combine(CommonUtil.GetTempDir(), "Album")
        For i = 0 To 1000
            If Not System.IO.Directory.Exists(strTemp & i) Then
                Return strTemp & i & "\"
            End If
        Next
        Return ""
    End Function

    'Purpose   : Them n trang tai pos
    'Inputs    : + n: so trang them vao 
    Public Sub AddPages(ByVal n As Integer, ByVal startPage As Integer)
        ' Inserts n blank pages after page startPage, then renumbers and rebuilds pagesSet.
        InitEffects()
        If n <= 0 Then Exit Sub

        Dim i As Integer
        Dim altemp As New ArrayList()
        Dim pageTemp As PageProperty
        Dim mainTempInit As New TemplateProperty
        ' Copies the pages into a zero-based list, so page k sits at index k - 1.
        For i = 1 To m_pageCount
            pageTemp = pagesSet.Item(i)
            altemp.Add(pageTemp)
        Next
        With mainTempInit
            .ID = PageElementsType.TemplateType
            .Index = 0
            .LockProportionType = TemplatesLockProportion.None
            .LockType = TemplatesLock.None
            .ImageView = TemplatesImageView.Crop
            .RotateAngle = 0
            .Flip = TemplatesImageFlip.None
            .BackColor = Color.FromArgb(0, 0, 0, 0)
            .ShapeType = TemplatesShape.Rectangle
            .ShadowType = TemplatesShadow.None
            .ShadowColor = Color.Black
            .GlowColor = Color.FromArgb(0, 0, 0, 0)
            .GlowFrame = Color.FromArgb(0, 0, 0, 0)
            .D3 = False
            .SuperGloss = False
            .EffectsType = 0
            .X = 0
            .Y = 0
            .Height = m_pageHeight
            .Width = m_pageWidth
            .CropX = 0
            .CropY = 0
            .CropHeight = m_pageHeight
            .CropWidth = m_pageWidth
            .FileName = ""

        End With
        ' Inserting at index i places the new pages after page startPage. With 4 pages, startPage
        ' = 2 and n = 2, the list becomes p1, p2, new, new, p3, p4, and the new pages become 3 and
        ' 4. ArrayList.Insert needs startPage to be at most m_pageCount.
        For i = startPage To startPage + n - 1
            ' pageTemp still holds the last page copied above. Its lists are replaced by new ones
            ' containing only the blank background, and its PageIndex is fixed in the renumbering
            ' loop.
            With pageTemp

                .TemplateCount = 0
                .TemplateList = New Hashtable()
                .TemplateForegroundCount = 0
                .TemplateForegroundList = New Hashtable()
                .TemplateTextCount = 0
                .TemplateTextList = New Hashtable()

                .TemplateList.Add(0, mainTempInit)

            End With

            altemp.Insert(i, pageTemp)

        Next

        ' Renumbers every page and its templates and foreground items so PageIndex matches the
        ' page's new position.
        For i = 0 To altemp.Count - 1
            pageTemp = CType(altemp(i), PageProperty)
            SetPageIndex(pageTemp, i + 1)
            altemp(i) = pageTemp
        Next

        ' pagesSet is rebuilt from the list, and "Main" is added back. PageCount therefore
        ' excludes the "Main" entry.
        pagesSet.Clear()
        For i = 1 To altemp.Count
            pagesSet.Add(i, altemp(i - 1))
        Next
        pagesSet.Add("Main", albumMain)
        mainTempInit = New TemplateProperty

        Me.PageCount = pagesSet.Count - 1


    End Sub

    ''' <summary>
    ''' Gives a page, its templates and its foreground items the page number. The template list
    ''' starts at 0, so the background template takes it too; the foreground list starts at 1.
    ''' </summary>
    Private Sub SetPageIndex(ByRef page As PageProperty, ByVal pageIndex As Integer)
        Dim template As TemplateProperty
        Dim j As Integer
        page.PageIndex = pageIndex
        For j = 0 To page.TemplateCount
            template = page.TemplateList(j)
            template.PageIndex = pageIndex
            page.TemplateList(j) = template
        Next
        For j = 1 To page.TemplateForegroundCount
            template = page.TemplateForegroundList(j)
            template.PageIndex = pageIndex
            page.TemplateForegroundList(j) = template
        Next
    End Sub

    'Purpose   : Xoa n trang bat dau tu vi tri pos
    'Inputs    : + n: So trang xoa
    '            + pos: Vi tri bat dau xoa
    Public Sub DeletePages(ByVal n As Integer, ByVal startPage As Integer)
        InitEffects()
        Dim i, j As Integer
        Dim pg As PageProperty
        Dim tmpItem As Object
        Dim alTemp As New ArrayList
        If m_pageCount <= 2 Then
            Exit Sub
        End If
        If startPage < 1 OrElse startPage > m_pageCount Then
            Exit Sub
        End If
        If n < 2 Then
            Exit Sub
        End If

        ' Aligns the deletion to page pairs that start on an odd page. startPage = 4 and n = 3
        ' become startPage = 3 and n = 4, which deletes pages 3 to 6.
        If startPage Mod 2 = 0 Then
            startPage -= 1
        End If
        If n Mod 2 <> 0 Then
            n += 1
        End If
        ' Marks the doomed pages with PageIndex -1, so the next loop can keep the others in order.
        For i = startPage To startPage + n - 1
            pg = pagesSet.Item(i)
            pg.PageIndex = -1
            pagesSet.Item(i) = pg
        Next
        For i = 1 To m_pageCount
            If pagesSet.Item(i).PageIndex <> -1 Then
                alTemp.Add(pagesSet.Item(i))
            End If
        Next
        Dim mcount, fgCount, textCount As Integer
        ' Renumbers each kept page and its background, foreground and text items, so their
        ' PageIndex matches the new position.
        For i = 0 To alTemp.Count - 1
            pg = CType(alTemp(i), PageProperty)
            pg.PageIndex = i + 1
            mcount = pg.TemplateCount
            For j = 0 To mcount
                tmpItem = pg.TemplateList.Item(j)
                tmpItem.PageIndex = pg.PageIndex
                pg.TemplateList.Item(j) = tmpItem

            Next

            fgCount = pg.TemplateForegroundCount
            For j = 1 To fgCount
                tmpItem = pg.TemplateForegroundList.Item(j)
                tmpItem.PageIndex = pg.PageIndex
                pg.TemplateForegroundList.Item(j) = tmpItem

            Next

            textCount = pg.TemplateTextCount
            For j = 1 To textCount
                tmpItem = pg.TemplateTextList.Item(j)
                tmpItem.PageIndex = pg.PageIndex
                pg.TemplateTextList.Item(j) = tmpItem
            Next

            alTemp(i) = pg
        Next

        pagesSet.Clear()
        For i = 0 To alTemp.Count - 1
            pagesSet.Add(i + 1, alTemp(i))

        Next
        pagesSet.Add("Main", albumMain)
        Me.PageCount = pagesSet.Count - 1

    End Sub

    ''' <summary>
    ''' Builds the next free export file name in the folder of fname, in the form name_Export(i)
    ''' with fname's own extension.
    ''' </summary>
    Private Function TransferAlbumFileName(ByVal fname As String) As String
        Dim i As Integer
        Dim strTemp As String
        Dim strFile As String
        Dim strRes As String

        Dim sNoNumSuffix As String

        ' An existing "_EXPORT(" marker is cut off at the position IndexOf reports, so
        ' re-exporting an exported file doesn't stack suffixes.
        If IndexOf(System.IO.Path.GetFileNameWithoutExtension(fname), "_EXPORT(") = -1 Then
            sNoNumSuffix = System.IO.Path.GetFileNameWithoutExtension(fname)
        Else
            sNoNumSuffix = Mid(System.IO.Path.GetFileNameWithoutExtension(fname), 1, IndexOf(System.IO.Path.GetFileNameWithoutExtension(fname), "_EXPORT("))
        End If

        For i = 0 To 1000
            strTemp = System.IO.Path.GetDirectoryName(fname) & "\" & sNoNumSuffix & "_Export(" & i.ToString() & ").*"

            ' The pattern ends in ".*", so an export with any extension takes that number. If
            ' Trip_Export(0).zip exists, Trip.alb yields Trip_Export(1).alb.
            strFile = Dir(strTemp, FileAttribute.Archive)
            If strFile = "" Then
                strRes = System.IO.Path.GetDirectoryName(fname) + "\" + sNoNumSuffix + "_Export(" + i.ToString() + ")" + System.IO.Path.GetExtension(fname)
                Exit For
            End If
        Next

        ' If every number from 0 to 1000 is taken, strRes is never assigned and the function
        ' returns Nothing.
        Return strRes

    End Function


End Class
