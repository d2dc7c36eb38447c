' Shows a horizontal, scrollable strip of Img thumbnails whose order in the buttons list matches
' their order on screen. LoadThumbBackgrounds fills the strip from the JPEG page backgrounds in a
' folder and pairs each thumbnail with page data. LoadForegrounds instead rebuilds it from .frg
' files. RefreshTemplates and RefreshTemplatesByAlbumOption re-lay the same thumbnails for the
' current album option, and the flag field keeps the two from nesting. Shift with a left drag, or
' the Shift context menu, raises ThumbChangePages to ask the host to swap pages. Option Compare
' Text makes string comparisons with = case-insensitive, including caption and file-name matches.
Option Compare Text

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.IO

Partial Public Class ImageLst

    Dim m_buttonColor As Color = Color.Silver
    ''' <summary>
    ''' Img thumbnails in display order. Layout, drag hit-testing and the context menu all rely on
    ''' index 0 and the last index being the two end thumbnails.
    ''' </summary>
    Protected buttons As New ArrayList
    ''' <summary>
    ''' Drag state: the caption under the pointer and where the marker was last drawn. -1 means no
    ''' marker yet, so the next move always draws one. MouseUp resets both values.
    ''' </summary>
    Private xIndexLast As String = ""
    Private xLeftLast As Integer = -1
    ''' <summary>
    ''' These hold the counts last passed to RefreshTemplates. RefreshTemplatesByAlbumOption reuses
    ''' them, and IsUpdatedVertAndHorizCount compares against them.
    ''' </summary>
    Private _vertSelectImage As Integer
    Private _horizSelectImage As Integer
    ''' <summary>
    ''' Guards against re-entering a layout pass, because Application.DoEvents inside a pass can run
    ''' further UI events.
    ''' </summary>
    Private flag As Boolean

    Public Event ThumbMouseDown(ByVal page As Integer)
    Public Event ThumbChangePages(ByVal page1 As String, ByVal page2 As String, ByVal isMove As Boolean)
    Public category As String = ""
    Public o As Img = Nothing
    Private pathFiles As String = ""

    Public Sub New()
        MyBase.New()

        ' This call is necessary for the Component Designer
        InitializeComponent()

        ' Add any initialization below InitializeComponent()
        AddHandler Img.RemoveForegroundEvent, AddressOf RemoveForeground
    End Sub

    Public Property ButtonColor() As Color
        Get
            Return Me.m_buttonColor
        End Get
        Set(ByVal Value As Color)
            Me.m_buttonColor = Value
        End Set
    End Property

    ReadOnly Property ButtonCount() As Integer
        Get
            Return buttons.Count
        End Get
    End Property

    Public Function IsUpdatedVertAndHorizCount(ByVal vertSelect As Integer, ByVal horizSelect As Integer) As Boolean
        Return _vertSelectImage = vertSelect AndAlso _horizSelectImage = horizSelect
    End Function

    ''' <summary>
    ''' Wired to each thumbnail's ImgMouseUp event. Val reads the leading number of the caption, so
    ''' "12" gives page 12 and a non-numeric caption gives 0.
    ''' </summary>
    Private Sub ImgMouseDown(ByVal ImgIndex As Long, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim thumb As Img = sender

        RaiseEvent ThumbMouseDown(Val(thumb.GetCapation))
    End Sub


    ''' <summary>
    ''' Reuses the existing thumbnails, creates new ones for extra files and disposes any that are
    ''' left over, so the strip ends up with one thumbnail per JPEG.
    ''' </summary>
    Public Sub LoadThumbBackgrounds(ByVal path As String, ByRef pagesSet As Object, ByVal albDir As ProductDir)
        Dim xl As Integer
        Dim tFN As String
        Dim A As Integer
        Dim thumb As Img
        Dim w As Integer
        Dim isSpread As Boolean
        Dim dirFileList As New FileListBox
        Dim pForm As Control = Me.FindForm
        Dim myDlg As ProgressDialog

        ' An empty path returns at once, leaving the current thumbnails untouched.
        If path.Length = 0 Then Exit Sub

        myDlg = New ProgressDialog(pForm)

        If Not path.EndsWith("\") Then path += "\"
        Cursor = Cursors.AppStarting
        Application.DoEvents()
        w = 0

        'Pages
        A = 0
        xl = 0

        ' The FileListBox lists only the file names that match the pattern. This is why the
        ' directory is prefixed when tFN is built.
        dirFileList.Pattern = "*.jpg"
        dirFileList.Path = path

        ' Cancelling through the dialog stops the loop. Thumbnails past that point keep their
        ' previous file and page data.
        myDlg.InitProgress(dirFileList.Items.Count, TRE("Loading a Thumbnail No.") & ": ")
        For xl = 0 To dirFileList.Items.Count - 1
            If myDlg.IsExit Then Exit For
            myDlg.DoProgress()
            '//zariadenie na posledneho;
            isSpread = IIf(xl = 0 AndAlso xl = dirFileList.Items.Count - 1, False, True)
            tFN = path & "\" & dirFileList.Items(xl)
            myDlg.UpdateProgress(System.IO.Path.GetFileNameWithoutExtension(tFN))
            ' Thumbnails are 54 wide, or 108 for a spread, with a 2-pixel gap after each. Left
            ' adds AutoScrollPosition.X, which is zero or negative, so positions stay correct
            ' while scrolled. Two spreads that are not scrolled get Left 6 and 116.
            If xl >= buttons.Count Then

                'Nie je este zaregistrovane tlacitok
                thumb = New Img(tFN, buttons.Count, Me.Height - 24, 54 * IIf(isSpread, 2, 1))
                thumb.DblPage = isSpread
                thumb.Name = "Img" & buttons.Count
                thumb.Tag = Me.Tag
                thumb.Left = 6 + w + Me.AutoScrollPosition.X
                thumb.Top = 4
                thumb.SetCapation(System.IO.Path.GetFileNameWithoutExtension(tFN), False)
                thumb.Visible = True
                thumb.ContextMenuStrip = Me.CMPage
                AddHandler thumb.MouseMove, AddressOf ImageLst_MouseMove
                AddHandler thumb.MouseUp, AddressOf ImageLst_MouseUp
                AddHandler thumb.ImgMouseUp, AddressOf ImgMouseDown

                buttons.Add(thumb)
                Controls.Add(thumb)
                w = w + (thumb.Width + 2)
            Else

                thumb = buttons(xl)
                thumb.DblPage = isSpread
                thumb.FName = tFN
                thumb.Left = 6 + w + Me.AutoScrollPosition.X

                thumb.Width = IIf(thumb.DblPage, 108, 54)
                thumb.SetCapation(System.IO.Path.GetFileNameWithoutExtension(tFN), False)
                thumb.ContextMenuStrip = Me.CMPage
                w = w + (thumb.Width + 2)
            End If

            ' The page counter grows by 2 for a spread and by 1 for a single page. isSpread is
            ' False only when there is exactly one file. With three files the thumbnails get pages
            ' 1–2, 3–4 and 5–6.
            If isSpread Then
                A = A + 2
                ' For ProductDir.English the lower page number goes on the left. For any other
                ' value it goes on the right.
                If albDir = ProductDir.English Then
                    thumb.PageDataLeft = pagesSet.GetPageData(A - 1)
                    thumb.PageDataRight = pagesSet.GetPageData(A)
                Else
                    thumb.PageDataLeft = pagesSet.GetPageData(A)
                    thumb.PageDataRight = pagesSet.GetPageData(A - 1)
                End If
            Else
                A = A + 1
                thumb.PageData = pagesSet.GetPageData(A)
            End If
            Application.DoEvents()
        Next
        ' Each pass removes the current last thumbnail, and the counter only sets how many passes
        ' run. With 5 thumbnails and 3 files, two are removed. Disposing a control also takes it
        ' out of its parent.
        For xl = dirFileList.Items.Count To buttons.Count - 1
            buttons(buttons.Count - 1).Dispose()
            buttons.RemoveAt(buttons.Count - 1)
        Next
        myDlg.Dispose()
        myDlg = Nothing

        ' The two end thumbnails get no context menu, and the menu lists only the captions of the
        ' middle ones. This means neither end can be the source or the target of a swap.
        If buttons.Count > 0 Then buttons(0).ContextMenuStrip = Nothing
        If buttons.Count > 0 Then buttons(buttons.Count - 1).ContextMenuStrip = Nothing

        CMPage.Items.Clear()
        For xl = 1 To buttons.Count - 2
            CMPage.Items.Add(buttons(xl).GetCapation, Nothing, AddressOf OnClickContextMenu)
        Next
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' SourceControl is the thumbnail that was right-clicked, and GetCapation is called late-bound.
    ''' page1 is that thumbnail's caption and page2 is the caption of the chosen menu item.
    ''' </summary>
    Private Sub OnClickContextMenu(ByVal sender As Object, ByVal e As EventArgs)
        Dim selectMI As ToolStripMenuItem = sender
        Dim page1 As String = CObj(CMPage.SourceControl).GetCapation()
        Dim page2 As String = selectMI.Text

        RaiseEvent ThumbChangePages(page1, page2, False)
    End Sub

    Private Sub CMPage_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMPage.Opening

        ' The menu opens only while Shift is held and there are at least 4 thumbnails. The item
        ' for the source thumbnail is disabled so a page cannot be swapped with itself.
        e.Cancel = ModifierKeys <> Keys.Shift OrElse buttons.Count < 4
        If e.Cancel = False Then

            Dim i As Integer
            Dim capation As String = CObj(CMPage.SourceControl).GetCapation()

            For i = 0 To CMPage.Items.Count - 1
                If CMPage.Items.Item(i).Text = capation Then
                    CMPage.Items(i).Enabled = False
                Else
                    CMPage.Items(i).Enabled = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Always throws away every existing thumbnail, then loads each .frg file from each folder that
    ''' exists, in the order given.
    ''' </summary>
    Public Sub LoadForegrounds(ByVal dblPage As Boolean, ByVal ParamArray paths As String())
        Dim ScrollPos As Integer
        Dim PosY As Integer
        Dim A As Integer
        Dim numImgs As Integer
        Dim thumb As Img

        For Each oldThumb As Control In buttons
            oldThumb.Dispose()
        Next
        buttons.Clear()
        Controls.Clear()

        PosY = 4
        ScrollPos = 0

        For Each pathItem As String In paths
            If Not System.IO.Directory.Exists(pathItem) Then Continue For

            Dim pathFG As New FileListBox

            If Not pathItem.EndsWith("\") Then pathItem += "\"
            pathFG.Pattern = "*.frg"
            pathFG.Path = pathItem

            numImgs = pathFG.Items.Count
            ' An empty folder ends the whole method. Any later folders are not loaded, and the
            ' scroll-position and cursor reset at the end do not run.
            If numImgs = 0 Then Exit Sub

            Cursor = Cursors.AppStarting
            Application.DoEvents()
            Dim tFN As String
            For A = 0 To numImgs - 1
                tFN = pathFG.Items(A)

                If dblPage Then
                    thumb = New Img(pathItem & tFN, buttons.Count, Me.Height - 24, 108)
                Else
                    thumb = New Img(pathItem & tFN, buttons.Count, Me.Height - 24, 54)
                End If

                thumb.Top = 4

                thumb.DblPage = dblPage
                thumb.Name = "Img" & buttons.Count
                thumb.Tag = Me.Tag
                ' Thumbnails are created in every mode but shown only in Advanced mode. Hidden
                ' ones are not positioned.
                thumb.Visible = MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Advanced
                If thumb.Visible Then
                    ' No gap is added here: each Left is 6 plus the previous right edge. A first
                    ' thumbnail 54 wide ends at 60, so the second starts at 66.
                    thumb.Left = 6 + ScrollPos + Me.AutoScrollPosition.X
                    ScrollPos = thumb.Width + thumb.Left
                    ' If a thumbnail's right edge would reach 31767, it moves to Left 6 on a new
                    ' row, Height−20 lower. For example, Left 31700 plus width 108 gives 31808, so
                    ' the thumbnail wraps and ScrollPos becomes 114.
                    If ScrollPos >= 31767 Then
                        thumb.Left = 6
                        ScrollPos = thumb.Width + thumb.Left
                        PosY += Me.Height - 20
                    End If
                    thumb.Top = PosY
                End If

                buttons.Add(thumb)
                Controls.Add(thumb)

                ' Reads the .tml file with the same name as the .frg and takes its first page as
                ' the thumbnail's page data. If the read fails, the thumbnail stays in the strip
                ' with no page data.
                Try
                    Dim pageSet As New HT.HTPageSet()
                    pageSet.ForceForegroundType = True
                    Dim tmlPath As String = Path.ChangeExtension(pathItem & tFN, ".tml")

                    If pageSet.Load(tmlPath) = True Then
                        thumb.PageData = pageSet(1)
                    End If
                Catch ex As Exception

                End Try
            Next
            pathFG.Dispose()
            pathFG = Nothing
        Next

        Me.AutoScrollPosition = New Point(0, 0)
        Application.DoEvents()
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The counts are always stored. Only Basic mode re-lays the strip. The final reset of flag
    ''' also runs in other modes, which clears the guard for any pass that is still in progress.
    ''' </summary>
    Public Sub RefreshTemplates(ByVal vertSelectImage As Integer, ByVal horizSelectImage As Integer)
        _vertSelectImage = vertSelectImage
        _horizSelectImage = horizSelectImage

        If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
            If flag Then Exit Sub
            flag = True

            Application.DoEvents()
            Dim A As Integer
            Dim posX As Integer = 0
            Dim thumb As Img

            For A = 0 To buttons.Count - 1
                thumb = buttons(A)

                ' First pass: thumbnails that match the proportion are packed from the left with a
                ' PowderBlue background. All others are hidden.
                If thumb.IsMathProportion(vertSelectImage, horizSelectImage) Then
                    thumb.Left = 6 + posX + Me.AutoScrollPosition.X
                    thumb.Top = 4
                    thumb.BackgroundColor = Brushes.PowderBlue
                    thumb.Visible = True
                    posX = posX + (thumb.Width + 2)
                Else
                    thumb.Visible = False
                End If
            Next

            ' Second pass: only hidden thumbnails are checked, and those that match the total
            ' count are shown in Pink after the blue ones. A thumbnail that matches both therefore
            ' appears once, in blue.
            For A = 0 To buttons.Count - 1
                thumb = buttons(A)
                If thumb.Visible = False AndAlso thumb.IsMathCount(vertSelectImage + horizSelectImage) Then

                    thumb.Left = 6 + posX + Me.AutoScrollPosition.X
                    thumb.Top = 4
                    thumb.BackgroundColor = Brushes.Pink
                    thumb.Visible = True

                    posX = posX + (thumb.Width + 2)
                End If
            Next

            Me.AutoScrollPosition = New Point(0, 0)
        End If
        flag = False
    End Sub

    ''' <summary>
    ''' Basic mode hands off to RefreshTemplates with the stored counts. Advanced mode repeats the
    ''' LoadForegrounds layout, including its row wrapping. Any other option hides every thumbnail.
    ''' </summary>
    Public Sub RefreshTemplatesByAlbumOption()
        If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
            RefreshTemplates(_vertSelectImage, _horizSelectImage)
        Else
            If flag Then Exit Sub
            flag = True
            Application.DoEvents()
            Dim posX As Integer = 0
            Dim posY As Integer = 4
            Dim A As Integer
            Dim thumb As Img

            For A = 0 To buttons.Count - 1
                thumb = buttons(A)
                If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Advanced Then
                    thumb.Left = 6 + posX + Me.AutoScrollPosition.X
                    posX = thumb.Width + thumb.Left

                    If posX >= 31767 Then
                        thumb.Left = 6
                        posX = thumb.Width + thumb.Left
                        posY += Me.Height - 20
                    End If

                    thumb.Top = posY
                End If
                thumb.Visible = (MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Advanced)
            Next
            Me.AutoScrollPosition = New Point(0, 0)
            flag = False
        End If
    End Sub

    Public Sub RemoveAll()
        If buttons.Count = 0 Then Exit Sub
        Cursor = Cursors.AppStarting
        ' Controls is cleared before the thumbnails are disposed, and buttons is emptied last so
        ' no disposed control stays listed.
        Controls.Clear()
        For Each oldThumb As Control In buttons
            oldThumb.Dispose()
        Next
        buttons.Clear()
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Handles moves over the strip and over each thumbnail. The pointer is converted to the
    ''' strip's own client coordinates, so hit-testing works whichever control sent the event.
    ''' </summary>
    Private Sub ImageLst_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If ModifierKeys = Keys.Shift AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            If buttons.Count < 4 Then
                Me.Cursor = Cursors.Arrow
            Else
                If Not o Is Nothing Then
                    ' When o is set and its ImgIndex is below 1 or above Count−1, the drag shows
                    ' the arrow cursor and draws nothing.
                    If o.ImgIndex < 1 OrElse
                    o.ImgIndex > buttons.Count - 1 Then
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                End If

                Me.Cursor = Cursors.SizeWE

                Dim A As Integer
                Dim thumb As Img
                Dim x As Integer = Me.PointToClient(Control.MousePosition).X
                Dim newLeft As Integer = -1
                ' The search starts at index 1. The extra 3 pixels cover the 2-pixel gap, so the
                ' pointer is never between targets. If nothing matches, thumb is left on the last
                ' thumbnail, so its caption is stored while newLeft stays -1.
                For A = 1 To buttons.Count - 1
                    thumb = buttons.Item(A)
                    If (x >= thumb.Left) AndAlso (x < (thumb.Left + thumb.Width) + 3) Then
                        newLeft = thumb.Left
                        Exit For
                    End If
                Next
                xIndexLast = thumb.GetCapation()
                ' The strip is redrawn only when the marker moves. Refresh erases the old line,
                ' then a 2-pixel cyan line is drawn just left of the target thumbnail.
                ' CreateGraphics drawing is not kept, so the next Refresh removes it.
                If xLeftLast = newLeft Then Exit Sub
                xLeftLast = newLeft

                Me.Refresh()
                Dim graph As System.Drawing.Graphics = Me.CreateGraphics()

                Using markerPen As New Pen(Color.Cyan, 2)
                    graph.DrawLine(markerPen, newLeft - 1, buttons(0).Top - 2, newLeft - 1, buttons(0).Top + buttons(0).Height + 2)
                End Using
                graph.Dispose()
                graph = Nothing
            End If
        Else
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' On a Shift left release, asks for a move using the caption last stored under the pointer and
    ''' o's caption. Clearing the drag state afterwards makes the next drag draw its marker again.
    ''' </summary>
    Private Sub ImageLst_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If o Is Nothing Then Exit Sub

        If ModifierKeys = Keys.Shift AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            RaiseEvent ThumbChangePages(xIndexLast, o.GetCapation(), True)
        End If

        xIndexLast = ""
        xLeftLast = -1
        Refresh()
        o = Nothing
    End Sub

    Private Sub ImageLst_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles MyBase.Scroll

    End Sub

    ''' <summary>
    ''' Matches on the full file path, without regard to case. Deletes the .frg and .tml copies in
    ''' the file's folder, its parent folder and the LOWRESRESIZE subfolder. For a path ending
    ''' Double\Set\a.frg, that covers Double, Double\Set and Double\Set\LOWRESRESIZE.
    ''' </summary>
    Private Sub RemoveForeground(ByVal sender As Object, ByVal e As TextEventArgs)
        If buttons Is Nothing OrElse buttons.Count <= 0 Then Exit Sub

        For i As Integer = 0 To buttons.Count - 1
            Try
                If DirectCast(buttons(i), Img).FName = e.Text Then
                    Dim foregroundPath As String = e.Text
                    Dim fileName As String = IO.Path.GetFileNameWithoutExtension(foregroundPath)
                    Dim dirPath As String = IO.Path.GetDirectoryName(foregroundPath)
                    Dim mainDirPath As String = IO.Path.GetDirectoryName(dirPath)

                    'Leteraz sa zmazu zalohy
                    Call CommonUtil.TryDeleteFile(IO.Path.Combine(mainDirPath, fileName & ".frg"))
                    Call CommonUtil.TryDeleteFile(IO.Path.Combine(mainDirPath, fileName & ".tml"))
                    Call CommonUtil.TryDeleteFile(IO.Path.Combine(dirPath, fileName & ".frg"))
                    Call CommonUtil.TryDeleteFile(IO.Path.Combine(dirPath, fileName & ".tml"))
                    Call CommonUtil.TryDeleteFile(IO.Path.Combine(dirPath, "LOWRESRESIZE", fileName & ".frg"))
                    Call CommonUtil.TryDeleteFile(IO.Path.Combine(dirPath, "LOWRESRESIZE", fileName & ".tml"))

                    ' Reloads the strip from the file's own folder, as double pages when the path
                    ' contains \Double\. The loop must stop here, because LoadForegrounds has
                    ' replaced the buttons list it was walking.
                    Call LoadForegrounds(dirPath.Contains("\Double\"), dirPath)
                    Exit For
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class
