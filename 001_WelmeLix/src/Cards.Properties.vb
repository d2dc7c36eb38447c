' Option Compare Text makes plain string comparisons in this file ignore case. The code runs the
' lifecycle of a page-editing PictureBox: it sets up a new project folder, holds the album and
' page-layout properties, and wires up three floating tool windows. pagesSet stores every page's
' saved data, including a "Main" entry for the album description. pgeLeft is the live, editable
' page. Handlers that change or rebuild the view first copy pgeLeft's data back into pagesSet at
' the current left page. CheckAlbumData walks pagesSet to report missing, empty and reused image
' files. The two image-editor handlers open an OperatingModule dialog and then point the element
' at the LOWRES copy of the saved file.
Option Compare Text
Imports WelmeLix.ImageLst
Imports System.ComponentModel
Partial Public Class Cards
    Inherits PictureBox


    Private Sub FlipPages_Load()

        ' GetTempAlbum builds its file path inside this temp folder, so the folder is created here
        ' if it is missing.
        If Not IO.Directory.Exists(GetTempDir()) Then
            IO.Directory.CreateDirectory(GetTempDir())
        End If

        thumbPath = FindNextThumbDirectory()

        ' Reads the stored last project number (default "0"), adds one and appends it to
        ' projectDir with a trailing backslash. For example, a stored 7 makes projectDir end in
        ' "8\". The folder itself is not created here; ShowPaintToolBar creates it when needed.
        projectDir &= CType(GetSetting("CalvezaPro", "Config", "LastProjectNumber", "0"), Double) + 1 & "\"
        ' Writes the incremented number back, so the next load gets a different project folder.
        SaveSetting("CalvezaPro", "Config", "LastProjectNumber", CType(GetSetting("CalvezaPro", "Config", "LastProjectNumber", "0"), Double) + 1)
        LoadLanguage(Me.GetType)

        ' The current page is set to 1 before InitPagesManagement runs.
        m_curentPage = 1
        InitPagesManagement()

        ' The AlbumDescription setter copies fields into albumMain, stores it under "Main" in
        ' pagesSet and clears IsSaved.
        AlbumDescription = New AlbumProperty(False, False, "", "", "", "")

        pagesSet("Main") = albumMain

        ' The PageCount setter also passes the count on to pgeLeft.
        PageCount = 2

        TimerAutoSave.Enabled = True
        IsSaved = False
        FileName = ""
        TranslateAllMenu(CMTemplate)

        ' pgeLeft gets the page size held in m_pageWidth and m_pageHeight.
        pgeLeft.SetPageSize(m_pageWidth, m_pageHeight)

        pRuler.isShowGuide = True
        pRuler.InitGuide()

        TimerAutoSave.Enabled = True

    End Sub

    ''' <summary>
    ''' The tool windows are detached from their owner and hidden rather than disposed, because
    ''' SetToolBar shares them with the caller by reference. Any exception is swallowed so that
    ''' InitEffects still runs.
    ''' </summary>
    Private Sub FlipPages_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        Try
            If Not ttb Is Nothing Then
                ttb.Owner = Nothing
                ttb.Visible = False
            End If
            If Not textTB Is Nothing Then
                textTB.Owner = Nothing
                textTB.Visible = False
            End If
            If Not paintTB Is Nothing Then
                paintTB.Owner = Nothing
                paintTB.Visible = False
            End If
        Catch ex As Exception
        End Try

        ' InitEffects returns at once when no effects table has been set.
        InitEffects()

    End Sub

    ''' <summary>
    ''' The current left page is only touched when its index is in the range 1 to m_pageCount.
    ''' </summary>
    Private Sub FlipPages_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            ' SetForeground is called on pgeLeft before its data is read back.
            pgeLeft.SetForeground()
        End If

        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            ' Edits on the visible page are saved into pagesSet before ResizeAll, so the resized
            ' layout works from the stored data.
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If

        ResizeAll()

        GC.Collect()

        ' When the host form is minimized, all three floating windows are hidden. The check only
        ' looks at ttb, so it relies on SetToolBar having set all three.
        If Not Me.FindForm Is Nothing Then
            If Not ttb Is Nothing Then
                If Me.FindForm.WindowState = FormWindowState.Minimized Then
                    ttb.Visible = False
                    textTB.Visible = False
                    paintTB.Visible = False
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The setter maps the bleed type to a size: NotSet gives 0, Indigo gives 5 and Photo gives
    ''' 1.5. Any other value keeps the previous size. The size is then pushed to pgeLeft and the
    ''' control repaints.
    ''' </summary>
    Public Property Bleed() As BaseFrm.BleedType
        Get
            Return m_bleed
        End Get
        Set(ByVal Value As BaseFrm.BleedType)
            m_bleed = Value
            Select Case m_bleed
                Case BaseFrm.BleedType.NotSet
                    m_bleedSize = 0
                Case BaseFrm.BleedType.Indigo
                    m_bleedSize = 5
                Case BaseFrm.BleedType.Photo
                    m_bleedSize = 1.5
            End Select
            pgeLeft.SetBleed(m_bleedSize)
            Me.Invalidate()
        End Set
    End Property

    'tooltoolbar


    Public Sub SetToolBar(ByRef _ttb As TemplateToolBar, ByRef _textTB As TextToolbarForm, ByRef _paintTB As PaintToolForm)
        ' For each of the three windows, a Nothing or disposed instance is replaced by a new one.
        ' Because the parameters are ByRef, the caller's variable receives the new instance, so
        ' the caller and this control share the same window. Each window is owned by MainForm and
        ' starts hidden.
        If _ttb Is Nothing Then
            _ttb = New TemplateToolBar
        End If
        If _ttb.IsDisposed Then
            _ttb = New TemplateToolBar
        End If
        ttb = _ttb
        ttb.Owner = MainForm
        ttb.Visible = False

        If _textTB Is Nothing Then
            _textTB = New TextToolbarForm
        End If
        If _textTB.IsDisposed Then
            _textTB = New TextToolbarForm
        End If
        textTB = _textTB
        textTB.Owner = MainForm
        textTB.Visible = False

        If _paintTB Is Nothing Then
            _paintTB = New PaintToolForm
        End If
        If _paintTB.IsDisposed Then
            _paintTB = New PaintToolForm
        End If
        paintTB = _paintTB
        paintTB.Owner = MainForm
        paintTB.Visible = False
    End Sub


    ''' <summary>
    ''' Each call toggles visibility rather than forcing the window to show.
    ''' </summary>
    Public Sub ShowTextToolBar()
        textTB.Visible = Not textTB.Visible
    End Sub

    Public Function IsTextToolBarVisible() As Boolean
        Return textTB.Visible
    End Function


    Public Sub ShowTemplateToolBar()
        ttb.Visible = Not ttb.Visible
    End Sub


    Public Function IsTemplateToolBarVisible() As Boolean
        Return ttb.Visible
    End Function


    ''' <summary>
    ''' Uses the same textTB field that SetToolBar assigns, so SetToolBar must run first.
    ''' </summary>
    Public Sub ShowPaintToolBar(ByVal isShow As Boolean)

        ' The paint file handed to Initialize lives in projectDir, so that folder is created on
        ' demand.
        If Not IO.Directory.Exists(projectDir) Then
            My.Computer.FileSystem.CreateDirectory(projectDir)
        End If

        If isShow Then
            ' Drawing on pgeLeft is frozen while the control is rendered into a bitmap of its
            ' current size, and unfrozen after the paint window is set up.
            pgeLeft.FreezDraw()
            Me.Invalidate()
            Dim bm As New Bitmap(Me.Width, Me.Height)
            Me.DrawToBitmap(bm, New Rectangle(0, 0, Me.Width, Me.Height))
            ' A paint window that was closed, and so disposed, is recreated here.
            If paintTB Is Nothing OrElse paintTB.IsDisposed Then
                paintTB = New PaintToolForm
            End If
            paintTB.Owner = MainForm
            ' The file name includes the current left page, so each page index gets its own paint
            ' file; for example, page 2 uses "Paint2.pfx".
            paintTB.Initialize(Me, bm, projectDir & "Paint" & CurentLeftPage & ".pfx", 0, Me.Width,
                               CInt(PageWidth * 5), CInt(PageHeight * 5), wac)
            paintTB.Visible = True
            pgeLeft.UnFreezDraw()
        Else
            ' The hide path calls Close without a Nothing check, so paintTB must already exist,
            ' from SetToolBar or an earlier show.
            paintTB.Close()
        End If
    End Sub


    ''' <summary>
    ''' Unlike the other visibility checks, this one tolerates a missing paint window.
    ''' </summary>
    Public Function IsPaintToolBarVisible() As Boolean
        Return Not paintTB Is Nothing AndAlso paintTB.Visible
    End Function


    Private Sub pctLeftNPage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctLeftNPage.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            NextPage()
        End If
    End Sub

    ''' <summary>
    ''' The label forwards to the picture's handler, so both advance a page only on the left mouse
    ''' button.
    ''' </summary>
    Private Sub lblRightNPage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLeftNPage.MouseDown
        pctLeftNPage_MouseDown(sender, e)
    End Sub

    ''' <summary>
    ''' The getter returns the live albumMain object itself.
    ''' </summary>
    Public Property AlbumDescription() As AlbumProperty
        Get
            Return albumMain
        End Get
        Set(ByVal Value As AlbumProperty)
            ' The setter does not replace albumMain. It copies only the descriptive fields from
            ' Value. Direction, size, serial number and version come from the control's own state,
            ' so any values Value holds for them are ignored.
            albumMain.AlbumDirection = AlbumDirection
            albumMain.AlbumHeight = m_pageHeight
            albumMain.AlbumWidth = m_pageWidth
            albumMain.CreateDate = Value.CreateDate
            albumMain.FirstTransparent = Value.FirstTransparent
            albumMain.LastTransparent = Value.LastTransparent
            albumMain.Location = Value.Location
            albumMain.Name = Value.Name
            albumMain.Photographer = Value.Photographer
            albumMain.SN = RegistrationSerialNumber
            albumMain.Version = AlbumVersion
            pagesSet("Main") = albumMain
            IsSaved = False
        End Set
    End Property


    ''' <summary>
    ''' For English direction the right side starts at page 1 and the left at page 2; any other
    ''' direction swaps them.
    ''' </summary>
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
            Return m_SB
        End Get
        Set(ByVal Value As StatusStrip)
            m_SB = Value
        End Set
    End Property

    Public ReadOnly Property CurentRightPage() As Integer
        Get
            ' The result is 1 only when m_curentPage is 1; every other value gives 2.
            If m_curentPage = 1 Then
                Return 1
            Else
                Return 2
            End If
        End Get
    End Property

    'This property used to get the number of the left
    Public ReadOnly Property CurentLeftPage() As Integer
        Get
            If m_curentPage = 1 Then
                Return 1
            Else
                Return 2
            End If
        End Get
    End Property

    'This indexer used to get the number of the right
    Default Public ReadOnly Property RightPage(ByVal p As Integer) As Integer
        Get
            ' English direction returns p unchanged. Any other direction swaps p with its pair: a
            ' nonzero p Mod 2 counts as True, so odd p gives p-1 and even p gives p+1. For
            ' example, 3 gives 2, 4 gives 5 and 1 gives 0.
            If AlbumDirection = ProductDir.English Then
                Return p
            Else
                If p Mod 2 Then
                    Return p - 1
                Else
                    Return p + 1
                End If
            End If
        End Get
    End Property

    'This indexer used to get the page of the left
    ReadOnly Property LeftPage(ByVal p As Integer) As Integer
        Get
            ' Uses the same pair-swapping rule as the default indexer.
            If AlbumDirection = ProductDir.English Then
                Return p
            Else
                If p Mod 2 Then
                    Return p - 1
                Else
                    Return p + 1
                End If
            End If
        End Get
    End Property


    ''' <summary>
    ''' Passing True hides the editing menu items and shows only the open-containing-folder item;
    ''' False does the reverse.
    ''' </summary>
    Public Sub BasicMode(ByVal b As Boolean)
        CMTemplateAdd.Visible = Not b
        CMTemplateDelete.Visible = Not b
        CMTemplateSepDeletePage.Visible = Not b
        CMTemplateTemplate.Visible = Not b
        CMTemplateOpenContainingFolder.Visible = b
        CMTemplateTools.Visible = Not b
    End Sub


    Public Sub SetAlbumType(ByVal a As AlbumProperty)
        ' An album type with zero width or height is ignored entirely, so no paths or sizes
        ' change.
        If a.AlbumWidth = 0 OrElse a.AlbumHeight = 0 Then Exit Sub
        albumMain.AlbumID = a.AlbumID
        m_pageWidth = a.AlbumWidth
        m_pageHeight = a.AlbumHeight

        ' Per-album template files are named by the album ID cast to an integer. For example, ID
        ' 12 gives "MyTemplates12.tml" and "MyTemplatesDbl12.tml".
        myTemplateFile = myTemplatePath & "MyTemplates" & CInt(albumMain.AlbumID) & ".tml"
        myTemplateFileDbl = myTemplatePath & "MyTemplatesDbl" & CInt(albumMain.AlbumID) & ".tml"

        ' Background and foreground folders are keyed by the same ID under the common program
        ' files folder. The foreground paths point at their LOWRES subfolders.
        myBackgroundPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\CalvezaPro\MyBackgrounds\Back" & CInt(albumMain.AlbumID)
        myBackgroundPathDbl = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\CalvezaPro\MyBackgrounds\Back" & CInt(albumMain.AlbumID) & "\Double"

        myForegroundPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\CalvezaPro\MyForegrounds\Foreg" & CInt(albumMain.AlbumID) & "\LOWRES"
        myForegroundPathDbl = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\CalvezaPro\MyForegrounds\Foreg" & CInt(albumMain.AlbumID) & "\Double\LOWRES"
        ' Page management is re-initialised only after the new size is stored, then pgeLeft is
        ' resized to match.
        InitPagesManagement()
        pgeLeft.SetPageSize(m_pageWidth, m_pageHeight)
        albumMain.FoldingList = a.FoldingList
        RefreshFolding()
    End Sub

    Private Sub RefreshFolding()
        Dim i As Integer
        Dim FoldingArray() As String

        ' Splits on "|" and drops empty entries, so "2|5||8" gives "2", "5" and "8". The list is
        ' cleared first so entries are not added twice.
        FoldingArray = albumMain.FoldingList.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        foldingList.Clear()
        For i = 0 To FoldingArray.Length - 1
            foldingList.Add(FoldingArray(i))
        Next
    End Sub

    Private Sub LogSelectedIndex(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim log As ListBox = sender
        Dim strTemp As String

        ' Clearing the selection also raises the event, and the index is -1 then, so it returns
        ' early.
        If log.SelectedIndex < 0 Then Exit Sub
        strTemp = log.SelectedItem
        ' Log lines hold the page number right after the first colon. Up to four characters are
        ' read there and Val stops at the first non-digit; for example, "Page: 12 -> ..." reads "
        ' 12 " and goes to page 12. A colon at index 0 is ignored.
        If strTemp.IndexOf(":") > 0 Then
            SetPage(CInt(Val(strTemp.Substring(strTemp.IndexOf(":") + 1, 4))), False)
        End If
    End Sub

    ''' <summary>
    ''' Reports missing files to logError, which makes the result False. It reports empty
    ''' backgrounds, empty templates and reused files to logWarning. It returns True only if every
    ''' non-empty file path exists.
    ''' </summary>
    Public Function CheckAlbumData(ByRef logProgress As ProgressBar, _
                                    ByRef logError As ListBox, _
                                    ByRef logWarning As ListBox, _
                                    ByRef totalFiles As Label) As Boolean
        Dim obj As Object
        Dim pageIndex As Integer
        Dim idx As Integer
        Dim templateCount As Integer
        Dim totalfilesCount As Integer
        Dim pageFileName As String
        Dim doubleHash As Hashtable
        Dim rightPageIndex As Integer

        doubleHash = New Hashtable

        totalFiles.Text = ""
        totalfilesCount = 0
        ' Hooking both lists lets a click on a logged line jump to its page through
        ' LogSelectedIndex.
        AddHandler logError.SelectedIndexChanged, AddressOf LogSelectedIndex
        AddHandler logWarning.SelectedIndexChanged, AddressOf LogSelectedIndex


        logProgress.Visible = True
        ' The progress bar runs from 1 to PageCount, matching the page loop.
        logProgress.Minimum = 1
        logProgress.Maximum = PageCount
        Dim res As Boolean = True

        For pageIndex = 1 To PageCount
            logProgress.Value = pageIndex
            ' DoEvents lets the progress bar repaint during a long check.
            System.Windows.Forms.Application.DoEvents()
            templateCount = pagesSet.GetTemplateCount(pageIndex)
            'Verify all template
            For idx = 0 To templateCount
                obj = pagesSet.GetTemplateData(pageIndex, idx)
                'Template da back Image
                If obj.ID = PageElementsType.TemplateType Then
                    'Setup files count
                    pageFileName = obj.FileName
                    ' Removes "LOWRES\" so a low-res preview and its full file count as one file.
                    ' For example, "C:\X\LOWRES\a.jpg" becomes "C:\X\a.jpg". The cut is only made
                    ' when the marker is found past index 0.
                    If Module1.LastIndexOf(pageFileName, "LOWRES\") > 0 Then
                        pageFileName = pageFileName.Remove(Module1.LastIndexOf(pageFileName, "LOWRES\"), "LOWRES\".Length)
                    End If
                    ' Files under GetSaveAppDir are left out of the count. doubleHash maps each
                    ' other path to how many times it is used.
                    If pageFileName.Length > 0 AndAlso Module1.IndexOf(pageFileName, CommonUtil.GetSaveAppDir) = -1 Then
                        totalfilesCount += 1
                        If doubleHash.Contains(pageFileName) Then
                            doubleHash(pageFileName) += 1
                        Else
                            doubleHash.Add(pageFileName, 1)
                        End If
                    End If
                    ' The existence check covers every non-empty path, including those under the
                    ' app save folder. Index 0 is the page background; higher indexes are
                    ' templates.
                    If pageFileName.Length > 0 AndAlso System.IO.File.Exists(pageFileName) = False Then
                        If idx = 0 Then
                            logError.Items.Add(TRE("Page:") & " " & pageIndex & " -> " & TRE("Background file missing:") & " " & pageFileName)
                        Else
                            logError.Items.Add(TRE("Page:") & " " & pageIndex & " -> " & TRE("Template file missing:") & " " & pageFileName)
                        End If

                        res = False
                    End If
                    If pageFileName.Length = 0 Then
                        'Page empty verify if not needet
                        If idx = 0 Then
                            ' Finds the partner page of the spread. For English direction, odd p
                            ' gives p-1 and even p gives p; otherwise odd p gives p and even p
                            ' gives p+1. For example, English page 5 pairs with 4.
                            If AlbumDirection = ProductDir.English Then
                                If pageIndex Mod 2 Then
                                    rightPageIndex = pageIndex - 1
                                Else
                                    rightPageIndex = pageIndex
                                End If
                            Else
                                If pageIndex Mod 2 Then
                                    rightPageIndex = pageIndex
                                Else
                                    rightPageIndex = pageIndex + 1
                                End If
                            End If
                            ' An empty background is warned about only if this page and its
                            ' partner both have no foregrounds, the partner index is between 1 and
                            ' PageCount-1, and the partner's background is no wider than one page.
                            ' A partner wider than one page suppresses the warning. A transparent
                            ' page 2 or page PageCount-1 is also exempt.
                            If pagesSet.GetTemplateForegroundCount(pageIndex) = 0 AndAlso _
                                rightPageIndex > 0 AndAlso rightPageIndex < PageCount AndAlso _
                                pagesSet.GetTemplateForegroundCount(rightPageIndex) = 0 AndAlso _
                                pagesSet.GetTemplateData(rightPageIndex, 0).Width <= PageWidth Then
                                'Verify if page is a transparent
                                If pageIndex = 2 AndAlso albumMain.FirstTransparent OrElse _
                                    pageIndex = PageCount - 1 AndAlso albumMain.LastTransparent Then
                                Else
                                    logWarning.Items.Add(TRE("Page:") & " " & pageIndex & " -> " & TRE("Empty Background"))
                                End If
                            ElseIf pageIndex = 1 OrElse pageIndex = PageCount Then
                                If pagesSet.GetTemplateForegroundCount(pageIndex) = 0 Then
                                    logWarning.Items.Add(TRE("Page:") & " " & pageIndex & " -> " & TRE("Empty Background"))
                                End If
                            End If
                        Else
                            'Log empty page
                            logWarning.Items.Add(TRE("Page:") & " " & pageIndex & " -> " & TRE("Empty Template"))
                        End If
                    End If
                End If
            Next

            'Verify all template forground (principal template have always forground)
            templateCount = pagesSet.GetTemplateForegroundCount(pageIndex)
            ' Index 0 is skipped; the loop checks the remaining foregrounds with the same path
            ' rules as the templates.
            For idx = 1 To templateCount - 1
                obj = pagesSet.GetTemplateForegroundData(pageIndex, idx)
                'Template da back Image
                If obj.ID = PageElementsType.ForegroundType Then
                    'Setup files count
                    pageFileName = obj.FileName
                    If Module1.LastIndexOf(pageFileName, "LOWRES\") > 0 Then
                        pageFileName = pageFileName.Remove(Module1.LastIndexOf(pageFileName, "LOWRES\"), "LOWRES\".Length)
                    End If
                    If pageFileName.Length > 0 AndAlso Module1.IndexOf(pageFileName, CommonUtil.GetSaveAppDir) = -1 Then
                        totalfilesCount += 1
                        If doubleHash.Contains(pageFileName) Then
                            doubleHash(pageFileName) += 1
                        Else
                            doubleHash.Add(pageFileName, 1)
                        End If
                    End If
                    If pageFileName.Length > 0 AndAlso System.IO.File.Exists(pageFileName) = False Then
                        logError.Items.Add(TRE("Page:") & " " & pageIndex & " -> " & TRE("Template file missing:") & " " & pageFileName)
                        res = False
                    End If
                    If pageFileName.Length = 0 Then
                        'Log empty page
                        logWarning.Items.Add(TRE("Page:") & " " & pageIndex & " -> " & TRE("Empty Template"))
                    End If
                End If
            Next

        Next

        'log duble files
        If totalfilesCount - doubleHash.Count > 0 Then
            ' totalfilesCount minus the number of distinct paths is the count of extra uses; for
            ' example, 10 uses of 8 paths gives 2. Only paths used more than once are listed.
            For Each de As DictionaryEntry In doubleHash
                If CInt(de.Value) > 1 Then
                    logWarning.Items.Add(TRE("Double used:") & "  -> " & de.Key)
                End If
            Next

        End If

        logProgress.Visible = False
        ' The totals are shown only when no errors were logged.
        If logError.Items.Count = 0 Then
            totalFiles.Text = TRE("Total used files is:") & " " & totalfilesCount & Microsoft.VisualBasic.vbCrLf & _
                                TRE("Double used files is:") & " " & (totalfilesCount - doubleHash.Count)
        End If
        Return res
    End Function

    Public ReadOnly Property ActualPageWidth() As Single
        Get
            Return m_pageWidth
        End Get
    End Property


    Public ReadOnly Property PageWidth() As Single
        Get
            Return m_pageWidth
        End Get
    End Property

    Public ReadOnly Property PageHeight() As Single
        Get
            Return m_pageHeight
        End Get
    End Property

    ''' <summary>
    ''' After the direction changes, pgeLeft's page index is reset from CurentLeftPage.
    ''' </summary>
    Public Property AlbumDirection() As ProductDir
        Get
            Return m_albumDirection
        End Get
        Set(ByVal Value As ProductDir)
            m_albumDirection = Value
            pgeLeft.PageIndex = CurentLeftPage
        End Set
    End Property


    Public Property PageCount() As Integer
        Get
            Return m_pageCount
        End Get
        Set(ByVal Value As Integer)
            m_pageCount = Value
            ' pgeLeft keeps its own copy of the page count, so the two must be set together here.
            pgeLeft.PageCount = m_pageCount
        End Set
    End Property

    Public Property [FileName]() As String
        Get
            Return m_fileName
        End Get
        Set(ByVal Value As String)
            m_fileName = Value
        End Set
    End Property

    Public Property [IsSaved]() As Boolean
        Get
            Return m_IsSaved
        End Get
        Set(ByVal Value As Boolean)
            m_IsSaved = Value
        End Set
    End Property

    Public Property ImgList() As ImageLstImages
        Get
            Return m_imgList
        End Get
        Set(ByVal Value As ImageLstImages)
            m_imgList = Value
        End Set
    End Property

    Public Sub SetThumbList(ByRef Value As ImageLst)
        ' Passing Nothing empties the old list with RemoveAll before dropping it. A non-Nothing
        ' replacement leaves the old list's contents untouched.
        If Value Is Nothing AndAlso Not m_thumbList Is Nothing Then
            m_thumbList.RemoveAll()
        End If
        m_thumbList = Value
    End Sub

    Public Property TemplatesList() As ImageLstTempl
        Get
            Return m_templatesList
        End Get
        Set(ByVal Value As ImageLstTempl)
            m_templatesList = Value
        End Set
    End Property

    Public Property MyTemplatesList() As ImageLstTempl
        Get
            Return m_myTemplatesList
        End Get
        Set(ByVal Value As ImageLstTempl)
            m_myTemplatesList = Value
        End Set
    End Property

    Public Property BackgroundsList() As ImageLstUserBack
        Get
            Return m_backgroundsList
        End Get
        Set(ByVal Value As ImageLstUserBack)
            m_backgroundsList = Value
        End Set
    End Property

    Public Property MyTemplatesListDbl() As ImageLstTempl
        Get
            Return m_myTemplatesListDbl
        End Get
        Set(ByVal Value As ImageLstTempl)
            m_myTemplatesListDbl = Value
        End Set
    End Property

    ' BaseFrm hands each editor these lists too; a card page takes its items from the lists above.
    Public Property TemplatesListDbl As ImageLstTempl
    Public Property ForegroundsList As ImageLst
    Public Property ForegroundsListDbl As ImageLst


    Public Property MyForegroundsList() As ImageLst
        Get
            Return m_myForegroundsList
        End Get
        Set(ByVal Value As ImageLst)
            m_myForegroundsList = Value
        End Set
    End Property


    Public Property MyForegroundsListDbl() As ImageLst
        Get
            Return m_myForegroundsListDbl
        End Get
        Set(ByVal Value As ImageLst)
            m_myForegroundsListDbl = Value
        End Set
    End Property

    Public Property MyBackgroundsList() As ImageLstUserBack
        Get
            Return m_myBackgroundsList
        End Get
        Set(ByVal Value As ImageLstUserBack)
            m_myBackgroundsList = Value
        End Set
    End Property

    Public Property MyBackgroundsListDbl() As ImageLstUserBack
        Get
            Return m_myBackgroundsListDbl
        End Get
        Set(ByVal Value As ImageLstUserBack)
            m_myBackgroundsListDbl = Value
        End Set
    End Property


    Public Property MyEffectsList() As EffectsTable
        Get
            Return m_myEffectList
        End Get
        Set(ByVal Value As EffectsTable)
            m_myEffectList = Value
        End Set
    End Property

    ''' <summary>
    ''' Marks in the image list every image that pagesSet reports across all pages. It does nothing
    ''' when no image list is set.
    ''' </summary>
    Public Sub CheckInUse()
        If Not m_imgList Is Nothing Then
            ImgList.SelectInUse(pagesSet.GetAllImages)
        End If
    End Sub

    Private Sub InitEffects()

        If m_myEffectList Is Nothing Then Exit Sub

        m_myEffectList.InitEffects()

    End Sub

    ''' <summary>
    ''' The chosen effect is applied to pgeLeft, recorded through UndoRedo, repainted and flagged as
    ''' unsaved.
    ''' </summary>
    Private Sub m_myEffectList_SetChoiceImage(ByVal effect As Integer) Handles m_myEffectList.SetChoiceImage
        pgeLeft.SetEffectType(effect)
        UndoRedo()

        Me.Invalidate()

        IsSaved = False
    End Sub


    ''' <summary>
    ''' The temp album always uses the same fixed file name inside the temp folder, so each call
    ''' returns the same path.
    ''' </summary>
    Public ReadOnly Property GetTempAlbum() As String
        Get
            Return GetTempDir() & "\$$$Temp.tmp"
        End Get
    End Property

    Public ReadOnly Property GetAlbumID() As ProductTypeID
        Get
            Return albumMain.AlbumID
        End Get
    End Property

    ''' <summary>
    ''' Text elements and files under the app save folder are skipped. An element with no file gets
    ''' a fresh name based on "Text.jpg" in projectDir before the text editor opens.
    ''' </summary>
    Private Sub pgeRightLeftOpenAddText(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)
        Dim templateFileName As String
        Dim template As TemplateProperty

        With templateSourceControl
            'do nothing if is text
            If .GetID = PageElementsType.TextType Then Exit Sub

            templateFileName = .FileName
            If Module1.IndexOf(templateFileName, CommonUtil.GetSaveAppDir) >= 0 Then Exit Sub
            If templateFileName.Length = 0 Then
                templateFileName = ImageFunctions.FindNextFileName(projectDir & "\Text.jpg", True)
            End If
            InitEffects()
            Dim eff As New OperatingModule

            ' Visible edits are saved into pagesSet first, so the dialog receives the current
            ' template list for the element's page.
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
                pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
            End If
            ' The flag chooses the foreground list when the element is a foreground, and the
            ' template list otherwise.
            Dim tempL As ArrayList = pagesSet.GetTemplates(.PageIndex, .GetID = PageElementsType.ForegroundType)

            template = tempL(.Index)
            If .FileName.Length = 0 Then
                template.FileName = templateFileName
            End If
            ' The entry is written back after its FileName is set, so the change is kept even if
            ' TemplateProperty is a value type.
            tempL(.Index) = template

            eff.SetImage(Editors.Text, tempL, .Index, wac)

            Dim newPath As String
            If eff.ShowDialog() = DialogResult.OK Then
                newPath = eff.SavePathArray(0)
                ' The saved path is redirected to a LOWRES sibling for display. For example,
                ' "D:\P\img.jpg" becomes "D:\P\LOWRES\img.jpg".
                newPath = IO.Path.GetDirectoryName(newPath) + "\LOWRES\" + IO.Path.GetFileName(newPath)
                .SetImage(newPath)
            End If
            eff = Nothing

            ' UndoRedo runs whether or not the dialog was confirmed.
            UndoRedo()
        End With
    End Sub

    ''' <summary>
    ''' Unlike the text editor, colour editing needs an existing, non-empty file name and never
    ''' generates one.
    ''' </summary>
    Private Sub pgeRightLeftOpenColor(ByVal pageIndex As Integer, ByVal index As Integer, ByRef templateSourceControl As Object)
        Dim templateFileName As String

        With templateSourceControl
            'do nothing if is text
            If .GetID() = PageElementsType.TextType Then Exit Sub

            templateFileName = .FileName
            If templateFileName.Length = 0 OrElse Module1.IndexOf(templateFileName, CommonUtil.GetSaveAppDir) >= 0 Then
                Exit Sub
            End If
            InitEffects()

            Dim eff As New OperatingModule

            ' As with text editing, pgeLeft's edits are saved into pagesSet before the template
            ' list is handed to the dialog.
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
                pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
            End If

            eff.SetImage(Editors.Color, _
                pagesSet.GetTemplates(.PageIndex, .GetID = PageElementsType.ForegroundType), _
                        .Index, wac)
            Dim newPath As String
            If eff.ShowDialog() = DialogResult.OK Then
                newPath = eff.SavePathArray(0)
                ' As with text editing, the element is pointed at the LOWRES copy of the saved
                ' file.
                newPath = IO.Path.GetDirectoryName(newPath) + "\LOWRES\" + IO.Path.GetFileName(newPath)
                .SetImage(newPath)
            End If
            eff = Nothing

            UndoRedo()
        End With
    End Sub

End Class
