' Drives a two-page album spread shown in a PictureBox, with the right-hand page held by pgeRight
' and the left-hand page by pgeLeft. Page numbers come from m_curentPage and AlbumDirection: in
' English order the right page is the current page and the left page is the one before it, and in
' any other direction the sides swap. Page content lives in pagesSet, keyed by page number, and
' the album header is stored there under "Main". The load routine must run before editing, and
' PageCount must be set before RefreshPageMenu. CheckAlbumData walks every stored page to report
' missing, empty and repeated image files.
Option Compare Text

Imports System.IO
Imports System.Drawing.Imaging
Imports WelmeLix.MainForm

Partial Public Class FlipPages
    Inherits PictureBox




    Private Sub FlipPages_Load()
        ' The temp directory is made to exist before the thumbnail directory is picked.
        If Not Directory.Exists(GetTempDir()) = True Then Directory.CreateDirectory(GetTempDir())
        thumbPath = FindNextThumbDirectory()


        ' Appends the stored LastProjectNumber plus one, with a trailing backslash. For example, a
        ' stored "4" gives "5\", and a first run with no setting gives "1\".
        projectDir += CStr(CDbl(GetSetting("CalvezaPro", "Config", "LastProjectNumber", "0")) + 1) & "\"

        ' The setting is read again before this write, so it stores the same number used for the
        ' folder above. The next load then moves on to the following number.
        SaveSetting("CalvezaPro", "Config", "LastProjectNumber", CStr(CDbl(GetSetting("CalvezaPro", "Config", "LastProjectNumber", "0")) + 1))

        LoadLanguage(Me.GetType())


        ' Page 1 is the first spread. In English order this makes the right page 1 and the left
        ' page 0, so there is no left page yet; in the other direction the sides are swapped.
        m_curentPage = 1

        InitPagesManagement()


        ' The setter copies fields into the existing albumMain instead of replacing it, and stamps
        ' direction, size, serial and version from this control.
        AlbumDescription = New AlbumProperty(False, False, "", "", "", "")
        pagesSet("Main") = albumMain
        ' add empty pages
        PageCount = 2
        RefreshPageMenu()
        TimerAutoSave.Enabled = True




        ' Starts as a new album that is not yet saved and has no file name.
        IsSaved = False

        FileName = ""
        TranslateAllMenu(Me.CMTemplate)

        pR.DashStyle = Drawing2D.DashStyle.Dot
        pL.DashStyle = Drawing2D.DashStyle.Dash
        ' Both pages take the current page size, which SetAlbumType can change later.
        pgeRight.SetPageSize(m_pageWidth, m_pageHeight)
        pgeLeft.SetPageSize(m_pageWidth, m_pageHeight)
        pRuler.isShowGuide = True
        ' The guide is switched on before InitGuide is called.
        pRuler.InitGuide()
        TimerAutoSave.Enabled = True
    End Sub
    Private Sub FlipPages_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Errors while detaching the tool windows are ignored. InitEffects still runs after the
        ' Try, and it does nothing when no effect list is set.
        Try
            If Me.templTB IsNot Nothing Then
                Me.templTB.Owner = Nothing
                Me.templTB.Visible = False
            End If
            If Me.textTB IsNot Nothing Then
                Me.textTB.Owner = Nothing
                Me.textTB.Visible = False
            End If
            If Me.paintTB IsNot Nothing Then
                Me.paintTB.Owner = Nothing
                Me.paintTB.Visible = False
            End If
        Catch ex As System.Exception

        End Try
        InitEffects()
    End Sub

    Private Sub FlipPages_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Pages numbered 0 or above m_pageCount are the blank side of the first or last spread and
        ' are skipped. Each real page is refreshed and its data written back to pagesSet before
        ' ResizeAll, so the new layout starts from the stored state.
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pgeRight.SetForeground()
        End If
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetForeground()
        End If
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        End If
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        ResizeAll()


        GC.Collect()

        If Not Me.FindForm Is Nothing Then
            If Not Me.templTB Is Nothing Then
                ' When the host form is minimised, the floating tool windows are hidden.
                If Me.FindForm.WindowState = FormWindowState.Minimized Then
                    Me.templTB.Visible = False
                    Me.textTB.Visible = False
                    Me.paintTB.Visible = False
                End If
            End If
        End If
    End Sub
    Public Property Bleed() As BaseFrm.BleedType
        Get
            Return Me.m_bleed
        End Get
        Set(ByVal Value As BaseFrm.BleedType)
            m_bleed = Value
            ' Maps the bleed kind to a size: NotSet gives 0, Indigo gives 1.5 and Photo gives 5.
            ' Any other value keeps the previous size. Both pages then get the same size.
            Select Case Me.m_bleed
                Case BaseFrm.BleedType.NotSet
                    m_bleedSize = 0
                Case BaseFrm.BleedType.Indigo
                    Me.m_bleedSize = 1.5
                Case BaseFrm.BleedType.Photo
                    Me.m_bleedSize = 5
            End Select
            pgeRight.SetBleed(Me.m_bleedSize)
            pgeLeft.SetBleed(Me.m_bleedSize)
            Me.Invalidate()
        End Set
    End Property
    Public Sub SetToolBar(ByRef _ttb As TemplateToolBar, ByRef _textTB As TextToolbarForm, ByRef _paintTB As PaintToolForm)
        ' The parameters are ByRef, so a missing or disposed tool window is replaced and the new
        ' instance is handed back to the caller's variable. Each window is owned by MainForm and
        ' starts hidden.
        If _ttb Is Nothing Then _ttb = New TemplateToolBar
        If _ttb.IsDisposed Then _ttb = New TemplateToolBar
        Me.templTB = _ttb
        Me.templTB.Owner = MainForm
        Me.templTB.Visible = False
        If _textTB Is Nothing Then _textTB = New TextToolbarForm
        If _textTB.IsDisposed Then _textTB = New TextToolbarForm
        Me.textTB = _textTB
        Me.textTB.Owner = MainForm
        Me.textTB.Visible = False

        If _paintTB Is Nothing Then _paintTB = New PaintToolForm
        If _paintTB.IsDisposed Then _paintTB = New PaintToolForm
        Me.paintTB = _paintTB
        Me.paintTB.Owner = MainForm
        Me.paintTB.Visible = False
    End Sub

    Public Sub ShowTextToolBar()
        ' Toggles visibility rather than only showing the window.
        textTB.Visible = Not textTB.Visible
    End Sub

    Public Function IsTextToolBarVisible() As Boolean
        Return textTB.Visible
    End Function
    Public Sub ShowTemplateToolBar()
        templTB.Visible = Not templTB.Visible
        If templTB.Visible Then templTB.BringToFront()
    End Sub
    Public Function IsTemplateToolBarVisible() As Boolean
        Return templTB.Visible
    End Function
    Public Sub ShowPaintToolBar(ByVal isShow As Boolean)
        ' The paint file is written into projectDir, so the folder is created first.
        If Not Directory.Exists(projectDir) Then My.Computer.FileSystem.CreateDirectory(projectDir)
        If isShow Then
            ' Left-page drawing is frozen while the whole control is captured into img, and
            ' unfrozen once the paint window has it.
            Me.pgeLeft.FreezDraw()
            Me.Invalidate()
            Dim img As New Bitmap(Me.Width, Me.Height)
            Me.DrawToBitmap(img, New Rectangle(0, 0, Me.Width, Me.Height))


            If paintTB Is Nothing OrElse paintTB.IsDisposed Then paintTB = New PaintToolForm
            paintTB.Owner = MainForm

            ' x and w bound the part of the snapshot that holds real pages. In English order, pg 0
            ' is the first spread with only a right page: with Width 800 this gives x 400 and w
            ' 800. pg equal to m_pageCount gives 0 and 400. In the other direction, pg 1 gives the
            ' left half and pg m_pageCount+1 gives the right half. All other spreads use 0 to 800.
            Dim pg = CurentLeftPage
            Dim x As Integer
            Dim w As Integer
            If AlbumDirection = ProductDir.English Then
                If pg = 0 Then
                    ' Width / 2 is a Double stored in an Integer, so odd widths round to even; for
                    ' example, 801 gives 400.
                    x = Me.Width / 2
                    w = Me.Width
                ElseIf pg = m_pageCount Then
                    x = 0
                    w = Me.Width / 2
                Else
                    x = 0
                    w = Me.Width
                End If
            Else
                If pg = 1 Then
                    x = 0
                    w = Me.Width / 2
                ElseIf pg = m_pageCount + 1 Then
                    x = Me.Width / 2
                    w = Me.Width
                Else
                    x = 0
                    w = Me.Width
                End If
            End If
            ' The paint file is named after the left page, e.g. "Paint3.pfx". The size passed is
            ' five times the spread: page width 200 and height 300 give 2000 by 1500.
            paintTB.Initialize(Me, img, projectDir & "Paint" & CurentLeftPage & ".pfx", x, w, PageWidth * 2 * 5, PageHeight * 5, wac)
            paintTB.Visible = True
            Me.pgeLeft.UnFreezDraw()
        Else
            paintTB.Close()
        End If
    End Sub
    Public Function IsPaintToolBarVisible() As Boolean
        ' Reports False when the paint window was never created.
        Return Not (paintTB Is Nothing) AndAlso paintTB.Visible
    End Function

    Private Sub pctRightNPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctRightNPage.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' In English order the right arrow moves forward; in the other direction it moves
            ' back. The left arrow below does the reverse.
            If AlbumDirection = ProductDir.English Then ' next page
                NextPage()
            Else
                PreviousPage()
            End If
        End If
    End Sub

    Private Sub pctLeftNPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctLeftNPage.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If AlbumDirection = ProductDir.English Then ' previous page
                PreviousPage()
            Else
                NextPage()
            End If
        End If
    End Sub

    Private Sub lblRightNPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblRightNPage.MouseDown
        ' The labels forward to the arrow handlers, so clicking the number acts like clicking the
        ' arrow.
        pctRightNPage_MouseDown(sender, e)
    End Sub

    Private Sub lblLeftNPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLeftNPage.MouseDown
        pctLeftNPage_MouseDown(sender, e)
    End Sub
    Private Sub OnClickContextMenu(ByVal sender As Object, ByVal e As EventArgs)
        Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)


        ' Menu item text is the bare page number written by RefreshPageMenu, so CInt turns it back
        ' into a page.
        SetPage(CInt(mnu.Text), True)
    End Sub

    Public Property AlbumDescription() As AlbumProperty
        Get
            Return Me.albumMain
        End Get
        Set(ByVal Value As AlbumProperty)

            ' Direction and size come from this control, not from Value. SN and Version come from
            ' MainInit, so only the descriptive fields are taken from the caller.
            Me.albumMain.AlbumDirection = CInt(Me.AlbumDirection)
            Me.albumMain.AlbumHeight = Me.m_pageHeight
            Me.albumMain.AlbumWidth = Me.m_pageWidth

            Me.albumMain.CreateDate = Value.CreateDate
            Me.albumMain.FirstTransparent = Value.FirstTransparent
            Me.albumMain.LastTransparent = Value.LastTransparent
            Me.albumMain.Location = Value.Location
            Me.albumMain.Name = Value.Name
            Me.albumMain.Photographer = Value.Photographer

            Me.albumMain.SN = MainInit.RegistrationSerialNumber
            Me.albumMain.Version = MainInit.AlbumVersion
            pagesSet("Main") = albumMain

            ' In English order the right page takes the last-page transparency flag and the left
            ' page the first-page flag; the other direction swaps them.
            If Me.AlbumDirection = ProductDir.English Then
                Me.pgeRight.SetPageTransparent(CBool(Value.LastTransparent))
                Me.pgeLeft.SetPageTransparent(CBool(Value.FirstTransparent))
            Else
                Me.pgeRight.SetPageTransparent(CBool(Value.FirstTransparent))
                Me.pgeLeft.SetPageTransparent(CBool(Value.LastTransparent))
            End If

            IsSaved = False
        End Set
    End Property
    Public Function GetRightStartPage() As Integer
        If AlbumDirection = ProductDir.English Then
            Return 1
        Else
            Return 2
        End If
    End Function
    Public Function GetLeftStartPage() As Integer
        If AlbumDirection = ProductDir.English Then
            Return 2
        Else
            Return 1
        End If
    End Function
    Public Property SB() As StatusStrip
        Get
            Return Me.m_SB
        End Get
        Set(ByVal Value As StatusStrip)
            Me.m_SB = Value
        End Set
    End Property
    Public ReadOnly Property CurentRightPage() As Integer
        Get
            ' The two current-page properties always differ by one, and one of them is 0 on the
            ' first spread.
            If AlbumDirection = ProductDir.English Then
                Return Me.m_curentPage
            Else
                Return Me.m_curentPage - 1
            End If
        End Get
    End Property

    Public ReadOnly Property CurentLeftPage() As Integer
        Get

            If AlbumDirection = ProductDir.English Then
                Return Me.m_curentPage - 1
            Else
                Return Me.m_curentPage
            End If
        End Get
    End Property
    ''' <summary>
    ''' Default property, so indexing the control calls it. In English order p is returned
    ''' unchanged. Otherwise odd and even pages swap within their pair: 3 gives 2, 4 gives 5, and 1
    ''' gives 0.
    ''' </summary>
    Default Public ReadOnly Property RightPage(ByVal p As Integer) As Integer
        Get
            If AlbumDirection = ProductDir.English Then
                Return p
            Else
                If p Mod 2 <> 0 Then
                    Return p - 1
                Else
                    Return p + 1
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Uses the same mapping as RightPage.
    ''' </summary>
    Public ReadOnly Property LeftPage(ByVal p As Integer) As Integer
        Get
            If AlbumDirection = ProductDir.English Then
                Return p
            Else
                If p Mod 2 <> 0 Then
                    Return p - 1
                Else
                    Return p + 1
                End If
            End If
        End Get
    End Property
    Public Sub BasicMode(ByVal b As Boolean)
        ' Basic mode hides the editing items and shows only the open-containing-folder item;
        ' passing False reverses each one.
        Me.CMTemplateAdd.Visible = Not b
        Me.CMTemplateDelete.Visible = Not b
        Me.CMTemplateSepDeletePage.Visible = Not b
        Me.CMTemplateTemplate.Visible = Not b
        Me.CMTemplateOpenContainingFolder.Visible = b
        Me.CMTemplateTools.Visible = Not b
    End Sub
    Public Sub SetAlbumType(ByVal a As AlbumProperty)
        ' A size of zero means no usable album type, so nothing changes.
        If a.AlbumWidth = 0 OrElse a.AlbumHeight = 0 Then Exit Sub
        Me.albumMain.AlbumID = a.AlbumID
        ' Only the fields are updated here; albumMain.AlbumWidth and AlbumHeight take these values
        ' the next time AlbumDescription is set.
        Me.m_pageWidth = a.AlbumWidth

        Me.m_pageHeight = a.AlbumHeight
        ' Paths are built per album ID. For example, ID 3 gives "MyTemplates3.tml" and
        ' "...\MyBackgrounds\Back3\LOWRES". CByte throws OverflowException for IDs above 255.
        Me.myTemplateFile = myTemplatePath & "MyTemplates" & CByte(Me.albumMain.AlbumID) & ".tml"
        Me.myTemplateFileDbl = myTemplatePath & "MyTemplatesDbl" & CByte(Me.albumMain.AlbumID) & ".tml"
        Me.myBackgroundPath = GetSaveAppDir() & "\MyBackgrounds\Back" & CByte(Me.albumMain.AlbumID) & "\LOWRES"
        Me.myBackgroundPathDbl = GetSaveAppDir() & "\MyBackgrounds\Back" & CByte(Me.albumMain.AlbumID) & "\Double\LOWRES"
        Me.myForegroundPath = GetSaveAppDir() & "\MyForegrounds\Foreg" & CByte(Me.albumMain.AlbumID) & "\LOWRES"
        Me.myForegroundPathDbl = GetSaveAppDir() & "\MyForegrounds\Foreg" & CByte(Me.albumMain.AlbumID) & "\Double\LOWRES"
        ' Page management is reset for the new type before the pages are resized.
        InitPagesManagement()
        pgeRight.SetPageSize(m_pageWidth, m_pageHeight)
        pgeLeft.SetPageSize(m_pageWidth, m_pageHeight)

    End Sub

    Private Sub LogSelectedIndex(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim l As ListBox = CType(sender, ListBox)
        If l.SelectedIndex = -1 Then Exit Sub
        Dim s As String = CStr(l.SelectedItem)
        If s.IndexOf(":") > 0 Then
            ' Log lines look like "Page: 7 -> ...", so the four characters after the colon are " 7
            ' -". Val skips blanks and stops at the dash, giving 7. The colon must come after
            ' position 0.
            SetPage(CInt(Val(s.Substring(s.IndexOf(":") + 1, 4))), False)
        End If
    End Sub

    Public Function CheckAlbumData(ByRef logProgress As ProgressBar, ByRef logError As ListBox, ByRef logWarning As ListBox, ByRef totalFiles As Label) As Boolean
        Dim a As Object
        Dim templ, i, j, usedFiles, pairPage As Integer
        Dim file As String
        Dim h As New Hashtable
        totalFiles.Text = ""
        usedFiles = 0
        ' Clicking a log line jumps to its page through LogSelectedIndex.
        AddHandler logError.SelectedIndexChanged, AddressOf LogSelectedIndex

        AddHandler logWarning.SelectedIndexChanged, AddressOf LogSelectedIndex
        logProgress.Visible = True
        logProgress.Minimum = 1
        logProgress.Maximum = PageCount
        Dim StatusOk As Boolean = True
        For i = 1 To PageCount
            logProgress.Value = i
            ' DoEvents lets the progress bar repaint during the scan.
            Application.DoEvents()
            templ = pagesSet.GetTemplateCount(i)
            ' Index 0 is the page background, which the "Background file missing" message relies
            ' on. The loop runs up to the template count inclusive.
            For j = 0 To templ
                a = pagesSet.GetTemplateData(i, j)
                ' a is an Object, so ID and FileName are late-bound.
                If a.ID = PageElementsType.TemplateType Then
                    file = a.FileName
                    ' Strips the low-resolution folder so checks use the full file. For example,
                    ' "C:\x\LOWRES\a.jpg" becomes "C:\x\a.jpg".
                    If LastIndexOf(file, "LOWRES\") > 0 Then file = file.Remove(LastIndexOf(file, "LOWRES\"), "LOWRES\".Length)
                    ' Files under the application save folder are checked for existence but are
                    ' not counted as used.
                    If file.Length > 0 AndAlso IndexOf(file, GetSaveAppDir()) = -1 Then
                        usedFiles += 1
                        ' usedFiles counts every use, while h counts uses per distinct file; their
                        ' difference is the number of repeats.
                        If h.Contains(file) Then
                            h(file) += 1
                        Else
                            h.Add(file, 1)
                        End If
                    End If
                    If file.Length > 0 AndAlso IO.File.Exists(file) = False Then
                        If j = 0 Then
                            logError.Items.Add(TRE("Page:") & " " & i & " -> " & TRE("Background file missing:") & " " & file)
                        Else
                            logError.Items.Add(TRE("Page:") & " " & i & " -> " & TRE("Template file missing:") & " " & file)
                        End If
                        ' Only missing files make the result False; warnings do not.
                        StatusOk = False
                    End If
                    If file.Length = 0 Then
                        If j = 0 Then
                            ' In English order an odd page pairs with the page before it and an
                            ' even page with itself: 3 gives 2, 4 gives 4. In the other direction,
                            ' odd pages pair with themselves and even pages with the next page.
                            If Me.AlbumDirection = ProductDir.English Then
                                If i Mod 2 <> 0 Then
                                    pairPage = i - 1
                                Else
                                    pairPage = i
                                End If
                            Else
                                If i Mod 2 <> 0 Then
                                    pairPage = i
                                Else
                                    pairPage = i + 1
                                End If
                            End If
                            ' An empty background is reported here only when the page and its pair
                            ' have no foregrounds, the pair lies strictly between 0 and PageCount,
                            ' and the pair's background is no wider than one page.
                            If pagesSet.GetTemplateForegroundCount(i) = 0 AndAlso pairPage > 0 AndAlso pairPage < PageCount AndAlso pagesSet.GetTemplateForegroundCount(pairPage) = 0 AndAlso pagesSet.GetTemplateData(pairPage, 0).Width <= PageWidth Then
                                ' Page 2 with FirstTransparent set, or page PageCount-1 with
                                ' LastTransparent set, is left empty on purpose and gives no
                                ' warning.
                                If (i = 2 AndAlso CBool(albumMain.FirstTransparent)) OrElse (i = PageCount - 1 AndAlso CBool(albumMain.LastTransparent)) Then

                                Else
                                    logWarning.Items.Add(TRE("Page:") & " " & i & " -> " & TRE("Empty Background"))

                                End If
                            Else
                                ' When the first check fails, the first and last pages are still
                                ' warned about if they have no foregrounds.
                                If (i = 1 OrElse i = PageCount) Then
                                    If (pagesSet.GetTemplateForegroundCount(i) = 0) Then
                                        logWarning.Items.Add(TRE("Page:") & " " & i & " -> " & TRE("Empty Background"))

                                    End If
                                End If
                            End If

                        Else
                            logWarning.Items.Add(TRE("Page:") & " " & i & " -> " & TRE("Empty Template"))
                        End If
                    End If
                End If
            Next
            templ = pagesSet.GetTemplateForegroundCount(i)
            ' Foreground index 0 is skipped, so a count of 1 gives no iterations.
            For j = 1 To templ - 1
                a = pagesSet.GetTemplateForegroundData(i, j)

                If a.ID = PageElementsType.ForegroundType Then
                    file = a.FileName
                    If LastIndexOf(file, "LOWRES\") > 0 Then file = file.Remove(LastIndexOf(file, "LOWRES\"), "LOWRES\".Length)
                    If file.Length > 0 AndAlso IndexOf(file, GetSaveAppDir()) = -1 Then
                        usedFiles += 1
                        If h.Contains(file) Then
                            h(file) += 1
                        Else
                            h.Add(file, 1)
                        End If
                    End If
                    If file.Length > 0 AndAlso IO.File.Exists(file) = False Then
                        logError.Items.Add(TRE("Page:") & " " & i & " -> " & TRE("Template file missing:") & " " & file)
                        StatusOk = False
                    End If
                    If file.Length = 0 Then
                        logWarning.Items.Add(TRE("Page:") & " " & i & " -> " & TRE("Empty Template"))
                    End If
                End If
            Next
        Next
        ' Example: file A used three times and B once gives usedFiles 4 and h.Count 2. That is 2
        ' repeats, and only A is listed.
        If usedFiles - h.Count > 0 Then
            For Each de As DictionaryEntry In h
                If CInt(de.Value) > 1 Then
                    logWarning.Items.Add(TRE("Double used:") & "  -> " & de.Key)
                End If
            Next
        End If
        logProgress.Visible = False
        ' Totals are shown only when no file is missing.
        If logError.Items.Count = 0 Then
            totalFiles.Text = TRE("Total used files is:") & " " & usedFiles & ControlChars.CrLf & TRE("Double used files is:") & " " & (usedFiles - h.Count).ToString
        End If
        Return StatusOk
    End Function
    Public ReadOnly Property ActualPageWidth() As Single
        Get
            ' A spread is two pages wide.
            Return Me.m_pageWidth * 2
        End Get
    End Property
    Public ReadOnly Property PageWidth() As Single
        Get
            Return Me.m_pageWidth
        End Get
    End Property
    Public ReadOnly Property PageHeight() As Single
        Get
            Return Me.m_pageHeight
        End Get
    End Property
    Public Property AlbumDirection() As ProductDir
        Get
            Return m_albumDirection
        End Get
        Set(ByVal Value As ProductDir)
            Me.m_albumDirection = Value

            ' Page indices are re-derived after the direction changes. For example, m_curentPage 3
            ' gives right 3 and left 2 in English order, and right 2 and left 3 otherwise.
            pgeRight.PageIndex = Me.CurentRightPage
            pgeLeft.PageIndex = Me.CurentLeftPage
        End Set
    End Property
    Public Property PageCount() As Integer
        Get
            Return m_pageCount
        End Get
        Set(ByVal Value As Integer)
            ' Does not rebuild the page menu; RefreshPageMenu must be called afterwards, as the
            ' load routine does.
            m_pageCount = Value
            pgeRight.PageCount = m_pageCount
            pgeLeft.PageCount = m_pageCount
        End Set
    End Property
    Public Sub RefreshPageMenu()
        Dim i As Integer

        CMPage.Items.Clear()
        ' One item per page, with the number as text, which OnClickContextMenu parses.
        For i = 1 To Me.m_pageCount
            CMPage.Items.Add(CStr(i), Nothing, AddressOf Me.OnClickContextMenu)
        Next
    End Sub

    Public Property FileName() As String
        Get
            Return m_fileName
        End Get
        Set(ByVal Value As String)
            m_fileName = Value
        End Set
    End Property
    Public Property IsSaved() As Boolean
        Get
            Return m_IsSaved
        End Get
        Set(ByVal Value As Boolean)
            m_IsSaved = Value
        End Set
    End Property
    ''' <summary>
    '''     List of images
    ''' </summary>
    Public Property ImgList() As ImageLstImages
        Get
            Return Me.m_imgList
        End Get
        Set(ByVal Value As ImageLstImages)
            m_imgList = Value
            If Not m_imgList Is Nothing Then
                ' The handler is removed before it is added, so assigning the same list twice does
                ' not subscribe twice.
                RemoveHandler m_imgList.RefreshTemplates, AddressOf Me.RefreshTemplates
                AddHandler m_imgList.RefreshTemplates, AddressOf Me.RefreshTemplates
            End If
        End Set
    End Property

    Public Sub SetThumbList(ByRef Value As ImageLst)
        ' Passing Nothing first empties the current thumbnail list.
        If Value Is Nothing AndAlso Not m_thumbList Is Nothing Then m_thumbList.RemoveAll()
        Me.m_thumbList = Value
    End Sub
    ''' <summary>
    '''     List of Templates
    ''' </summary>
    Public Property TemplatesList() As ImageLstTempl
        Get
            Return Me.m_templatesList
        End Get
        Set(ByVal Value As ImageLstTempl)
            Me.m_templatesList = Value
        End Set
    End Property
    Public Property TemplatesListDbl() As ImageLstTempl
        Get
            Return Me.m_templatesListDbl
        End Get
        Set(ByVal Value As ImageLstTempl)
            Me.m_templatesListDbl = Value
        End Set
    End Property
    ''' <summary>
    '''  List of background sets
    ''' </summary>
    Public Property BackgroundsList() As ImageLstUserBack
        Get
            Return Me.m_backgroundsList
        End Get
        Set(ByVal Value As ImageLstUserBack)
            Me.m_backgroundsList = Value
        End Set
    End Property
    Public Property ForegroundsList() As ImageLst
        Get
            Return Me.m_foregroundsList
        End Get
        Set(ByVal Value As ImageLst)
            Me.m_foregroundsList = Value
        End Set
    End Property
    Public Property ForegroundsListDbl() As ImageLst
        Get
            Return Me.m_foregroundsListDbl
        End Get
        Set(ByVal Value As ImageLst)
            Me.m_foregroundsListDbl = Value
        End Set
    End Property
    ''' <summary>
    '''  List of user templates
    ''' </summary>
    Public Property MyTemplatesList() As ImageLstTempl
        Get
            Return Me.m_myTemplatesList
        End Get
        Set(ByVal Value As ImageLstTempl)
            Me.m_myTemplatesList = Value
        End Set
    End Property
    Public Property MyTemplatesListDbl() As ImageLstTempl
        Get
            Return Me.m_myTemplatesListDbl
        End Get
        Set(ByVal Value As ImageLstTempl)
            Me.m_myTemplatesListDbl = Value
        End Set
    End Property
    Public Property MyForegroundsList() As ImageLst
        Get
            Return Me.m_myForegroundsList
        End Get
        Set(ByVal Value As ImageLst)
            Me.m_myForegroundsList = Value
        End Set
    End Property
    Public Property MyForegroundsListDbl() As ImageLst
        Get
            Return Me.m_myForegroundsListDbl
        End Get
        Set(ByVal Value As ImageLst)
            Me.m_myForegroundsListDbl = Value
        End Set
    End Property
    Public Property MyBackgroundsList() As ImageLstUserBack
        Get
            Return Me.m_myBackgroundsList
        End Get
        Set(ByVal Value As ImageLstUserBack)
            Me.m_myBackgroundsList = Value
        End Set
    End Property
    Public Property MyBackgroundsListDbl() As ImageLstUserBack
        Get
            Return Me.m_myBackgroundsListDbl
        End Get
        Set(ByVal Value As ImageLstUserBack)
            Me.m_myBackgroundsListDbl = Value
        End Set
    End Property

    ' add the effect list
    Public Property MyEffectsList() As EffectsTable
        Get
            Return Me.m_myEffectList
        End Get
        Set(ByVal Value As EffectsTable)
            ' m_myEffectList is declared WithEvents, so assigning it here moves the SetChoiceImage
            ' handler to the new list.
            Me.m_myEffectList = Value
        End Set
    End Property
    Public Sub CheckInUse()
        ' Marks the images used on any page; does nothing when no image list is set.
        If Not Me.m_imgList Is Nothing Then Me.ImgList.SelectInUse(pagesSet.GetAllImages())
    End Sub
    Public Function GetAllImages() As ArrayList
        Return pagesSet.GetAllImages()
    End Function
    Private Sub InitEffects()
        If Me.m_myEffectList Is Nothing Then Exit Sub
        Me.m_myEffectList.InitEffects()
    End Sub

    Private Sub m_myEffectList_SetChoiceImage(ByVal effect As Integer) Handles m_myEffectList.SetChoiceImage
        ' The chosen effect applies to both pages and marks the album unsaved.
        Me.pgeRight.SetEffectType(effect)
        Me.pgeLeft.SetEffectType(effect)

        Me.UndoRedo()
        Me.Invalidate()
        Me.IsSaved = False

    End Sub
    Public ReadOnly Property GetTempAlbum() As String
        Get
            ' Every call returns the same fixed file in the temp folder.
            Return IO.Path.Combine(GetTempDir(), "$$$Temp.tmp")

        End Get
    End Property
    Public ReadOnly Property GetAlbumID() As ProductTypeID
        Get
            ' An unset ID is derived from orientation and stored: wider than high gives Horz1,
            ' otherwise Vert1, including square albums. It reads albumMain's size, which is
            ' refreshed only when AlbumDescription is set.
            If albumMain.AlbumID = 0 Then
                albumMain.AlbumID = CByte(IIf(albumMain.AlbumWidth > albumMain.AlbumHeight, ProductTypeID.Horz1, ProductTypeID.Vert1))
            End If
            Return albumMain.AlbumID
        End Get
    End Property
End Class
