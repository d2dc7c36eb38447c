' Edits the left page of the card: it fills it with foreground, user-template or layout elements
' and moves between pages. It also records undo snapshots, sizes the control to the page
' proportions, builds the initial two-page set and picks free export and temp-folder names. Every
' page lives in pagesSet. SetPage and UndoRedo first write pgeLeft's edits back into pagesSet and
' only then load or snapshot, so pgeLeft must be saved before pagesSet is read. Each
' element-adding routine ends by calling InitEffects and clearing IsSaved.
Option Compare Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Compression
Imports WelmeLix.HT
Imports ImageClasses

Partial Public Class Cards
    Inherits PictureBox

    ''' <summary>
    ''' Places image nF as the left page's foreground; an empty nF does nothing. A sibling .tml file
    ''' with the same base name, when present, supplies the layout. Otherwise one full-page element
    ''' is built, twice the page width when dblPage is set.
    ''' </summary>
    Private Sub AddLeftForeground(nF As String, dblPage As Boolean)
        If nF.Length = 0 Then Exit Sub
        Dim tF As String = Path.ChangeExtension(nF, ".tml"), t, pageIdx As Integer, hs As HTPageSet, tCount As Integer, tData As Object
        If File.Exists(tF) = True Then
            hs = New HTPageSet
            If hs.Load(tF) = False Then Exit Sub

            ' Holding Alt keeps the existing photo and text templates, so the new foreground can
            ' be layered over them; foreground templates are always replaced.
            If System.Windows.Forms.Control.ModifierKeys <> Keys.Alt Then
                pgeLeft.DeleteTemplates()
                pgeLeft.DeleteTextTemplates()
            End If

            pgeLeft.DeleteForegroundTemplates()
            pageIdx = IIf(dblPage = True, 2, 1)
            If pageIdx = 2 Then
                If System.Windows.Forms.Control.ModifierKeys <> Keys.Alt Then
                End If
            End If

            tCount = hs.GetTemplateForegroundCount(1)
            For t = 1 To tCount
                tData = hs.GetTemplateForegroundData(1, t)
                tData.LockType = TemplatesLock.All
                ' Only the last foreground template from the .tml receives the image, shown
                ' stretched with a full, unrotated crop; earlier ones are left empty.
                If t = tCount Then
                    tData.FileName = nF
                    tData.ImageView = TemplatesImageView.Stretch
                    tData.CropX = 0
                    tData.CropY = 0
                    tData.CropWidth = tData.Width
                    tData.CropHeight = tData.Height
                    tData.RotateAngle = 0
                Else
                    tData.FileName = ""
                End If
                pgeLeft.AddForegroundTemplate(tData)
            Next
            tCount = hs.GetTemplateTextCount(1)
            For t = 1 To tCount
                tData = hs.GetTemplateTextData(1, t)
                ' Text boxes from the layout arrive blank and take their direction from the
                ' application's RTL setting.
                tData.TextString = ""
                tData.RTL = IIf(MainInit.flagRTL, 1, 0)
                pgeLeft.AddText(tData)
            Next
            hs.Clear()
            hs = Nothing
        Else
            pgeLeft.DeleteForegroundTemplates()
            pageIdx = IIf(dblPage = True, 2, 1)
            If pageIdx = 2 Then
            End If

            ' The fallback element is fully locked, transparent in every colour and frameless, so
            ' it only overlays the image. For example, a double page with PageWidth 500 gives a
            ' width of 1000.
            tData = New TemplateProperty
            tData.ID = PageElementsType.ForegroundType
            tData.X = 0
            tData.Y = 0
            tData.Width = PageWidth * pageIdx
            tData.Height = PageHeight
            tData.CropX = 0
            tData.CropY = 0
            tData.CropWidth = tData.Width
            tData.CropHeight = tData.Height
            tData.ImageView = TemplatesImageView.Stretch
            tData.RotateAngle = 0
            tData.Flip = TemplatesImageFlip.None
            tData.BackColor = Color.FromArgb(0, 0, 0, 0)
            tData.ShapeType = TemplatesShape.Rectangle
            tData.FrameSize = 0
            tData.FrameColor = Color.FromArgb(0, 0, 0, 0)
            tData.ShadowType = TemplatesShadow.None
            tData.ShadowColor = Color.FromArgb(0, 0, 0, 0)
            tData.GlowColor = Color.FromArgb(0, 0, 0, 0)
            tData.GlowFrame = Color.FromArgb(0, 0, 0, 0)
            tData.LockType = TemplatesLock.All
            tData.FileName = nF
            pgeLeft.AddForegroundTemplate(tData)
        End If
        Call InitEffects()
        IsSaved = False
    End Sub
    ''' <summary>
    ''' Copies the photo and text slots of a user template onto the left page without their images
    ''' or text, unlocked and cropped to the full page size. Alt keeps the existing slots, as in
    ''' AddLeftForeground.
    ''' </summary>
    Private Sub AddLeftUserTemplate(p As PageProperty)
        Dim t As Integer

        If System.Windows.Forms.Control.ModifierKeys <> Keys.Alt Then
            pgeLeft.DeleteTextTemplates()
            pgeLeft.DeleteTemplates()
        End If

        Dim tData As Object

        For t = 1 To p.TemplateCount
            tData = p.TemplateList(t)
            tData.CropX = 0
            tData.CropY = 0
            tData.CropWidth = PageWidth
            tData.CropHeight = PageHeight
            tData.LockType = TemplatesLock.None
            tData.FileName = ""
            pgeLeft.AddTemplate(tData)
        Next
        For t = 1 To p.TemplateTextCount
            tData = p.TemplateTextList(t)
            tData.TextString = ""
            tData.RTL = IIf(MainInit.flagRTL, 1, 0)
            pgeLeft.AddText(tData)
        Next
        Call InitEffects()
        IsSaved = False
    End Sub
    ''' <summary>
    ''' Applies a saved layout to the left page; entry 0 of TemplateList holds the background.
    ''' </summary>
    Private Sub AddLeftLayout(p As PageProperty)
        Dim t As Integer, tData As Object
        tData = p.TemplateList(0)
        ' The background file is kept only when its path contains the application save folder or
        ' myBackgroundPath; any other path is cleared before use.
        If IndexOf(tData.FileName, CommonUtil.GetSaveAppDir()) = -1 AndAlso IndexOf(tData.FileName, myBackgroundPath) = -1 Then tData.FileName = ""

        pgeLeft.SetBackgroundImage(tData.FileName)
        pgeLeft.SetImageView(0, tData.ImageView)

        For t = 1 To p.TemplateCount
            tData = p.TemplateList(t)
            tData.FileName = ""
            pgeLeft.AddTemplate(tData)
        Next

        For t = 1 To p.TemplateForegroundCount
            tData = p.TemplateForegroundList(t)
            ' As with .tml foregrounds, only the last foreground element keeps its file name.
            If t <> p.TemplateForegroundCount Then tData.FileName = ""
            pgeLeft.AddForegroundTemplate(tData)
        Next
        For t = 1 To p.TemplateTextCount
            tData = p.TemplateTextList(t)
            pgeLeft.AddText(tData)
        Next
        Call InitEffects()
        IsSaved = False
    End Sub
    ''' <summary>
    ''' Toggles between spreads 3 and 1.
    ''' </summary>
    Sub NextPage()
        If m_curentPage < 3 Then
            SetPage(3, True)
        Else
            SetPage(1, True)
        End If
    End Sub
    ''' <summary>
    ''' Shows the requested page in pgeLeft. When isSave is set, the current page's edits are first
    ''' stored back into pagesSet.
    ''' </summary>
    Sub SetPage(page As Integer, isSave As Boolean)
        If paintTB IsNot Nothing AndAlso paintTB.Visible Then paintTB.Close()
        Call InitEffects()

        If page < 1 Then page = 1
        ' Values above m_pageCount + 1 fall back to m_pageCount; the next line then rounds even
        ' numbers up to odd, e.g. 2 becomes 3, 3 stays 3, and with m_pageCount 4 a request for 6
        ' becomes 4 and then 5.
        If page > m_pageCount + 1 Then page = m_pageCount
        page = Math.Abs(page + 1 - (page Mod 2))

        pRuler.SetRulerType(True, True)
        Cursor = Cursors.WaitCursor
        pctLeftNPage.Enabled = False

        If isSave = True Then
            ' SetForeground runs before GetPageData so the captured data includes the current
            ' foreground state; both steps are skipped when the left page is outside 1 to
            ' m_pageCount.
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        pgeLeft.DoubleBackground = False

        m_curentPage = page
        lblLeftNPage.Text = "- " & CurentLeftPage & " -"
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetPageData(pagesSet(CurentLeftPage))

        pgeLeft.PageIndex = CurentLeftPage

        Invalidate()

        pctLeftNPage.Enabled = True

        ' Clears any active element and drag state so a half-finished move cannot carry over to
        ' the new page.
        tempActive = Nothing
        moveAction = 0
        indexMoveX = -1
        indexMoveY = -1
        Call CheckInUse()

        GC.Collect()
        Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Records an undo point: the live left page is saved into pagesSet, then a clone of the whole
    ''' set is appended to dataHistory.
    ''' </summary>
    Public Sub UndoRedo()
        If pagesSet Is Nothing Then Exit Sub
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()

        ' Adding after an undo discards every later entry, so redo history is lost once a new
        ' change is recorded.
        If indexHistory < dataHistory.Count - 1 Then dataHistory.RemoveRange(indexHistory + 1, dataHistory.Count - indexHistory - 1)

        Dim itmData As HistoryData
        itmData.pageIndex = CurentRightPage
        itmData.pageData = pagesSet.Clone()
        dataHistory.Add(itmData)

        ' History is capped at 200 entries; the entry at position 1 is dropped, so entry 0 is
        ' never removed here.
        If dataHistory.Count > 200 Then dataHistory.RemoveAt(1)
        indexHistory = dataHistory.Count - 1

        Me.Select()
        Call CheckInUse()
    End Sub
    ''' <summary>
    ''' Keeps the control at the page's height-to-width ratio, since the expression reduces to
    ''' m_pageHeight / m_pageWidth. With 200 by 300 pages, 400 exceeds 300, so Height becomes Width
    ''' times 1.5.
    ''' </summary>
    Sub ResizeAll()
        Call InitEffects()
        Cursor = Cursors.WaitCursor
        If m_pageWidth * 2 > m_pageHeight Then
            Height = Width * (m_pageHeight / m_pageWidth * 2 / 2)
        Else
            Width = Height / (m_pageHeight / m_pageWidth * 2 / 2)
        End If
        lblLeftNPage.Top = 7
        lblLeftNPage.Left = Width / 2 - lblLeftNPage.Width / 2
        pctLeftNPage.Top = Height - pctLeftNPage.Height - 6
        pctLeftNPage.Left = Width / 2 - pctLeftNPage.Width / 2
        SetPage(CurentRightPage, False)
        ' The interval is 10 * Width / (4 * m_pageWidth); for example, Width 800 with m_pageWidth
        ' 200 gives 10.
        pRuler.SetTickInterval(10 / (m_pageWidth * 2 / (Width / 2)))
        Cursor = Cursors.Arrow
    End Sub
    Sub InitPagesManagement()
        Call InitPages()
        AlbumDescription = New AlbumProperty(False, False, "", "", "", "")
        ' The album description is stored under the string key "Main", next to the integer page
        ' keys.
        pagesSet.Item("Main") = albumMain
    End Sub
    ''' <summary>
    ''' Rebuilds pagesSet as two blank pages, 1 and 2, each holding only a full-page, unlocked,
    ''' cropped background template at key 0.
    ''' </summary>
    Sub InitPages()
        Dim p As PageProperty, t As TemplateProperty

        If pagesSet IsNot Nothing Then pagesSet.Clear()
        t.ID = PageElementsType.TemplateType
        t.Index = 0
        t.LockProportionType = TemplatesLockProportion.None
        t.LockType = TemplatesLock.None
        t.ImageView = TemplatesImageView.Crop
        t.RotateAngle = 0
        t.Flip = TemplatesImageFlip.None
        t.BackColor = Color.FromArgb(0, 0, 0, 0)
        t.ShapeType = TemplatesShape.Rectangle
        t.ShadowType = TemplatesShadow.None
        t.ShadowColor = Color.Black
        t.GlowColor = Color.FromArgb(0, 0, 0, 0)
        t.GlowFrame = Color.FromArgb(0, 0, 0, 0)
        t.EffectsType = 0
        t.X = 0
        t.Y = 0
        t.Height = m_pageHeight
        t.Width = m_pageWidth
        t.CropX = 0
        t.CropY = 0
        t.CropHeight = m_pageHeight
        t.CropWidth = m_pageWidth
        t.FileName = ""

        pagesSet = New HTPageSet
        p.PageIndex = 1
        ' Each page gets new Hashtables because p is reused; sharing one table would make both
        ' pages hold the same lists.
        p.TemplateCount = 0 : p.TemplateList = New Hashtable
        p.TemplateForegroundCount = 0 : p.TemplateForegroundList = New Hashtable
        p.TemplateTextCount = 0 : p.TemplateTextList = New Hashtable
        t.PageIndex = 1
        ' t is a structure, so Add stores a copy; changing t.PageIndex for page 2 leaves page 1's
        ' entry unchanged.
        p.TemplateList.Add(0, t)
        pagesSet.Add(p.PageIndex, p)

        p.PageIndex = 2
        p.TemplateCount = 0 : p.TemplateList = New Hashtable
        p.TemplateForegroundCount = 0 : p.TemplateForegroundList = New Hashtable
        p.TemplateTextCount = 0 : p.TemplateTextList = New Hashtable

        t.PageIndex = 2
        p.TemplateList.Add(0, t)
        pagesSet.Add(p.PageIndex, p)

    End Sub
    ''' <summary>
    ''' Builds a free export name next to fname. Any existing "_EXPORT(" marker is cut off the base
    ''' name, then name_Export(n) is tried for n = 0 upward. For example, Trip.alb becomes
    ''' Trip_Export(0).alb when no Trip_Export(0).* file exists.
    ''' </summary>
    Private Function TransferAlbumFileName(fname As String) As String
        Dim lastF As String, tempDescFile As String, exportFileName As String
        If IndexOf(Path.GetFileNameWithoutExtension(fname), "_EXPORT(") = -1 Then
            exportFileName = Path.GetFileNameWithoutExtension(fname)
        Else
            exportFileName = Mid(Path.GetFileNameWithoutExtension(fname), 1, IndexOf(Path.GetFileNameWithoutExtension(fname), "_EXPORT("))
        End If

        Dim index As Integer = 0
        Do While True
            tempDescFile = Path.GetDirectoryName(fname) & "\" & exportFileName & "_Export(" & index.ToString & ").*"
            ' The wildcard makes any extension count as taken, while the returned name keeps
            ' fname's extension.
            If Dir(tempDescFile, FileAttribute.Archive) = "" Then
                lastF = Path.GetDirectoryName(fname) & "\" & exportFileName & "_Export(" & index.ToString & ")" & Path.GetExtension(fname)
                Exit Do
            End If
            index += 1
            If index > 1000 Then
                Exit Do
            End If
        Loop

        Return lastF
    End Function
    ''' <summary>
    ''' Returns the first TempDir\AlbumN folder path, with a trailing backslash, that does not yet
    ''' exist, checking N from 0 to 1000; otherwise it returns "". The folder is only named here,
    ''' not created.
    ''' </summary>
    Private Function FindNextThumbDirectory() As String
        Dim sPath As String = CommonUtil.GetTempDir & "\" & "Album"
        Dim index As Integer = 0
        Do While True
            If Directory.Exists(sPath & index) = False Then
                Return sPath & index & "\"
            End If
            index += 1
            If index > 1000 Then Exit Do
        Loop
        Return ""
    End Function
End Class
