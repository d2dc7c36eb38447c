' Keeps one album page's content in three integer-keyed hashtables: templateSet holds a page-sized
' background at key 0 and user image frames at keys 1 to templateCount in drawing order, while
' templateForegroundSet and templateTextSet are both keyed from 1. Draw methods walk these tables
' and shift right-hand pages by one page width. Editing methods act on elements whose IsSelected
' is true, often after a Test pass that may adjust the requested delta. Add and delete methods
' keep keys contiguous and equal to each element's Index. Set the page size, PageType and
' PageCount before PageIndex, whose setter derives movement limits and reloads the backdrop.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.IO

Public Class PageControl

    ''' <summary>
    ''' Only Right and Left are tested in this class. Right shifts drawing by one page width and
    ''' loads the "R" backdrop, while every other value, None and Both included, loads the "L"
    ''' backdrop and draws at offset 0; SetPageSize and the PageIndex setter leave the limits
    ''' unchanged for None and Both.
    ''' </summary>
    Public Enum PageSideType
        None
        Right
        Left
        Both
    End Enum

    ''' <summary>
    ''' In _ZOrder, BringForward and SendBackward swap the element with its neighbour one key up or
    ''' down. BringToFront and SendToBack repeat that swap recursively until the element reaches key
    ''' templateCount or key 1. Higher keys are drawn later, so they appear on top.
    ''' </summary>
    Public Enum pageOrder
        BringToFront
        SendToBack
        BringForward
        SendBackward
    End Enum
    ''' <summary>
    ''' Starts at -1, so every guarded Draw method skips the page until PageIndex is given a value
    ''' from 1 to m_pageCount; it is also copied into each element's PageIndex and into the
    ''' TemplateProperty built by the Add methods.
    ''' </summary>
    Private m_pageIndex As Integer = -1
    ''' <summary>
    ''' Total pages in the album; the PageIndex setter compares against it to treat page 1 and the
    ''' last page as single pages, and pages 2 and m_pageCount - 1 as transparency candidates.
    ''' </summary>
    Private m_pageCount As Integer = 0

    ''' <summary>
    ''' Stored by SetPageTransparent and read only by the PageIndex setter, so a change shows up at
    ''' the next PageIndex assignment.
    ''' </summary>
    Private albumTransPage As Boolean = False

    Private m_pageType As PageSideType = PageSideType.Right


    ''' <summary>
    ''' Size of a single page; both stay 0 until SetPageSize, and the constructor builds the
    ''' background template with that 0 by 0 size.
    ''' </summary>
    Private albumWidth As Single = 0
    Private albumHeight As Single = 0
    ''' <summary>
    ''' Highest user key in templateSet; the background at key 0 is never counted, so loops that
    ''' include it run from 0 and the others from 1.
    ''' </summary>
    Private templateCount As Integer = 0
    ''' <summary>
    ''' Replaced with a fresh table by AddBackgoundTemplate, which the constructor calls, so this
    ''' initial instance is discarded.
    ''' </summary>
    Public templateSet As Hashtable = New Hashtable
    Private templateForegroundCount As Integer = 0
    ''' <summary>
    ''' Nothing until AddBackgoundTemplate runs from the constructor; templateTextSet below follows
    ''' the same rule.
    ''' </summary>
    Public templateForegroundSet As Hashtable = Nothing
    Private templateTextCount As Integer = 0
    Public templateTextSet As Hashtable = Nothing

    ''' <summary>
    ''' Horizontal range handed to the move and resize checks. For a right-hand inner page it is
    ''' -albumWidth to albumWidth, and for a left-hand inner page 0 to 2 * albumWidth, a span two
    ''' pages wide; the first and last pages get 0 to albumWidth.
    ''' </summary>
    Private leftLimit As Single
    Private rightLimit As Single
    Private bleedSize As Single

    ''' <summary>
    ''' Gates DrawForegroundPage and IsDoubleForeground. AddForegroundTemplate turns it on and
    ''' DeleteForegroundTemplates turns it off; SetPageData sets it from the loaded foreground
    ''' count, and SetForegroundVisible toggles it.
    ''' </summary>
    Private isForegroundVisible As Boolean = False
    ''' <summary>
    ''' Placeholder backdrop built by LoadBack or LoadTransBack and passed to the background
    ''' template when drawing; each reload disposes the previous bitmap first, so only one is held.
    ''' </summary>
    Private pgeBackImage As Bitmap = Nothing

    ''' <summary>
    ''' Private copy of the last image loaded by DrawPaint; paintPath records which file it came
    ''' from, and DrawPaintReset clears that path to force a reload.
    ''' </summary>
    Private paintImg As Bitmap = Nothing

    Private paintPath As String = ""

    ''' <summary>
    ''' Checked only by DrawPaint, which draws nothing while it is True.
    ''' </summary>
    Private freezFlag As Boolean = False


    ''' <summary>
    ''' The background is created at the current 0 by 0 album size, and no backdrop bitmap exists
    ''' until PageType or PageIndex is assigned.
    ''' </summary>
    Public Sub New()
        ' Add back of page (Size of album - used to define boundaries)
        AddBackgoundTemplate(albumWidth, albumHeight)
    End Sub

    ''' <summary>
    ''' Loads the opaque backdrop from an embedded JPEG chosen by page side and orientation, then
    ''' writes a translated drop prompt over the whole bitmap. A Right page with albumHeight 30 and
    ''' albumWidth 20 loads "Inside_R_page_Vert.jpg", and a square or wide Left page loads
    ''' "Inside_L_page.jpg".
    ''' </summary>
    Private Sub LoadBack()
        Dim sFormat As StringFormat
        Dim g As Graphics
        ' The "_Vert" suffix needs strictly greater height, so a square page uses the landscape
        ' image.
        Dim vert As String = IIf(albumHeight > albumWidth, "_Vert", "")
        Dim right As String = IIf(m_pageType = PageSideType.Right, "R", "L")
        If pgeBackImage IsNot Nothing Then
            pgeBackImage.Dispose()
            pgeBackImage = Nothing
        End If
        ' The Bitmap(Type, String) constructor reads a manifest resource scoped to this type's
        ' namespace, so the file must be embedded in the assembly under exactly this composed
        ' name.
        pgeBackImage = New Bitmap(Me.GetType(), "Inside_" & right & "_page" & vert & ".jpg")

        g = Graphics.FromImage(pgeBackImage)

        sFormat = New StringFormat()
        Dim w As Single = pgeBackImage.Width
        Dim h As Single = pgeBackImage.Height
        ' Hebrew text gets the right-to-left flag; FitBlackBox is set in both cases.
        If ProgramLanguage = Language.Hebrew Then
            sFormat.FormatFlags = sFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft Or StringFormatFlags.FitBlackBox
        Else
            sFormat.FormatFlags = sFormat.FormatFlags Or StringFormatFlags.FitBlackBox
        End If
        ' Centring both ways inside a rectangle the size of the bitmap places the prompt in the
        ' middle of the image.
        sFormat.LineAlignment = StringAlignment.Center
        sFormat.Alignment = StringAlignment.Center
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Using f As New Font("Arial", 17), b As New SolidBrush(Color.Black)
            g.DrawString(TRE("Drop Background Here"), f, b, New RectangleF(0, 0, w, h), sFormat)
        End Using
        ' The font and brush are released by the Using block, and the Graphics object explicitly
        ' here.
        g.Dispose()
        g = Nothing

    End Sub
    ''' <summary>
    ''' Loads the "_pageTrans" backdrop and writes a two-part warning onto it. The text is measured
    ''' with its width capped at 200 and placed so that it is centred on the background template's
    ''' Width and Height, not the bitmap's; with a template of 600 by 400 and a measured size of 200
    ''' by 120, the box starts at (200, 140).
    ''' </summary>
    Private Sub LoadTransBack()
        Dim g As Graphics
        Dim vert As String = IIf(albumHeight > albumWidth, "_Vert", "")
        Dim right As String = IIf(m_pageType = PageSideType.Right, "R", "L")
        If pgeBackImage IsNot Nothing Then
            pgeBackImage.Dispose()
            pgeBackImage = Nothing
        End If
        pgeBackImage = New Bitmap(Me.GetType(), "Inside_" & right & "_pageTrans" & vert & ".jpg")

        g = Graphics.FromImage(pgeBackImage)

        Dim stringSize As SizeF
        Using f As New Font("Arial", 17), b As New SolidBrush(Color.Black)
            ' The 200 by 200 layout size makes MeasureString wrap the message to at most 200 units
            ' wide, matching the 200 by 200 box it is drawn into below.
            stringSize = g.MeasureString(TRE("This is the back side of the transparency page!") & vbCrLf & vbCrLf & TRE("Please do not drag anything here!"), f, New SizeF(200, 200))


            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            g.DrawString(TRE("This is the back side of the transparency page!") & vbCrLf & vbCrLf & TRE("Please do not drag anything here!"), f, b, New RectangleF((GetBackgoundTemplate.Width - stringSize.Width) / 2, (GetBackgoundTemplate.Height - stringSize.Height) / 2, 200, 200))
        End Using
        g.Dispose()
        g = Nothing

    End Sub


    ''' <summary>
    ''' Draws a two-pass test view. The first pass draws the background's test back and every user
    ''' template's test image in key order. The second pass draws the background's test background
    ''' with the placeholder bitmap and every template's test rectangle, so everything from the
    ''' second pass is painted over everything from the first.
    ''' </summary>
    Public Sub DrawTestPage(ByVal k As Keys, ByRef e As System.Windows.Forms.PaintEventArgs, ByVal w As Single, ByVal h As Single)
        ' Pages outside 1 to m_pageCount, including the initial -1, draw nothing; the same guard
        ' opens every Draw method except DrawPaint.
        If Me.m_pageIndex < 1 Or Me.m_pageIndex > m_pageCount Then Exit Sub 'Hide Foramcovers during Preview
        Dim p As TemplateControl
        Dim i As Integer
        ' Right-hand pages draw one page width to the right, so with w = 400 a right page's
        ' elements start at x 400 and a left page's at 0.
        Dim offs As Single = IIf(m_pageType = PageSideType.Right, w, 0)
        ' General template
        ' 0 Backgound
        ' 1..x user template

        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        p = templateSet(0) ' Backgound
        p.DrawTestBack(k, e, albumWidth, albumHeight, w, h, offs)
        For i = 1 To templateCount ' User templates
            p = templateSet(i)
            p.DrawTestImage(k, e, albumWidth, albumHeight, w, h, offs)
        Next

        p = templateSet(0) ' Backgound
        p.DrawTestBackground(k, e, albumWidth, albumHeight, w, h, offs, pgeBackImage)
        For i = 1 To templateCount ' User templates
            p = templateSet(i)
            p.DrawTestRectangle(k, e, albumWidth, albumHeight, w, h, offs)
        Next
    End Sub
    ''' <summary>
    ''' Draws only the background template and hands it the placeholder bitmap. User templates come
    ''' from DrawPage, so the caller's call order decides how these layers stack.
    ''' </summary>
    Public Sub DrawBackgroundPage(ByVal k As Keys, ByRef e As System.Windows.Forms.PaintEventArgs, ByVal w As Single, ByVal h As Single)
        If Me.m_pageIndex < 1 Or Me.m_pageIndex > m_pageCount Then Exit Sub 'Hide Foramcovers during Preview
        Dim p As TemplateControl
        Dim offs As Single = IIf(m_pageType = PageSideType.Right, w, 0)

        p = templateSet(0) ' Backgound
        p.DrawBackgroundControl(k, e, albumWidth, albumHeight, w, h, offs, pgeBackImage)
    End Sub
    ''' <summary>
    ''' Draws the foreground frames at keys 1 to templateForegroundCount, but only when the page is
    ''' in range and the foreground is visible.
    ''' </summary>
    Public Sub DrawForegroundPage(ByVal k As Keys, ByRef e As System.Windows.Forms.PaintEventArgs, ByVal w As Single, ByVal h As Single)

        If Me.m_pageIndex < 1 Or Me.m_pageIndex > m_pageCount Then Exit Sub 'Hide Foramcovers during Preview
        If Me.isForegroundVisible = False Then Exit Sub


        Dim i As Integer
        Dim offs As Single = IIf(m_pageType = PageSideType.Right, w, 0)
        ' General template
        ' 0 Backgound
        ' 1..x user template


        Dim p_f As PageSimpleControl
        For i = 1 To Me.templateForegroundCount ' User templates
            p_f = templateForegroundSet(i)
            p_f.DrawControl(k, e, albumWidth, albumHeight, w, h, offs)
        Next
    End Sub
    ''' <summary>
    ''' Draws user templates from key 1 upward, so a higher key is painted over a lower one; the
    ''' background at key 0 is left to DrawBackgroundPage.
    ''' </summary>
    Public Sub DrawPage(ByVal k As Keys, ByRef e As System.Windows.Forms.PaintEventArgs, ByVal w As Single, ByVal h As Single)
        If Me.m_pageIndex < 1 Or Me.m_pageIndex > m_pageCount Then Exit Sub 'Hide Foramcovers during Preview
        Dim p As PageSimpleControl
        Dim i As Integer
        Dim offs As Single = IIf(m_pageType = PageSideType.Right, w, 0)
        ' general template
        ' 0 Backgound
        ' 1..x user template

        For i = 1 To Me.templateCount ' User templates
            p = templateSet(i)
            p.DrawControl(k, e, albumWidth, albumHeight, w, h, offs)
        Next
    End Sub
    ''' <summary>
    ''' Draws text boxes from key 1 upward with the same page offset as the other layers.
    ''' </summary>
    Public Sub DrawTextPage(ByVal k As Keys, ByRef e As System.Windows.Forms.PaintEventArgs, ByVal w As Single, ByVal h As Single)
        If Me.m_pageIndex < 1 Or Me.m_pageIndex > m_pageCount Then Exit Sub 'Hide Foramcovers during Preview
        Dim p As PageSimpleControl
        Dim i As Integer
        Dim offs As Single = IIf(m_pageType = PageSideType.Right, w, 0)
        ' general template
        ' 0 Backgound
        ' 1..x user template

        For i = 1 To Me.templateTextCount ' User templates
            p = templateTextSet(i)
            p.DrawControl(k, e, albumWidth, albumHeight, w, h, offs)
        Next
    End Sub

    ''' <summary>
    ''' Freezing affects only DrawPaint; the other Draw methods ignore the flag.
    ''' </summary>
    Public Sub FreezDraw()
        freezFlag = True
    End Sub

    Public Sub UnFreezDraw()
        freezFlag = False
    End Sub

    ''' <summary>
    ''' Draws an image file stretched across a two-page-wide area. The file is decoded once per
    ''' distinct path into paintImg, and later calls with the same path only redraw the cached copy.
    ''' </summary>
    Public Sub DrawPaint(ByVal paintFile As String, ByVal a As ProductDir, ByRef e As System.Windows.Forms.PaintEventArgs, ByVal w As Single, ByVal h As Single)
        If freezFlag Then Exit Sub
        ' Under Option Compare Text this comparison ignores case, so a path that differs only in
        ' letter case does not trigger a reload.
        If paintPath <> paintFile Then
            paintPath = paintFile
            If paintImg IsNot Nothing Then
                paintImg.Dispose()
                paintImg = Nothing
            End If
            ' paintPath is already updated when the file is missing. Repeated calls with that same
            ' path then skip loading and draw nothing, even if the file appears later, until
            ' DrawPaintReset runs or another path is passed.
            If Not File.Exists(paintPath) Then
                Return
            End If
            ' Backslashes become the platform separator, so stored Windows-style paths also
            ' resolve where the separator differs.
            Dim prevPaint As New Bitmap(paintPath.Replace("\", IO.Path.DirectorySeparatorChar))
            paintImg = New Bitmap(CInt(prevPaint.Width), CInt(prevPaint.Height))
            ' Drawing the file bitmap into a fresh one lets prevPaint be disposed right away, and
            ' disposing a file-backed GDI+ bitmap releases its lock on the file.
            Dim g As Graphics = Graphics.FromImage(paintImg)
            g.DrawImage(prevPaint, 0, 0, CInt(prevPaint.Width), CInt(prevPaint.Height))
            prevPaint.Dispose()
            prevPaint = Nothing
            g.Dispose()
            g = Nothing
        End If

        ' Existence is checked on every paint, so a file deleted after loading stops being drawn
        ' even though its cached copy is kept.
        If Not File.Exists(paintPath) Then
            Return
        End If
        If paintImg IsNot Nothing Then
            ' The destination is w + w wide and starts at x 0 whatever the page side. With w = 400
            ' and h = 300, the whole image is scaled into an 800 by 300 rectangle covering both
            ' pages.
            e.Graphics.DrawImage(paintImg, New Rectangle(CInt(0), CInt(0), CInt(w + w), CInt(h)), 0, 0, paintImg.Width, paintImg.Height, GraphicsUnit.Pixel)
        End If

    End Sub

    ''' <summary>
    ''' Clearing the path makes the next DrawPaint call with a non-empty path reload from disk, even
    ''' when the path is unchanged; the old bitmap is disposed at that point.
    ''' </summary>
    Public Sub DrawPaintReset()
        paintPath = ""
    End Sub

    ''' <summary>
    ''' Builds a snapshot of the page for saving. TemplateList includes the background at key 0,
    ''' while the foreground and text lists start at key 1, and each count is stored beside its list
    ''' so SetPageData can walk the same keys. Each element supplies its own data through a
    ''' late-bound GetTemplateData call.
    ''' </summary>
    Public Function GetPageData() As PageProperty
        Dim p As PageProperty
        p.PageIndex = PageIndex
        Dim i As Integer
        p.TemplateList = New Hashtable
        p.TemplateCount = templateCount
        Dim item As Object
        ' Starts at 0 so the background's settings travel with the page.
        For i = 0 To templateCount
            item = templateSet(i)
            p.TemplateList.Add(i, item.GetTemplateData)
        Next
        p.TemplateForegroundList = New Hashtable
        p.TemplateForegroundCount = templateForegroundCount
        For i = 1 To templateForegroundCount
            item = templateForegroundSet(i)
            p.TemplateForegroundList.Add(i, item.GetTemplateData)
        Next
        p.TemplateTextList = New Hashtable
        p.TemplateTextCount = templateTextCount
        For i = 1 To templateTextCount
            item = templateTextSet(i)
            p.TemplateTextList.Add(i, item.GetTemplateData)
        Next
        Return p
    End Function

    ''' <summary>
    ''' Rebuilds the page from a snapshot. It clears the page and applies the stored background
    ''' attributes to the existing key 0 template, then re-adds every template, foreground and text
    ''' through the Add methods, which assign fresh keys, Index and PageIndex. The album size must
    ''' already be set, because the double-width test compares the stored background width with the
    ''' current albumWidth: with albumWidth 200 and a stored width of 400, the background is widened
    ''' to 400.
    ''' </summary>
    Public Sub SetPageData(ByVal p As PageProperty)
        Call Clear()
        ' Without a template list the page stays cleared, with the background at its defaults.
        If p.TemplateList Is Nothing Then Exit Sub
        Dim i As Integer
        Dim t As TemplateProperty
        ' Late binding on this Object reads the background's stored fields, such as Width,
        ' FileName and ShadowType.
        Dim o As Object = p.TemplateList.Item(0)

        If o.Width > albumWidth Then
            Me.DoubleBackground = True
        Else
            Me.DoubleBackground = False
        End If
        ' The background is restored setter by setter: crop, back colour, image, effects, shadow,
        ' view, shape, frame, flip, 3D and gloss. Reading templateSet(0) again each time returns
        ' the same background control.
        Dim oo = templateSet(0)
        oo.SetCropSize(o)

        oo = templateSet(0)
        oo.SetBackColor(o.BackColor)
        oo = templateSet(0)
        oo.InitImage(o.FileName)
        oo = templateSet(0)
        oo.SetEffectsType(o.EffectsType)
        oo = templateSet(0)
        oo.SetShadowType(o.ShadowType)
        oo = templateSet(0)
        oo.SetImageView(o.ImageView, False) ' zoom = 1 don't calculate
        templateSet(0).ShapeType = o.ShapeType
        oo = templateSet(0)
        oo.SetFrame(o.FrameColor, o.FrameSize)
        oo = templateSet(0)
        oo.SetFlip(o.Flip)
        oo = templateSet(0)
        oo.Set3D(o.D3)
        oo = templateSet(0)
        oo.SetSuperGloss(o.SuperGloss)
        ' Keys 1 to the stored count are re-added in order, so the stored stacking order is kept;
        ' AddTemplate receives t ByRef and overwrites its ID, PageIndex and Index.
        For i = 1 To p.TemplateCount
            o = p.TemplateList.Item(i)
            t = o
            AddTemplate(t)
            o = t
        Next
        For i = 1 To p.TemplateForegroundCount
            o = p.TemplateForegroundList.Item(i)
            t = o
            AddForegroundTemplate(t)
            o = t
        Next
        For i = 1 To p.TemplateTextCount
            o = p.TemplateTextList.Item(i)
            Dim t1 As TextProperty
            t1 = o
            AddText(t1)
            o = t1
        Next
        ' Visibility follows whether any foreground was loaded, overriding the True that
        ' AddForegroundTemplate set during the loop above.
        If p.TemplateForegroundCount > 0 Then
            isForegroundVisible = True
        Else
            isForegroundVisible = False
        End If
    End Sub


    Public Sub Dispose()

    End Sub


    ''' <summary>
    ''' Setting the side always loads the opaque backdrop, even for a transparency page. The
    ''' PageIndex setter chooses between the two backdrops, and neither this setter nor LoadBack
    ''' recomputes the movement limits.
    ''' </summary>
    Public Property PageType() As PageSideType
        Get
            Return m_pageType

        End Get
        Set(ByVal pt As PageSideType)

            m_pageType = pt
            LoadBack()
        End Set
    End Property


    ''' <summary>
    ''' Chooses between the transparent and the opaque backdrop; both loaders dispose the bitmap
    ''' they replace.
    ''' </summary>
    Private Sub RefreshPageTransparent(ByVal _albumTransPage As Boolean)
        If _albumTransPage Then
            LoadTransBack()
        Else
            LoadBack()
        End If
    End Sub

    ''' <summary>
    ''' Only stores the flag; the backdrop changes at the next PageIndex assignment.
    ''' </summary>
    Public Sub SetPageTransparent(ByVal _albumTransPage As Boolean)
        Me.albumTransPage = _albumTransPage
    End Sub

    Public Function GetAlbumWidth() As Single
        Return albumWidth
    End Function
    Public Function GetAlbumHeight() As Single
        Return albumHeight
    End Function

    ''' <summary>
    ''' Pushes the new page size to every element, background included, then stores it. The limits
    ''' at the top use albumWidth as it stood before this call and do not single out the first and
    ''' last pages; the PageIndex setter recomputes them from the new width. Resizing a right page
    ''' from 200 to 250 therefore leaves the limits at -200 and 200 until PageIndex is set again.
    ''' </summary>
    Public Sub SetPageSize(ByVal pageW As Single, ByVal pageH As Single)
        If Me.PageType = PageSideType.Right Then
            leftLimit = -albumWidth
            rightLimit = albumWidth
        ElseIf Me.PageType = PageSideType.Left Then
            leftLimit = 0
            rightLimit = 2 * albumWidth
        End If
        Dim p As PageSimpleControl
        Dim i As Integer
        ' Starts at 0 so the background is resized along with the user templates.
        For i = 0 To templateCount ' User templates
            p = templateSet(i)
            p.SetAlbumSize(pageW, pageH)
        Next
        For i = 1 To Me.templateForegroundCount ' User templates
            p = templateForegroundSet(i)
            p.SetAlbumSize(pageW, pageH)
        Next
        For i = 1 To Me.templateTextCount ' User templates
            p = templateTextSet(i)
            p.SetAlbumSize(pageW, pageH)
        Next
        albumWidth = pageW
        albumHeight = pageH

    End Sub

    Public Sub SetBleed(ByVal b As Single)
        bleedSize = b
    End Sub


    ''' <summary>
    ''' Refreshes effects on user templates and foreground frames only; the background and text
    ''' boxes are left as they are.
    ''' </summary>
    Public Sub RefreshEffects()
        Dim item As Object
        Dim i As Integer
        For i = 1 To templateCount ' User templates
            item = templateSet(i)
            item.RefreshEffects()
        Next
        For i = 1 To templateForegroundCount ' User templates
            item = templateForegroundSet(i)
            item.RefreshEffects()
        Next
    End Sub

    ''' <summary>
    ''' Swaps the element one key up or down and rewrites both Index fields so keys and Index stay
    ''' equal. With templateCount 4 and an element at key 2, BringForward swaps it with key 3.
    ''' BringToFront does the same, then recurses through ZOrder from key 3 to key 4 and stops when
    ''' i reaches templateCount.
    ''' </summary>
    Private Sub _ZOrder(ByVal index As Integer, ByVal z As PageControl.pageOrder)
        ' The starting position comes from the element's Index, not the key passed in; the two
        ' agree as long as keys and Index are kept in step.
        Dim i As Integer = templateSet(index).Index

        Dim j As Integer = i

        Select Case z
            Case pageOrder.BringToFront
                ' Key 1 and key templateCount are the ends. An element already at one leaves j
                ' equal to i, and the method exits without swapping.
                If i < templateCount Then j = i + 1
            Case pageOrder.SendToBack
                If i > 1 Then j = i - 1
            Case pageOrder.BringForward
                If i < templateCount Then j = i + 1
            Case pageOrder.SendBackward
                If i > 1 Then j = i - 1
        End Select
        ' If no change return
        If j = i Then Exit Sub
        Dim t = templateSet(i)
        templateSet(i) = templateSet(j)
        templateSet(j) = t
        templateSet(i).Index = i
        templateSet(j).Index = j
        ' Only the "to front" and "to back" variants recurse, through ZOrder, which checks the
        ' count again before each further step.
        Select Case z
            Case pageOrder.BringToFront
                ZOrder(j, pageOrder.BringToFront)
            Case pageOrder.SendToBack
                ZOrder(j, pageOrder.SendToBack)
        End Select
    End Sub
    ''' <summary>
    ''' With fewer than two user templates there is nothing to reorder.
    ''' </summary>
    Public Sub ZOrder(ByVal index As Integer, ByVal z As PageControl.pageOrder)
        If templateCount < 2 Then Exit Sub
        _ZOrder(index, z)
    End Sub

    ''' <summary>
    ''' Appends a user template at key templateCount + 1 and writes ID, PageIndex and Index back
    ''' into the caller's structure through ByRef. If that key is already taken, a critical message
    ''' box shows the page and key, and the table keeps its existing entry. The count stays
    ''' incremented, and the returned control is not stored in the table.
    ''' </summary>
    Public Function AddTemplate(ByRef tp As TemplateProperty) As TemplateControl
        templateCount += 1
        tp.ID = PageElementsType.TemplateType
        tp.PageIndex = PageIndex
        tp.Index = templateCount
        Dim p As TemplateControl = New TemplateControl(tp)
        If templateSet.Contains(templateCount) Then
            MsgBox("Error : PG/DT " & Me.m_pageIndex & "/" & templateCount, MsgBoxStyle.Critical, "Photo Room designer")
        Else
            templateSet.Add(templateCount, p)
        End If
        p.SetAlbumSize(albumWidth, albumHeight)
        p.InitImage(tp.FileName)

        p.SetBackColor(tp.BackColor)
        p.ShapeType = tp.ShapeType
        p.SetFrame(tp.FrameColor, tp.FrameSize)
        Return p
    End Function
    ''' <summary>
    ''' Adds a selected, empty 70 by 70 frame at (60, 60) with a crop of the same size, transparent
    ''' colours, no shadow, no frame and no image.
    ''' </summary>
    Public Sub AddNewTemplate()
        Dim tp As TemplateProperty
        tp.PageIndex = PageIndex
        tp.X = 60
        tp.Y = 60
        tp.Width = 70
        tp.Height = 70
        tp.CropX = 0
        tp.CropY = 0
        tp.CropWidth = 70
        tp.CropHeight = 70
        tp.ImageView = TemplatesImageView.Crop
        tp.RotateAngle = 0
        tp.Flip = TemplatesImageFlip.None
        tp.BackColor = Color.FromArgb(0, 0, 0, 0)
        tp.ShapeType = TemplatesShape.Rectangle
        tp.ShadowType = TemplatesShadow.None
        tp.ShadowColor = Color.Black
        tp.GlowColor = Color.FromArgb(0, 0, 0, 0)
        tp.GlowFrame = Color.FromArgb(0, 0, 0, 0)
        tp.FrameColor = Color.FromArgb(0, 0, 0, 0)
        tp.FrameSize = 0
        tp.LockType = TemplatesLock.None
        tp.FileName = ""
        AddTemplate(tp).Selected(True)

    End Sub

    ''' <summary>
    ''' Appends a text box at key templateTextCount + 1 with the same key, Index and duplicate-key
    ''' handling as AddTemplate. Unlike frames, it loads no image and copies the font colour to the
    ''' control.
    ''' </summary>
    Public Function AddText(ByRef tp As TextProperty) As TextsControl
        templateTextCount += 1
        tp.ID = PageElementsType.TextType
        tp.PageIndex = PageIndex
        tp.Index = templateTextCount
        Dim p As TextsControl = New TextsControl(tp)
        If templateTextSet.Contains(templateTextCount) Then
            MsgBox("Error : PG/DT " & Me.m_pageIndex & "/" & templateTextCount, MsgBoxStyle.Critical, "Photo Room designer")
        Else
            templateTextSet.Add(templateTextCount, p)
        End If
        p.SetAlbumSize(albumWidth, albumHeight)
        p.SetBackColor(tp.BackColor)
        p.FontColor = tp.FontColor

        Return p
    End Function
    ''' <summary>
    ''' Adds a selected, empty text box of 80 by 60 at (20, 20) using the system default font's
    ''' name, unit and height but size 9; RTL is 1 when flagRTL is set and 0 otherwise.
    ''' </summary>
    Public Sub AddNewText()
        Dim tp As TextProperty
        tp.PageIndex = PageIndex
        tp.X = 20
        tp.Y = 20
        tp.Width = 80
        tp.Height = 60
        tp.RotateAngle = 0
        tp.FontColor = Color.Black
        tp.BackColor = Color.FromArgb(0, 0, 0, 0)
        tp.FontStyles = Drawing.FontStyle.Regular
        tp.FontUnit = System.Drawing.SystemFonts.DefaultFont.Unit
        tp.FontSize = 9
        tp.FontName = System.Drawing.SystemFonts.DefaultFont.Name
        tp.FontHeight = System.Drawing.SystemFonts.DefaultFont.Height
        tp.TextAlign = ContentAlignment.MiddleLeft
        tp.RTL = IIf(flagRTL, 1, 0)
        tp.ShadowType = TemplatesShadow.None
        tp.ShadowColor = Color.Black
        tp.TextString = ""
        AddText(tp).Selected(True)

    End Sub

    ''' <summary>
    ''' Shows the AddSetTemplates dialog seeded with the current margins and, on OK, copies every
    ''' choice back through the ByRef parameters. A pgeSide of 2 returns False after those outputs
    ''' are filled and adds nothing. Otherwise the grid is added to this page and the function
    ''' returns True, which it also does when the dialog is cancelled.
    ''' </summary>
    Public Function AddSetsDlg(ByRef pgeSide As Integer, ByRef col As Integer, ByRef row As Integer, ByRef colSpace As Integer, ByRef rowSpace As Integer, ByRef margins As Padding, ByRef replace As Boolean) As Boolean
        Dim dlg As New AddSetTemplates
        dlg.margins = margins
        Dim tp As TemplateProperty
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            pgeSide = dlg.pgeSide
            col = dlg.col
            row = dlg.row
            colSpace = dlg.colSpace
            rowSpace = dlg.rowSpace
            margins = dlg.margins
            replace = dlg.replace
            ' AddSets takes the same values and clamps cells against two page widths instead of
            ' one.
            If pgeSide = 2 Then
                dlg.Dispose()
                Return False
            End If
            Dim tw As Single
            Dim th As Single
            Dim i As Integer
            Dim j As Integer
            ' With replace set, every user template is removed first, so the grid starts at key 1;
            ' the background stays.
            If replace Then
                Call DeleteTemplates()
            End If
            ' Cell width is the usable width divided by the column count. With albumWidth 200,
            ' pgeSide 1, col 3, colSpace 5 and margins of 10 left and right, tw = (200 - 20 - 20)
            ' / 3 ≈ 53.33.
            tw = (Me.GetAlbumWidth * pgeSide - (col + 1) * colSpace - margins.Left - margins.Right) / col
            ' Cell height follows the same rule: albumHeight 150, row 2, rowSpace 5 and margins of
            ' 10 top and bottom give th = (150 - 15 - 20) / 2 = 57.5.
            th = (Me.GetAlbumHeight - (row + 1) * rowSpace - margins.Top - margins.Bottom) / row

            tp.PageIndex = PageIndex
            tp.CropX = 0
            tp.CropY = 0
            tp.CropWidth = tw
            tp.CropHeight = th
            tp.ImageView = TemplatesImageView.Crop
            tp.RotateAngle = 0
            tp.Flip = TemplatesImageFlip.None
            tp.BackColor = Color.FromArgb(0, 0, 0, 0)
            tp.ShapeType = TemplatesShape.Rectangle
            tp.ShadowType = TemplatesShadow.None
            tp.ShadowColor = Color.Black
            tp.GlowColor = Color.FromArgb(0, 0, 0, 0)
            tp.GlowFrame = Color.FromArgb(0, 0, 0, 0)
            tp.FrameColor = Color.FromArgb(0, 0, 0, 0)
            tp.FrameSize = 0
            tp.LockType = TemplatesLock.None
            tp.FileName = ""


            tp.Width = tw
            tp.Height = th

            ' Each cell starts after its leading gaps and the earlier cells. With the numbers
            ' above, the columns start at x 15, 73.33 and 131.67, and the last ends at 185,
            ' leaving the 5 gap and the 10 margin before the 200 edge.
            For i = 0 To row - 1
                tp.Y = (rowSpace * (i + 1)) + (i * th) + margins.Top
                For j = 0 To col - 1
                    tp.X = colSpace * (j + 1) + (j * tw) + margins.Left

                    ' A cell that would reach within 0.01 of the page edge is shortened to stop
                    ' 0.01 short of it; the next test does the same for height.
                    If (tp.X + tw + 0.01) >= albumWidth Then
                        tp.Width = albumWidth - tp.X - 0.01
                    End If
                    If (tp.Y + th + 0.01) >= albumHeight Then
                        tp.Height = albumHeight - tp.Y - 0.01
                    End If
                    ' tp is reused for every cell, and AddTemplate overwrites its Index each time;
                    ' each call stores a new control built from the current values.
                    AddTemplate(tp)


                Next
            Next

        End If
        dlg.Dispose()
        dlg = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Adds the same grid as AddSetsDlg without showing a dialog, and clamps cells against 2 *
    ''' albumWidth. colSpace, rowSpace and margins are passed ByRef but only read.
    ''' </summary>
    Public Sub AddSets(ByVal pgeSide As Integer, ByVal col As Integer, ByVal row As Integer, ByRef colSpace As Integer, ByRef rowSpace As Integer, ByRef margins As Padding, ByVal replace As Boolean)
        Dim tw As Single
        Dim th As Single
        Dim i As Integer
        Dim j As Integer
        If replace Then
            Call DeleteTemplates()
        End If
        Dim tp As TemplateProperty
        tw = (GetAlbumWidth() * pgeSide - (col + 1) * colSpace - margins.Left - margins.Right) / col
        th = (GetAlbumHeight() - (row + 1) * rowSpace - margins.Top - margins.Bottom) / row
        tp.PageIndex = PageIndex
        tp.CropX = 0
        tp.CropY = 0
        tp.CropWidth = tw
        tp.CropHeight = th
        tp.ImageView = TemplatesImageView.Crop
        tp.RotateAngle = 0
        tp.Flip = TemplatesImageFlip.None
        tp.BackColor = Color.FromArgb(0, 0, 0, 0)
        tp.ShapeType = TemplatesShape.Rectangle
        tp.ShadowType = TemplatesShadow.None
        tp.ShadowColor = Color.Black
        tp.GlowColor = Color.FromArgb(0, 0, 0, 0)
        tp.GlowFrame = Color.FromArgb(0, 0, 0, 0)
        tp.FrameColor = Color.FromArgb(0, 0, 0, 0)
        tp.FrameSize = 0
        tp.LockType = TemplatesLock.None
        tp.FileName = ""


        tp.Width = tw
        tp.Height = th

        For i = 0 To row - 1
            tp.Y = (rowSpace * (i + 1)) + (i * th) + margins.Top
            For j = 0 To col - 1
                tp.X = colSpace * (j + 1) + (j * tw) + margins.Left
                If (tp.X + tw + 0.01) >= 2 * albumWidth Then
                    tp.Width = 2 * albumWidth - tp.X - 0.01
                End If
                If (tp.Y + th + 0.01) >= albumHeight Then
                    tp.Height = albumHeight - tp.Y - 0.01
                End If
                AddTemplate(tp)


            Next
        Next


    End Sub
    ''' <summary>
    ''' Appends a foreground frame at key templateForegroundCount + 1 with the same key and
    ''' duplicate handling as AddTemplate, then makes the foreground visible.
    ''' </summary>
    Public Function AddForegroundTemplate(ByRef tp As TemplateProperty) As TemplateControl

        templateForegroundCount += 1
        tp.ID = PageElementsType.ForegroundType
        tp.PageIndex = PageIndex
        tp.Index = templateForegroundCount
        Dim p As TemplateControl = New TemplateControl(tp)
        If templateForegroundSet.Contains(templateForegroundCount) Then
            MsgBox("Error : PG/DT " & Me.m_pageIndex & "/" & templateForegroundCount, MsgBoxStyle.Critical, "Photo Room designer")
        Else
            templateForegroundSet.Add(templateForegroundCount, p)
        End If
        p.SetAlbumSize(albumWidth, albumHeight)
        p.InitImage(tp.FileName)

        p.SetBackColor(tp.BackColor)
        p.ShapeType = tp.ShapeType
        p.SetFrame(tp.FrameColor, tp.FrameSize)
        Me.isForegroundVisible = True
        Return p
    End Function

    Public Function GetTemplatesCount() As Integer
        Return templateCount
    End Function

    ''' <summary>
    ''' Deletes selected user templates, clears the images of selected foreground frames and deletes
    ''' selected text boxes. count is taken before each loop, so keys past the shrinking count are
    ''' skipped by the ContainsKey checks.
    ''' </summary>
    Public Sub DeleteSelectedTemplates()
        Dim p As PageSimpleControl
        Dim i As Integer
        Dim count As Integer
        count = templateCount
        For i = 0 To count
            If Me.templateSet.ContainsKey(i) Then
                p = templateSet(i)
                If p.IsSelected Then
                    ' When DeleteTemplate removes an element, the later keys shift down, so
                    ' stepping i back makes the loop revisit the same key. With keys 1 and 2 of 3
                    ' selected, the first pass removes key 1. The revisit finds the old key 2
                    ' there and removes it too, and the old key 3 then sits at key 1.
                    If DeleteTemplate(i) Then i -= 1
                End If
            End If
        Next
        count = templateForegroundCount
        ' Foreground frames are never removed here, only their images cleared, so keys do not
        ' shift and no step back is needed.
        For i = 1 To count
            p = templateForegroundSet(i)
            If p.IsSelected Then
                Call DeleteForegroundTemplate(i)
            End If

        Next
        count = templateTextCount
        For i = 1 To count
            If Me.templateTextSet.ContainsKey(i) Then
                p = templateTextSet(i)
                If p.IsSelected Then
                    If DeleteTextTemplate(i) Then i -= 1
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True only when it removed the element. A template that has an image only has it
    ''' cleared and returns False, and for the background this also turns off double width. An empty
    ''' background, or any template while flagBasicMode is set, is left in place. A removal moves
    ''' every later key down by one and rewrites its Index, so with templateCount 4, deleting key 2
    ''' moves 3 to 2 and 4 to 3.
    ''' </summary>
    Public Function DeleteTemplate(ByVal index As Integer) As Boolean

        Dim p As PageSimpleControl = templateSet(index)
        Dim i As Integer

        If p.GetID = PageElementsType.TemplateType Then
            If CType(p, TemplateControl).FileName.Length > 0 Then
                If index = 0 Then
                    Me.DoubleBackground = False
                End If
                CType(p, TemplateControl).SetImage("")
                Return False
            End If
        End If


        If index = 0 Then Return False

        ' flagBasicMode blocks removal only for empty frames; frames with an image had the image
        ' cleared above.
        If flagBasicMode Then Return False


        ' Setting p to Nothing only drops this local reference.
        p = Nothing

        templateSet.Remove(index)
        For i = index + 1 To templateCount
            p = templateSet(i)
            templateSet.Remove(i)

            p.Index = i - 1
            templateSet.Add(i - 1, p)
        Next
        templateCount -= 1 ' 1 item was deleted


        Return True
    End Function

    ''' <summary>
    ''' Text boxes have no image stage: any key except 0 is removed at once, and later keys shift
    ''' down as in DeleteTemplate. flagBasicMode is not checked.
    ''' </summary>
    Public Function DeleteTextTemplate(ByVal index As Integer) As Boolean
        If index = 0 Then Return False
        Dim p As PageSimpleControl = templateTextSet(index)
        Dim i As Integer

        p = Nothing

        templateTextSet.Remove(index)
        For i = index + 1 To templateTextCount
            p = templateTextSet(i)
            templateTextSet.Remove(i)

            p.Index = i - 1
            templateTextSet.Add(i - 1, p)
        Next
        templateTextCount -= 1 ' 1 item was deleted


        Return True
    End Function
    ''' <summary>
    ''' Never removes the entry or changes templateForegroundCount; it only clears the frame's
    ''' image. Whole removal happens only in DeleteForegroundTemplates.
    ''' </summary>
    Public Sub DeleteForegroundTemplate(ByVal index As Integer)
        If index = 0 Then Exit Sub
        Dim p As PageSimpleControl = templateForegroundSet(index)
        If p.GetID = PageElementsType.ForegroundType Then
            If CType(p, TemplateControl).FileName.Length > 0 Then
                CType(p, TemplateControl).SetImage("")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a fully locked background template at (0, 0), with size and crop of w by h. It then
    ''' replaces all three tables with empty ones and stores the background at key 0. The counts are
    ''' not reset here; the constructor calls it while they are still zero.
    ''' </summary>
    Public Sub AddBackgoundTemplate(ByVal w As Single, ByVal h As Single)
        Dim tp As New TemplateProperty
        tp.ID = PageElementsType.TemplateType
        tp.PageIndex = m_pageIndex
        tp.Index = 0
        tp.X = 0
        tp.Y = 0
        tp.Width = w
        tp.Height = h
        tp.CropX = 0
        tp.CropY = 0
        tp.CropWidth = w
        tp.CropHeight = h
        tp.ImageView = TemplatesImageView.Crop
        tp.RotateAngle = 0
        tp.Flip = TemplatesImageFlip.None
        tp.BackColor = Color.FromArgb(0, 0, 0, 0)
        tp.ShapeType = TemplatesShape.Rectangle
        tp.ShadowType = TemplatesShadow.None
        tp.ShadowColor = Color.Black
        tp.GlowColor = Color.FromArgb(0, 0, 0, 0)
        tp.GlowFrame = Color.FromArgb(0, 0, 0, 0)
        tp.FrameColor = Color.FromArgb(0, 0, 0, 0)
        tp.FrameSize = 0
        tp.LockType = TemplatesLock.All
        tp.EffectsType = TemplateEffectsType.None
        tp.FileName = ""
        Dim t As New TemplateControl(tp)

        ' Add a background template, size is the size of the album
        templateSet = New Hashtable
        templateForegroundSet = New Hashtable
        templateTextSet = New Hashtable
        templateSet.Add(0, t)

    End Sub
    ''' <summary>
    ''' Key 0 holds the background; no delete method in this class removes that key.
    ''' </summary>
    Public Function GetBackgoundTemplate() As TemplateControl
        Return templateSet(0)
    End Function

    ''' <summary>
    ''' Late-bound call on the background control; the file name is passed on unchanged.
    ''' </summary>
    Public Sub SetBackgroundImage(ByVal fName As String)
        templateSet(0).SetImage(fName)
    End Sub


    ''' <summary>
    ''' Zooms selected templates, the background included, and selected foreground frames; each loop
    ''' also requires the element's ID to match the kind its table is filled with.
    ''' </summary>
    Public Sub SetTemplatesZoom(ByVal z As Single)
        Dim p As Object
        Dim i As Integer
        For i = 0 To templateCount
            p = templateSet(i)
            If p.IsSelected AndAlso p.GetID = PageElementsType.TemplateType Then p.TemplatesZoom(z)

        Next
        For i = 1 To templateForegroundCount
            p = templateForegroundSet(i)
            If p.IsSelected AndAlso p.GetID = PageElementsType.ForegroundType Then p.TemplatesZoom(z)

        Next
    End Sub

    ''' <summary>
    ''' Moves the image inside each user template whose selection and ID pass the test. The
    ''' foreground table itself is not visited, so the ForegroundType branch applies only to entries
    ''' of templateSet carrying that ID.
    ''' </summary>
    Public Sub SetImageLocateOffset(ByVal dx As Single, ByVal dy As Single, ByVal sx As Single, ByVal sy As Single)
        Dim p As TemplateControl
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If (p.IsSelected() AndAlso p.GetID = PageElementsType.TemplateType) OrElse p.GetID = PageElementsType.ForegroundType Then
                p.ImageLocateOffset(dx, dy, sx, sy)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Lets each qualifying template adjust dx and dy through ByRef, then reports whether any
    ''' movement is left; both at 0 means no move.
    ''' </summary>
    Private Function SetImageLocateOffsetTest(ByRef dx As Single, ByRef dy As Single) As Boolean
        Dim p As TemplateControl
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If (p.IsSelected() AndAlso p.GetID = PageElementsType.TemplateType) OrElse p.GetID = PageElementsType.ForegroundType Then
                p.ImageLocateOffsetTest(dx, dy)
            End If
        Next
        If dx = 0 AndAlso dy = 0 Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Runs the test pass first so every selected template and text box can adjust dx and dy. It
    ''' then applies the resulting delta to all of them, so a multi-selection moves by the same
    ''' amount. Nothing moves in basic mode or when the test leaves both deltas at 0, and the
    ''' background and foreground frames are never moved here.
    ''' </summary>
    Public Sub SetTemplatesLocateOffset(ByVal dx As Single, ByVal dy As Single, ByVal sx As Single, ByVal sy As Single)
        If flagBasicMode Then Exit Sub
        If Not Me.SetTemplatesLocateOffsetTest(dx, dy) Then Exit Sub
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.TemplateLocateOffset(dx, dy, rightLimit, leftLimit, sx, sy)
            End If
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.IsSelected Then
                p.TemplateLocateOffset(dx, dy, rightLimit, leftLimit, sx, sy)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Each selected element may change dx and dy in place against rightLimit and leftLimit; the
    ''' final values are what SetTemplatesLocateOffset applies.
    ''' </summary>
    Private Function SetTemplatesLocateOffsetTest(ByRef dx As Single, ByRef dy As Single) As Boolean
        If flagBasicMode Then Return False
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.TemplateLocateOffsetTest(dx, dy, rightLimit, leftLimit)
            End If
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.IsSelected Then
                p.TemplateLocateOffsetTest(dx, dy, rightLimit, leftLimit)
            End If
        Next
        If dx = 0 AndAlso dy = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same two-pass scheme as SetTemplatesLocateOffset, applied to resizing. All four deltas can
    ''' be changed by the test pass, and nothing happens when all four end at 0. prop is passed only
    ''' to the real resize.
    ''' </summary>
    Public Sub SetTemplatesSizeOffset(ByVal dx As Single, ByVal dy As Single, ByVal dw As Single, ByVal dh As Single, ByVal prop As Boolean)

        If flagBasicMode Then Exit Sub
        If Not Me.SetTemplatesSizeOffsetTest(dx, dy, dw, dh) Then Exit Sub
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.TemplateSizeOffset(dx, dy, dw, dh, rightLimit, leftLimit, prop)
            End If
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.IsSelected Then
                p.TemplateSizeOffset(dx, dy, dw, dh, rightLimit, leftLimit, prop)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns False when every delta is 0 after the selected elements have adjusted them.
    ''' </summary>
    Private Function SetTemplatesSizeOffsetTest(ByRef dx As Single, ByRef dy As Single, ByRef dw As Single, ByRef dh As Single) As Boolean
        If flagBasicMode Then Return False
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.TemplateSizeOffsetTest(dx, dy, dw, dh, rightLimit, leftLimit)
            End If
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.IsSelected Then
                p.TemplateSizeOffsetTest(dx, dy, dw, dh, rightLimit, leftLimit)
            End If
        Next
        If dx = 0 AndAlso dy = 0 AndAlso dw = 0 AndAlso dh = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets the bounds of selected templates and text boxes from strings. An empty X, Y, W or H
    ''' keeps the current value and a non-empty one replaces it; then the matching delta is added.
    ''' With Left 10, X "" and dX "5", the new Left is 15; with X "40" and dX "-2", it is 38. The
    ''' delta strings go through Visual Basic's implicit string-to-number conversion, so they must
    ''' hold numbers, "0" included.
    ''' </summary>
    Public Sub TemplatesChangeBounds(ByVal X As String, ByVal Y As String, ByVal W As String, ByVal H As String, _
                                     ByVal rotateAngle As String, _
                                     ByVal dX As String, ByVal dY As String, ByVal dW As String, ByVal dH As String, _
                                     ByVal dAngle As String)
        If flagBasicMode Then Exit Sub
        Dim p As Object
        Dim i As Integer
        Dim a_x, a_y, a_w, a_h As Single
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected() Then
                a_x = p.Left
                a_y = p.Top
                a_w = p.Width
                a_h = p.Height
                If X.Length > 0 Then a_x = X
                If Y.Length > 0 Then a_y = Y
                If W.Length > 0 Then a_w = W
                If H.Length > 0 Then a_h = H

                ' A non-empty rotateAngle rotates the element before the new bounds are stored.
                If rotateAngle.Length > 0 Then p.RotateTemplate(rotateAngle)

                a_x = a_x + dX
                a_y = a_y + dY
                a_w = a_w + dW
                a_h = a_h + dH

                ' Left is stored before Width, and Top before Height.
                p.Left = a_x
                p.Width = a_w
                p.Top = a_y
                p.Height = a_h
                ' Only image templates get their crop and effects refreshed after the change; the
                ' text-box loop below skips both calls.
                p.RefreshCropSize()
                p.RefreshEffects()
            End If
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.IsSelected() Then
                a_x = p.Left
                a_y = p.Top
                a_w = p.Width
                a_h = p.Height
                If X.Length > 0 Then a_x = X
                If Y.Length > 0 Then a_y = Y
                If W.Length > 0 Then a_w = W
                If H.Length > 0 Then a_h = H


                If rotateAngle.Length > 0 Then p.RotateTemplate(rotateAngle)

                a_x = a_x + dX
                a_y = a_y + dY
                a_w = a_w + dW
                a_h = a_h + dH

                p.Left = a_x
                p.Width = a_w
                p.Top = a_y
                p.Height = a_h

            End If
        Next

    End Sub

    ''' <summary>
    ''' Selects everything, including the background at key 0.
    ''' </summary>
    Public Sub SelectAll()
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 0 To templateCount
            p = templateSet(i)
            p.Selected(True)
        Next
        For i = 1 To templateForegroundCount
            p = templateForegroundSet(i)
            p.Selected(True)
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            p.Selected(True)
        Next
    End Sub

    ''' <summary>
    ''' Selects exactly the templates, foreground frames and text boxes whose rectangle intersects
    ''' r, and deselects the rest; the background is neither selected nor deselected.
    ''' </summary>
    Public Sub SelectAll(ByVal r As RectangleF)
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If r.IntersectsWith(p.GetRectangle()) Then p.Selected(True) Else p.Selected(False)
        Next
        For i = 1 To templateForegroundCount
            p = templateForegroundSet(i)
            If r.IntersectsWith(p.GetRectangle()) Then p.Selected(True) Else p.Selected(False)
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If r.IntersectsWith(p.GetRectangle()) Then p.Selected(True) Else p.Selected(False)
        Next

    End Sub

    ''' <summary>
    ''' Clears the selection on every element, background included.
    ''' </summary>
    Public Sub UnselectAll()
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 0 To templateCount
            p = templateSet(i)
            p.Selected(False)
        Next
        For i = 1 To templateForegroundCount
            p = templateForegroundSet(i)
            p.Selected(False)
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            p.Selected(False)
        Next
    End Sub

    ''' <summary>
    ''' Returns the data of selected user templates in key order; the background and foreground
    ''' frames are never included.
    ''' </summary>
    Public Function GetSelected() As ArrayList
        Dim a As New ArrayList
        Dim i As Integer
        Dim p As PageSimpleControl
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                a.Add(p.GetTemplateData)
            End If
        Next
        Return a

    End Function
    ''' <summary>
    ''' Returns the data of selected text boxes in key order.
    ''' </summary>
    Public Function GetTextSelected() As ArrayList
        Dim a As New ArrayList
        Dim i As Integer
        Dim p As PageSimpleControl
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.IsSelected Then
                a.Add(p.GetTemplateData)
            End If
        Next
        Return a

    End Function

    ''' <summary>
    ''' Removes user templates 1 to templateCount and resets the count; the background at key 0 is
    ''' kept.
    ''' </summary>
    Public Sub DeleteTemplates()
        Dim p As PageSimpleControl = templateSet(0)
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            p = Nothing
            templateSet.Remove(i)
        Next
        templateCount = 0

    End Sub

    ''' <summary>
    ''' Removing all foreground frames also hides the foreground.
    ''' </summary>
    Public Sub DeleteForegroundTemplates()
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 1 To templateForegroundCount
            p = templateForegroundSet(i)
            p = Nothing
            templateForegroundSet.Remove(i)
        Next
        templateForegroundCount = 0
        isForegroundVisible = False
    End Sub

    Public Sub DeleteTextTemplates()
        Dim p As PageSimpleControl
        Dim i As Integer
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            p = Nothing
            templateTextSet.Remove(i)
        Next
        templateTextCount = 0
    End Sub

    ''' <summary>
    ''' Empties all three collections and resets the background to single width, no effects,
    ''' rectangle shape, no frame, transparent colour and no image.
    ''' </summary>
    Public Sub Clear()

        ' erase all - but not backgound template
        Call DeleteTemplates()
        Call DeleteForegroundTemplates()
        Call DeleteTextTemplates()
        DoubleBackground = False
        ' clear backgound template
        Dim t As TemplateControl = Me.templateSet(0)
        t.SetEffectsType(TemplateEffectsType.None)
        t.ShapeType = TemplatesShape.Rectangle
        t.SetFrame(Color.FromArgb(0, 0, 0, 0), 0)
        t.SetBackColor(Color.FromArgb(0, 0, 0, 0))
        t.SetImage("")
    End Sub

    ''' <summary>
    ''' Aligns selected user templates to the outermost edge among them: the smallest Left for
    ''' Lefts, the largest right edge for Rights, the smallest Top for Tops and the largest bottom
    ''' for Bottoms. The ±10000 starting values are replaced by the first selected element. With
    ''' selected spans 30 to 80 and 50 to 70, Lefts gives x = 30 and Rights gives x = 80. Any other
    ''' alignment passes x = 0 and y = 0.
    ''' </summary>
    Public Sub TemplatesAlign(ByVal a As TemplatesAlignment)
        If flagBasicMode Then Exit Sub

        Dim i As Integer
        Dim t As PageSimpleControl = templateSet(0)
        Dim x, y As Single
        Select Case a
            Case TemplatesAlignment.Rights
                x = -10000
            Case TemplatesAlignment.Lefts
                x = 10000
            Case TemplatesAlignment.Tops
                y = 10000
            Case TemplatesAlignment.Bottoms
                y = -10000
        End Select

        Dim p As PageSimpleControl
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                Select Case a
                    Case TemplatesAlignment.Rights
                        If p.Left + p.Width > x Then x = p.Left + p.Width
                    Case TemplatesAlignment.Lefts
                        If p.Left < x Then x = p.Left
                    Case TemplatesAlignment.Tops
                        If p.Top < y Then y = p.Top
                    Case TemplatesAlignment.Bottoms
                        If p.Top + p.Height > y Then y = p.Top + p.Height
                End Select
            End If
        Next


        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                Call p.TemplateAlign(a, x, y)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Aligns selected templates, plus the one whose Index equals index, to the page itself. Rights
    ''' uses albumWidth and Centers half of it; Bottoms uses albumHeight and Middles half of it;
    ''' Midst uses both centres. With albumWidth 200, Centers passes x = 100.
    ''' </summary>
    Public Sub TemplatesPageAlign(ByVal index As Integer, ByVal a As TemplatesAlignment)
        If flagBasicMode Then Exit Sub
        Dim i As Integer
        Dim x As Single = 0
        Dim y As Single = 0
        Select Case a
            Case TemplatesAlignment.Rights
                x = albumWidth
            Case TemplatesAlignment.Centers
                x = albumWidth / 2
            Case TemplatesAlignment.Lefts
                x = 0
            Case TemplatesAlignment.Tops
                y = 0
            Case TemplatesAlignment.Middles
                y = albumHeight / 2
            Case TemplatesAlignment.Bottoms
                y = albumHeight
            Case TemplatesAlignment.Midst
                x = albumWidth / 2
                y = albumHeight / 2
        End Select

        Dim p As PageSimpleControl
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected OrElse p.Index = index Then
                Call p.TemplateAlign(a, x, y)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Works like TemplatesPageAlign but aligns against the movement limits, so horizontal targets
    ''' span two pages. On an inner right page with albumWidth 200, the limits are -200 and 200, so
    ''' Centers passes x = 0, this page's own left edge.
    ''' </summary>
    Public Sub TemplatesCenterfoldAlign(ByVal index As Integer, ByVal a As TemplatesAlignment)
        If flagBasicMode Then Exit Sub
        Dim i As Integer
        Dim x As Single = 0
        Dim y As Single = 0
        Select Case a
            Case TemplatesAlignment.Rights
                x = rightLimit
            Case TemplatesAlignment.Centers
                x = (leftLimit + rightLimit) / 2
            Case TemplatesAlignment.Lefts
                x = leftLimit
            Case TemplatesAlignment.Tops
                y = 0
            Case TemplatesAlignment.Middles
                y = albumHeight / 2
            Case TemplatesAlignment.Bottoms
                y = albumHeight
            Case TemplatesAlignment.Midst
                x = (leftLimit + rightLimit) / 2
                y = albumHeight / 2
        End Select

        Dim p As PageSimpleControl
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected OrElse p.Index = index Then
                Call p.TemplateAlign(a, x, y)
            End If
        Next


    End Sub


    ''' <summary>
    ''' Gives selected templates, plus the one at index, the largest width, height or both found
    ''' among them. Fill instead uses the page size, stopping at the first matching element, and
    ''' first aligns those templates to the page's left and top edges. If nothing matches, x and y
    ''' stay 0.
    ''' </summary>
    Public Sub TemplatesMakeSameSize(ByVal index As Integer, ByVal a As TemplatesMakeSameSize)
        If flagBasicMode Then Exit Sub
        Dim i As Integer
        Dim x As Single = 0
        Dim y As Single = 0
        Dim p As PageSimpleControl
        For i = 1 To templateCount
            p = Me.templateSet(i)
            If p.IsSelected OrElse p.Index = index Then
                Select Case a
                    Case WelmeLix.TemplatesMakeSameSize.Width
                        If p.Width > x Then x = p.Width
                    Case WelmeLix.TemplatesMakeSameSize.Height
                        If p.Height > y Then y = p.Height
                    Case WelmeLix.TemplatesMakeSameSize.Both
                        If p.Width > x Then x = p.Width
                        If p.Height > y Then y = p.Height
                    Case WelmeLix.TemplatesMakeSameSize.Fill
                        x = Me.GetAlbumWidth
                        y = Me.GetAlbumHeight
                        Exit For
                End Select
            End If
        Next

        If a = WelmeLix.TemplatesMakeSameSize.Fill Then
            TemplatesPageAlign(index, TemplatesAlignment.Lefts)
            TemplatesPageAlign(index, TemplatesAlignment.Tops)
        End If

        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected OrElse p.Index = index Then
                Call p.TemplateMakeSameSize(a, x, y)
            End If
        Next


    End Sub


    ''' <summary>
    ''' Redistributes selected templates from left to right by position. Equal keeps the first in
    ''' place and puts each next one at the previous right edge plus one common gap. Increase and
    ''' Decrease widen or narrow that gap by 2 and nudge the first element 2 left or right, and
    ''' Remove makes them abut. At least one template must be selected; with only one, only the
    ''' first-element nudge has an effect.
    ''' </summary>
    Public Sub TemplatesHorizontalSpacing(ByVal a As TemplatesSpacing)
        If flagBasicMode Then Exit Sub
        Dim x_start, x_end As Single
        Dim ws As Single
        Dim i, x_i As Integer
        Dim x_tool As Single
        Dim keyX As Single
        ' Create Sorted list X position
        Dim x_index As New SortedList
        ws = 0
        For i = 1 To templateCount
            Dim t As PageSimpleControl = templateSet(i)
            If t.IsSelected() Then
                keyX = t.Left
                ' Equal Left positions get their keys nudged by 0.01, so every selected template
                ' gets its own entry in the sorted list.
                Do While x_index.ContainsKey(keyX)
                    keyX = Convert.ToSingle(keyX) + 0.01
                Loop
                x_index.Add(keyX, t.Index)

                ws = ws + t.Width
            End If
        Next
        x_index.TrimToSize()

        Select Case a
            Case TemplatesSpacing.Equal
                x_i = x_index.GetByIndex(0)
                Dim p As PageSimpleControl = templateSet(x_i)
                x_start = p.Left
                x_i = x_index.GetByIndex(x_index.Count - 1)
                p = templateSet(x_i)
                x_end = p.Left + p.Width
                ' The common gap is the free space divided by the number of gaps. Three templates
                ' 20 wide at Left 0, 30 and 100 span 0 to 120 with ws 60, so the gap is (120 - 0 -
                ' 60) / 2 = 30; the middle one moves to 50 and the last stays at 100.
                x_tool = (x_end - x_start - ws) / (x_index.Count - 1)
                ' Overlapping selections give negative free space, which is clamped to a gap of 0.
                If x_tool <= 0 Then x_tool = 0

                x_i = x_index.GetByIndex(0)
                p = templateSet(x_i)
                x_start = p.Left + p.Width


            Case TemplatesSpacing.Increase
                x_i = x_index.GetByIndex(0)
                Dim p As PageSimpleControl = templateSet(x_i)
                x_start = p.Left
                x_i = x_index.GetByIndex(x_index.Count - 1)
                p = templateSet(x_i)
                x_end = p.Left + p.Width
                x_tool = (x_end - x_start - ws) / (x_index.Count - 1)
                If x_tool <= 0 Then x_tool = 0
                ' Because the gap is clamped before the 2 is added, Increase always yields a gap
                ' of at least 2.
                x_tool = x_tool + 2

                x_i = x_index.GetByIndex(0)
                p = templateSet(x_i)
                p.TemplatesHorizontalSpacing(a, p.Left - 2)
                x_start = p.Left + p.Width

            Case TemplatesSpacing.Decrease
                x_i = x_index.GetByIndex(0)
                Dim p As PageSimpleControl = templateSet(x_i)
                x_start = p.Left
                x_i = x_index.GetByIndex(x_index.Count - 1)
                p = templateSet(x_i)
                x_end = p.Left + p.Width
                x_tool = (x_end - x_start - ws) / (x_index.Count - 1)
                If x_tool <= 0 Then x_tool = 0
                ' Decrease can go below 0, so templates that already abut are pulled 2 units into
                ' overlap.
                x_tool = x_tool - 2

                x_i = x_index.GetByIndex(0)
                p = templateSet(x_i)
                p.TemplatesHorizontalSpacing(a, p.Left + 2)
                x_start = p.Left + p.Width
            Case TemplatesSpacing.Remove
                x_tool = 0
                x_i = x_index.GetByIndex(0)
                Dim p As PageSimpleControl = templateSet(x_i)
                x_start = p.Left + p.Width
        End Select
        ' x_start is read back from the moved element each time, so each placement builds on where
        ' the previous element actually ended.
        For i = 1 To x_index.Count - 1
            x_i = x_index.GetByIndex(i)
            Dim p As PageSimpleControl = templateSet(x_i)
            p.TemplatesHorizontalSpacing(a, x_start + x_tool)
            x_start = p.Left + p.Width
        Next
    End Sub

    ''' <summary>
    ''' Vertical counterpart of TemplatesHorizontalSpacing. It orders selected templates by Top and
    ''' works with heights, using the same gap rules and needing at least one selection.
    ''' </summary>
    Public Sub TemplatesVerticalSpacing(ByVal a As TemplatesSpacing)
        If flagBasicMode Then Exit Sub
        Dim y_start, y_end As Single
        Dim hs As Single
        Dim i, y_i As Integer
        Dim y_tool As Single
        Dim keyY As Single
        ' Create Sorted list Y position
        Dim y_index As New SortedList
        hs = 0
        For i = 1 To templateCount
            Dim t As PageSimpleControl = templateSet(i)
            If t.IsSelected() Then

                keyY = t.Top
                ' Ties on Top are separated by 0.01, as in the horizontal case.
                Do While y_index.ContainsKey(keyY)
                    keyY = Convert.ToSingle(keyY) + 0.01
                Loop
                y_index.Add(keyY, t.Index)

                hs = hs + t.Height
            End If
        Next
        y_index.TrimToSize()

        Select Case a
            Case TemplatesSpacing.Equal
                y_i = y_index.GetByIndex(0)
                Dim p As PageSimpleControl = templateSet(y_i)
                y_start = p.Top
                y_i = y_index.GetByIndex(y_index.Count - 1)
                p = templateSet(y_i)
                y_end = p.Top + p.Height
                y_tool = (y_end - y_start - hs) / (y_index.Count - 1)
                If y_tool <= 0 Then y_tool = 0

                y_i = y_index.GetByIndex(0)
                p = templateSet(y_i)
                y_start = p.Top + p.Height

            Case TemplatesSpacing.Increase
                y_i = y_index.GetByIndex(0)
                Dim p As PageSimpleControl = templateSet(y_i)
                y_start = p.Top
                y_i = y_index.GetByIndex(y_index.Count - 1)
                p = templateSet(y_i)
                y_end = p.Top + p.Height
                y_tool = (y_end - y_start - hs) / (y_index.Count - 1)
                If y_tool <= 0 Then y_tool = 0
                y_tool = y_tool + 2

                y_i = y_index.GetByIndex(0)
                p = templateSet(y_i)
                p.TemplatesVerticalSpacing(a, p.Top - 2)
                y_start = p.Top + p.Height

            Case TemplatesSpacing.Decrease
                y_i = y_index.GetByIndex(0)
                Dim p As PageSimpleControl = templateSet(y_i)
                y_start = p.Top
                y_i = y_index.GetByIndex(y_index.Count - 1)
                p = templateSet(y_i)
                y_end = p.Top + p.Height
                y_tool = (y_end - y_start - hs) / (y_index.Count - 1)
                If y_tool <= 0 Then y_tool = 0
                y_tool = y_tool - 2

                y_i = y_index.GetByIndex(0)
                p = templateSet(y_i)
                p.TemplatesVerticalSpacing(a, p.Top + 2)
                y_start = p.Top + p.Height
            Case TemplatesSpacing.Remove
                y_tool = 0
                y_i = y_index.GetByIndex(0)
                Dim p As PageSimpleControl = templateSet(y_i)
                y_start = p.Top + p.Height
        End Select
        For i = 1 To y_index.Count - 1
            y_i = y_index.GetByIndex(i)
            Dim p As PageSimpleControl = templateSet(y_i)
            p.TemplatesVerticalSpacing(a, y_start + y_tool)
            y_start = p.Top + p.Height
        Next
    End Sub

    ''' <summary>
    ''' Applies to selected user templates only, and not at all in basic mode.
    ''' </summary>
    Public Sub SetLockType(ByVal lockType As TemplatesLock)
        If flagBasicMode Then Exit Sub
        Dim i As Integer
        Dim p As PageSimpleControl
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then Call p.SetLockType(lockType)
        Next
    End Sub

    Public Sub SetLockProportionType(ByVal lockProportionType As TemplatesLockProportion)
        If flagBasicMode Then Exit Sub
        Dim i As Integer
        Dim p As PageSimpleControl
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then Call p.SetLockProportionType(lockProportionType)
        Next
    End Sub

    ''' <summary>
    ''' Passes the ratio pair to selected user templates; nothing happens in basic mode.
    ''' </summary>
    Public Sub TemplateProportion(ByVal py As Single, ByVal px As Single)

        'py and px are in ratio
        If flagBasicMode Then Exit Sub
        Dim i As Integer
        Dim p As PageSimpleControl
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then Call p.TemplateProportion(py, px)
        Next
    End Sub

    ''' <summary>
    ''' Late-bound property assignment on each selected user template; the background, foreground
    ''' frames and text boxes are skipped. SetFrameSize and SetFrameColor below follow the same
    ''' pattern.
    ''' </summary>
    Public Sub SetShapeType(ByVal s As TemplatesShape)
        Dim t As Object
        Dim i As Integer
        For i = 1 To templateCount
            t = templateSet(i)
            If t.IsSelected Then
                t.ShapeType = s
            End If
        Next
    End Sub
    Public Sub SetFrameSize(ByVal s As Integer)
        Dim t As Object
        Dim i As Integer
        For i = 1 To templateCount
            t = templateSet(i)
            If t.IsSelected Then
                t.FrameSize = s
            End If
        Next
    End Sub

    Public Sub SetFrameColor(ByVal c As Color)
        Dim t As Object
        Dim i As Integer
        For i = 1 To templateCount
            t = templateSet(i)
            If t.IsSelected Then
                t.FrameColor = c
            End If
        Next

    End Sub

    ''' <summary>
    ''' Unlike most setters, this one includes the background at key 0 when it is selected, as well
    ''' as selected foreground frames.
    ''' </summary>
    Public Sub SetEffectType(ByVal e As Integer)
        Dim i As Integer
        Dim t As TemplateControl
        For i = 0 To templateCount
            t = templateSet(i)
            If t.IsSelected Then
                t.SetEffectsType(e)
            End If
        Next
        For i = 1 To templateForegroundCount
            t = templateForegroundSet(i)
            If t.IsSelected Then
                t.SetEffectsType(e)
            End If
        Next
    End Sub
    ''' <summary>
    ''' An index of -1 affects only selected user templates, because no key equals -1. Any other
    ''' index also affects the template at that key even if unselected, with index 0 meaning the
    ''' background, plus selected foreground frames. Both branches pass True where SetPageData
    ''' passes False.
    ''' </summary>
    Public Sub SetImageView(ByVal index As Integer, ByVal s As TemplatesImageView)
        Dim i As Integer
        Dim t As TemplateControl

        If index = -1 Then
            For i = 1 To templateCount
                t = templateSet(i)
                If i = index OrElse t.IsSelected Then
                    t.SetImageView(s, True)
                End If

            Next

        Else
            For i = 0 To templateCount
                t = templateSet(i)
                If i = index OrElse t.IsSelected Then
                    t.SetImageView(s, True)
                End If

            Next
            For i = 1 To templateForegroundCount
                t = templateForegroundSet(i)
                If t.IsSelected Then
                    t.SetImageView(s, True)
                End If

            Next

        End If
    End Sub

    ''' <summary>
    ''' An index of 0 applies the shadow to every template, background included, regardless of
    ''' selection. Any other value applies it to selected templates, including a selected
    ''' background, and to selected text boxes. Foreground frames are never changed here.
    ''' </summary>
    Public Sub SetShadowType(ByVal index As Integer, ByVal shadowType As TemplatesShadow)


        Dim t As Object
        Dim i As Integer
        If index = 0 Then
            For i = 0 To templateCount
                t = templateSet(i)
                t.SetShadowType(shadowType)

            Next
        Else
            For i = 0 To templateCount
                t = templateSet(i)
                If t.IsSelected Then
                    t.SetShadowType(shadowType)
                End If

            Next
            For i = 1 To templateTextCount
                t = templateTextSet(i)
                If t.IsSelected Then
                    t.SetShadowType(shadowType)
                End If

            Next

        End If

    End Sub
    ''' <summary>
    ''' Changes selected user templates and text boxes only.
    ''' </summary>
    Public Sub SetShadowColor(ByVal c As Color)
        Dim t As Object
        Dim i As Integer
        For i = 1 To templateCount
            t = templateSet(i)
            If t.IsSelected Then
                t.SetShadowColor(c)
            End If
        Next
        For i = 1 To templateTextCount
            t = templateTextSet(i)
            If t.IsSelected Then
                t.SetShadowColor(c)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Index 0 sets the glow on every template, background included. Any other value sets it on the
    ''' template whose Index equals index and on selected user templates, while a selected
    ''' background is skipped.
    ''' </summary>
    Public Sub SetGlowColor(ByVal index As Integer, ByVal c As Color)

        Dim t As TemplateControl
        Dim i As Integer
        If index = 0 Then ' Background
            For i = 0 To templateCount

                t = templateSet(i)
                t.SetGlowColor(c)

            Next

        Else

            For i = 0 To templateCount

                t = templateSet(i)
                If t.Index = index OrElse (t.Index <> 0 AndAlso t.IsSelected) Then
                    t.SetGlowColor(c)
                End If

            Next
        End If


    End Sub
    ''' <summary>
    ''' An index of -1 changes selected user templates and selected foreground frames. Any other
    ''' index changes the template whose Index matches, plus selected user templates; the background
    ''' changes only when index is 0. It also changes every foreground frame that is selected or
    ''' whose own Index matches, so index 2 reaches both template 2 and foreground frame 2.
    ''' </summary>
    Public Sub Set3D(ByVal index As Integer, ByVal flag As Boolean)
        Dim t As TemplateControl
        Dim i As Integer
        If index = -1 Then
            For i = 1 To templateCount
                t = templateSet(i)
                If t.IsSelected Then t.Set3D(flag)
            Next
            For i = 1 To templateForegroundCount
                t = templateForegroundSet(i)
                If t.IsSelected() Then t.Set3D(flag)
            Next
        Else
            For i = 0 To templateCount
                t = templateSet(i)
                If t.Index = index OrElse (t.Index <> 0 AndAlso t.IsSelected) Then t.Set3D(flag)
            Next
            For i = 1 To templateForegroundCount
                t = templateForegroundSet(i)
                If t.Index = index OrElse t.IsSelected() Then t.Set3D(flag)
            Next
        End If
    End Sub
    ''' <summary>
    ''' With -1, every selected element in all three tables changes, a selected background included.
    ''' Otherwise the template at index, selected user templates, and selected text boxes and
    ''' foreground frames change.
    ''' </summary>
    Public Sub SetSuperGloss(ByVal index As Integer, ByVal flag As Boolean)
        Dim t As PageSimpleControl
        Dim i As Integer
        If index = -1 Then
            For i = 0 To templateCount
                t = templateSet(i)
                If t.IsSelected Then t.SetSuperGloss(flag)
            Next
            For i = 1 To templateTextCount
                t = templateTextSet(i)
                If t.IsSelected Then t.SetSuperGloss(flag)
            Next
            For i = 1 To templateForegroundCount
                t = templateForegroundSet(i)
                If t.IsSelected Then t.SetSuperGloss(flag)
            Next
        Else
            For i = 0 To templateCount
                t = templateSet(i)
                If t.Index = index OrElse (t.Index <> 0 AndAlso t.IsSelected) Then t.SetSuperGloss(flag)
            Next
            For i = 1 To templateTextCount
                t = templateTextSet(i)
                If t.IsSelected() Then t.SetSuperGloss(flag)
            Next
            For i = 1 To templateForegroundCount
                t = templateForegroundSet(i)
                If t.IsSelected() Then t.SetSuperGloss(flag)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Changes selected user templates only; the background's frame is set through Clear or
    ''' SetPageData.
    ''' </summary>
    Public Sub SetFrame(ByVal c As Color, ByVal s As Integer)
        Dim t As TemplateControl

        Dim i As Integer
        For i = 1 To templateCount
            t = templateSet(i)
            If t.IsSelected Then
                t.SetFrame(c, s)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Passes the whole TextProperty to each selected text box.
    ''' </summary>
    Public Sub SetTextSettings(ByVal _TextDataSet As TextProperty)

        Dim t As Object
        Dim i As Integer
        For i = 1 To templateTextCount
            t = templateTextSet(i)
            If t.IsSelected Then
                t.SetTextSettings(_TextDataSet)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rotates selected templates and text boxes by the same angle; basic mode blocks it.
    ''' </summary>
    Public Sub RotateTemplate(ByVal angle As Single)
        If flagBasicMode Then Exit Sub
        Dim p As Object
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.RotateTemplate(angle)
            End If
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.IsSelected Then
                p.RotateTemplate(angle)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Passes the three points unchanged to each selected template and text box; unlike
    ''' RotateTemplate, it does not check flagBasicMode.
    ''' </summary>
    Public Sub RotateTemplateManual(ByVal pA As Point, ByVal pB As Point, ByVal pC As Point, ByVal step45 As Boolean)
        ' a,b fixed points, C - moveable point 
        ' AB angle known before 
        ' ACB angle - define
        ' BC angle - angle A + angle of AB  
        Dim p As Object
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.RotateTemplateManual(pA, pB, pC, step45)
            End If
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.IsSelected Then
                p.RotateTemplateManual(pA, pB, pC, step45)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Flips selected user templates only.
    ''' </summary>
    Public Sub FlipImage(ByVal f As TemplatesImageFlip)
        Dim p As TemplateControl
        Dim i As Integer

        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.SetFlip(f)
            End If
        Next


    End Sub

    ''' <summary>
    ''' For each selected template with an image, builds the full-size path by removing the
    ''' "LOWRES\" segment at the position LastIndexOf returns. It crops that file with
    ''' ImageFunctions.AutoTemplateCrop, passing the template's data and 10, then points the
    ''' template at the LOWRES sibling of the first saved path. "Photos\LOWRES\a.jpg" is cropped
    ''' from "Photos\a.jpg", and a saved "Out\a.jpg" is shown as "Out\LOWRES\a.jpg". Each selected
    ''' file name is expected to contain "LOWRES\".
    ''' </summary>
    Public Sub SelectedCrop()

        Dim p As TemplateControl
        Dim i As Integer
        Dim f As String
        Dim s As String

        For i = 1 To templateCount
            p = templateSet(i)
            f = p.FileName
            If p.IsSelected AndAlso f.Length > 0 Then
                Dim t As TemplateProperty
                Dim s1 As String
                s1 = f.Remove(LastIndexOf(f, "LOWRES\"), "LOWRES\".Length)
                t = p.GetTemplateData()
                ImageFunctions.AutoTemplateCrop(s1, t, 10)
                s = ImageFunctions.SavePathArray(0)
                s = Path.GetDirectoryName(s) & "\LOWRES\" & Path.GetFileName(s)
                p.SetImage(s)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Applies Undo to each selected user template in key order; SelectedRedo below does the same
    ''' with Redo.
    ''' </summary>
    Public Sub SelectedUndo()
        Dim p As TemplateControl
        Dim i As Integer

        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.Undo()
            End If
        Next


    End Sub
    Public Sub SelectedRedo()
        Dim p As TemplateControl
        Dim i As Integer

        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                p.Redo()
            End If
        Next


    End Sub
    ''' <summary>
    ''' Applies one z-order step to each selected template in ascending key order. After
    ''' BringForward the moved element sits at i + 1, so i is advanced past it; otherwise the loop
    ''' would meet it again and push it up repeatedly. With count 4 and key 2 selected, the element
    ''' ends at key 3.
    ''' </summary>
    Public Sub SelectedZOrder(ByVal z As PageControl.pageOrder)
        If templateCount < 2 Then Exit Sub
        Dim p As TemplateControl
        Dim i As Integer

        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsSelected Then
                _ZOrder(i, z)
                If z = pageOrder.BringForward Then i += 1
            End If
        Next


    End Sub

    ''' <summary>
    ''' Counts vertical and other frames and lists their file names in key order. It takes every
    ''' foreground frame when any exists and otherwise every user template, without checking
    ''' selection. vert and horiz are reset to 0 first.
    ''' </summary>
    Public Function GetSelectedProportion(ByRef vert As Integer, ByRef horiz As Integer) As ArrayList
        Dim p As TemplateControl
        Dim i As Integer
        Dim a As ArrayList = New ArrayList
        vert = 0
        horiz = 0
        If Me.IsForeground() Then
            For i = 1 To templateForegroundCount
                p = templateForegroundSet(i)
                If p.IsVertical Then
                    vert = vert + 1
                Else
                    horiz = horiz + 1
                End If
                a.Add(p.FileName)
            Next
        Else
            For i = 1 To templateCount
                p = templateSet(i)
                If p.IsVertical Then
                    vert = vert + 1
                Else
                    horiz = horiz + 1
                End If
                a.Add(p.FileName)
            Next

        End If
        Return a
    End Function


    ''' <summary>
    ''' Double width is read from the background itself: it counts as double when its Width exceeds
    ''' albumWidth. With albumWidth 200, the setter writes 400 for True and 200 for False, and the
    ''' getter then returns True only for the 400.
    ''' </summary>
    Public Property DoubleBackground() As Boolean
        Get

            Return templateSet(0).Width > albumWidth
        End Get
        Set(ByVal value As Boolean)
            If value Then
                templateSet(0).Width = albumWidth * 2
            Else

                templateSet(0).Width = albumWidth
            End If
        End Set
    End Property

    ''' <summary>
    ''' A hidden foreground is deleted for good; a visible one is kept.
    ''' </summary>
    Public Sub SetForeground()
        If Not isForegroundVisible Then DeleteForegroundTemplates()

    End Sub

    Public Sub SetForegroundVisible()
        isForegroundVisible = Not isForegroundVisible
    End Sub
    Public Function GetForegroundVisible() As Boolean
        Return isForegroundVisible
    End Function

    ''' <summary>
    ''' True whenever foreground frames exist, whether or not they are visible.
    ''' </summary>
    Public Function IsForeground() As Boolean
        Return templateForegroundCount > 0
    End Function

    ''' <summary>
    ''' Only the last foreground frame's width is compared with the page width.
    ''' </summary>
    Public Function IsDoubleForeground() As Boolean

        Return templateForegroundCount > 0 AndAlso isForegroundVisible AndAlso templateForegroundSet(templateForegroundCount).Width > albumWidth

    End Function

    ''' <summary>
    ''' True as soon as any user template or text box starts left of 0 or ends right of albumWidth;
    ''' with albumWidth 200, a frame at Left 150 with Width 80 counts. The background and foreground
    ''' frames are not checked.
    ''' </summary>
    Public Function IsDoubleTemplates() As Boolean
        Dim p As Object
        Dim i As Integer
        For i = 1 To templateCount
            p = templateSet(i)
            If p.Left < 0 OrElse (p.Left + p.Width) > albumWidth Then Return True
        Next
        For i = 1 To templateTextCount
            p = templateTextSet(i)
            If p.Left < 0 OrElse (p.Left + p.Width) > albumWidth Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Replaces both caller lists with new ones and sorts every user template's file name by
    ''' IsVertical, ignoring selection.
    ''' </summary>
    Public Sub GetImages(ByRef vert As List(Of String), ByRef horiz As List(Of String))
        Dim p As TemplateControl
        Dim i As Integer
        vert = New List(Of String)
        horiz = New List(Of String)
        For i = 1 To templateCount
            p = templateSet(i)
            If p.IsVertical Then
                vert.Add(p.FileName)
            Else
                horiz.Add(p.FileName)
            End If
        Next

    End Sub

    Public Sub SetBackgroundDesigner(ByVal c As Color)
        Dim t As TemplateControl = templateSet(0)
        t.SetBackColor(c)
    End Sub

    ''' <summary>
    ''' Applies the frame to every user template regardless of selection; SetShadowDesigner below
    ''' does the same for shadow type and always sets the shadow colour to black.
    ''' </summary>
    Public Sub SetFrameDesigner(ByVal c As Color, ByVal s As Single)
        Dim t As Object
        Dim i As Integer
        For i = 1 To templateCount
            t = templateSet(i)

            t.SetFrame(c, s)
        Next
    End Sub

    Public Sub SetShadowDesigner(ByVal shadowType As TemplatesShadow)
        Dim t As Object
        Dim i As Integer
        For i = 1 To templateCount
            t = templateSet(i)

            t.SetShadowType(shadowType)
            t.SetShadowColor(Color.Black)

        Next
    End Sub

    ''' <summary>
    ''' Setting the index derives the movement limits and reloads the backdrop, so PageType,
    ''' PageCount and the page size should already be in place. Pages 1 and m_pageCount are limited
    ''' to 0 to albumWidth. Inner right pages get -albumWidth to albumWidth, and inner left pages 0
    ''' to 2 * albumWidth. The new index is then copied into every element.
    ''' </summary>
    Public Property PageIndex() As Integer
        Get
            Return m_pageIndex
        End Get
        Set(ByVal index As Integer)

            Dim i As Integer

            ' Change pageIndex
            m_pageIndex = index
            If PageType = PageSideType.Right Then
                If m_pageIndex = 1 OrElse m_pageIndex = m_pageCount Then
                    leftLimit = 0
                    rightLimit = albumWidth
                Else
                    leftLimit = -albumWidth
                    rightLimit = albumWidth
                End If
            ElseIf PageType = PageSideType.Left Then
                If m_pageIndex = 1 OrElse m_pageIndex = m_pageCount Then
                    leftLimit = 0
                    rightLimit = albumWidth
                Else
                    leftLimit = 0
                    rightLimit = 2 * albumWidth
                End If
            End If

            ' change template pages index
            For i = 0 To templateCount
                templateSet(i).PageIndex = m_pageIndex
            Next
            For i = 1 To templateForegroundCount
                templateForegroundSet(i).PageIndex = m_pageIndex
            Next
            For i = 1 To templateTextCount
                templateTextSet(i).PageIndex = m_pageIndex
            Next
            ' With transparency on, pages 2 and m_pageCount - 1 get the transparent backdrop, so
            ' with 10 pages that is pages 2 and 9; every other page gets the opaque one.
            If albumTransPage Then
                If (m_pageIndex = 2 OrElse m_pageIndex = m_pageCount - 1) Then
                    Me.RefreshPageTransparent(True)
                Else
                    RefreshPageTransparent(False)
                End If
            Else
                RefreshPageTransparent(False)
            End If

        End Set
    End Property
    ''' <summary>
    ''' Plain store with no refresh; assign it before PageIndex, whose setter reads it.
    ''' </summary>
    Public Property PageCount() As Integer
        Get
            Return m_pageCount
        End Get
        Set(ByVal count As Integer)
            m_pageCount = count
        End Set
    End Property
End Class
