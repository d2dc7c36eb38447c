' Hit testing, painting and drag-and-drop for a picture box that shows two pages side by side, the
' left page in the left half of the control and the right page in the right half. Page objects
' keep their positions in page units, and every method here scales them to control pixels by the
' ratio of page size to half the control width and to the full control height. GetHitControl finds
' the object under the mouse or the context-menu point. The drag-over handler uses it to decide
' whether a drop is allowed, and the drop handler routes the dropped item to the matching add or
' set call. The paint handler draws the layers of both pages in a fixed order and then the
' overlays on top.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports ImageClasses

Imports HT

Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox

    
    
    ''' <summary>
    ''' Returns the smallest object under the point and passes back its page number, its own index
    ''' and its bounds in control pixels through the ByRef arguments; index is also reused as a
    ''' position in the hit list before it takes its final value.
    ''' </summary>
    Private Function GetHitControl(ByRef pageIndex As Integer, ByRef index As Integer, ByRef rect As Rectangle, ByVal isMenu As Boolean, ByVal isDrag As Boolean) As PageSimpleControl
        ' Writes the data of the pages now shown back into pagesSet before hit testing; a page
        ' number of zero or above m_pageCount is skipped.
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then _
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then _
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()

        Dim templateSet As Hashtable
        Dim i As Integer
        Dim obj As PageSimpleControl
        Dim list As New ArrayList
        Dim objPoint As Point
        Dim x As Integer, y As Integer
        Dim halfWidth As Single = CSng(Me.Width / 2)

        Dim left As Single, top As Single, width As Single, height As Single
        Dim m As New System.Drawing.Drawing2D.Matrix
        Dim reg As New Region

        ' For a context menu the stored menu position is used rather than the live mouse position,
        ' which may have moved since the menu opened.
        If isMenu Then
            objPoint = New Point(templateContextMenuPosX, templateContextMenuPosY)
        Else
            objPoint = PointToClient(Control.MousePosition)
        End If
        x = objPoint.X
        y = objPoint.Y

        ' Page units per pixel, for example a 2000-unit page width on an 800-pixel control gives
        ' 2000 / 400 = 5, and a 3000-unit height on 600 pixels gives 5.
        Dim magnifyW As Single = CSng(m_pageWidth / (Me.Width / 2))
        Dim magnifyH As Single = m_pageHeight / Me.Height

        ' left page
        templateSet = pgeLeft.templateSet
        ' Key 0 is skipped here; it holds the whole-page entry that serves as the fallback when
        ' nothing else is hit.
        For i = 1 To templateSet.Count - 1
            obj = DirectCast(templateSet(i), PageSimpleControl)
            width = CSng(obj.Width / magnifyW)
            height = CSng(obj.Height / magnifyH)
            left = CSng(obj.Left / magnifyW)
            top = CSng(obj.Top / magnifyH)

            m.Reset()
            ' Each box is rotated about its own centre by the object's angle, so a point inside
            ' the rotated outline counts as a hit even when it lies outside the unrotated box.
            m.RotateAt(obj.GetRotateAngle, New PointF(left + width / 2, top + height / 2))
            reg.MakeEmpty()
            reg.Union(New Rectangle(left, top, width, height))
            reg.Transform(m)
            If reg.IsVisible(x, y) Then list.Add(obj)
        Next

        ' right page
        templateSet = pgeRight.templateSet
        For i = 1 To templateSet.Count - 1
            obj = DirectCast(templateSet(i), PageSimpleControl)
            width = CSng(obj.Width / magnifyW)
            height = CSng(obj.Height / magnifyH)
            ' Right-page coordinates are page-local, so half the control width is added to move
            ' them into the right half.
            left = CSng(obj.Left / magnifyW + halfWidth)
            top = CSng(obj.Top / magnifyH)

            m.Reset()
            m.RotateAt(obj.GetRotateAngle, New PointF(left + width / 2, top + height / 2))
            reg.MakeEmpty()
            reg.Union(New Rectangle(left, top, width, height))
            reg.Transform(m)
            If reg.IsVisible(x, y) Then list.Add(obj)
        Next

        ' foreground
        If pgeLeft.GetForegroundVisible() Then
            ' left page
            templateSet = pgeLeft.templateForegroundSet
            ' Foregrounds are tested as plain rectangles with no rotation, and each pass
            ' overwrites the caller's rect, which is set again after the pick below.
            For i = templateSet.Count - 1 To 1 Step -1
                obj = DirectCast(templateSet(i), PageSimpleControl)
                width = CSng(obj.Width / magnifyW)
                height = CSng(obj.Height / magnifyH)
                left = CSng(obj.Left / magnifyW)
                top = CSng(obj.Top / magnifyH)
                rect = New Rectangle(left, top, width, height)
                If rect.Contains(x, y) Then list.Add(obj)
            Next
        End If

        If pgeRight.GetForegroundVisible() Then
            ' right page
            templateSet = pgeRight.templateForegroundSet
            For i = templateSet.Count - 1 To 1 Step -1
                obj = DirectCast(templateSet(i), PageSimpleControl)
                width = CSng(obj.Width / magnifyW)
                height = CSng(obj.Height / magnifyH)
                left = CSng(obj.Left / magnifyW + halfWidth)
                top = CSng(obj.Top / magnifyH)
                rect = New Rectangle(left, top, width, height)
                If rect.Contains(x, y) Then list.Add(obj)
            Next
        End If

        ' text 
        ' left page
        templateSet = pgeLeft.templateTextSet
        ' Text sets are read by keys 1 through Count, while the other sets stop at Count - 1.
        For i = 1 To templateSet.Count
            obj = DirectCast(templateSet(i), PageSimpleControl)
            width = CSng(obj.Width / magnifyW)
            height = CSng(obj.Height / magnifyH)
            left = CSng(obj.Left / magnifyW)
            top = CSng(obj.Top / magnifyH)

            m.Reset()
            m.RotateAt(obj.GetRotateAngle, New PointF(left + width / 2, top + height / 2))
            reg.MakeEmpty()
            reg.Union(New Rectangle(left, top, width, height))
            reg.Transform(m)
            If reg.IsVisible(x, y) Then list.Add(obj)
        Next

        ' right page
        templateSet = pgeRight.templateTextSet
        For i = 1 To templateSet.Count
            obj = DirectCast(templateSet(i), PageSimpleControl)
            width = CSng(obj.Width / magnifyW)
            height = CSng(obj.Height / magnifyH)
            left = CSng(obj.Left / magnifyW + halfWidth)
            top = CSng(obj.Top / magnifyH)

            m.Reset()
            m.RotateAt(obj.GetRotateAngle, New PointF(left + width / 2, top + height / 2))
            reg.MakeEmpty()
            reg.Union(New Rectangle(left, top, width, height))
            reg.Transform(m)
            If reg.IsVisible(x, y) Then list.Add(obj)
        Next

        ' When nothing is hit, the left whole-page entry is used for points in the left half, and
        ' also when the left page has a double background and this is not a drag, so a spread
        ' background takes the click.
        If list.Count = 0 Then ' add empty
            If objPoint.X < halfWidth OrElse (pgeLeft.DoubleBackground AndAlso Not isDrag) Then
                list.Add(pgeLeft.templateSet(0))
            Else
                list.Add(pgeRight.templateSet(0))
            End If

        End If
        Dim minSize As Single = Single.MaxValue
        For i = 0 To list.Count - 1
            obj = DirectCast(list.Item(i), PageSimpleControl)
            width = obj.Width
            height = obj.Height
            ' Picks the smallest hit area. With <= a tie goes to the later entry, so text beats
            ' foregrounds and foregrounds beat images. Areas are in page units, and the starting
            ' bound is the largest Single, so one entry is always picked.
            If width * height <= minSize Then
                index = i
                minSize = width * height
            End If
        Next

        ' From here index no longer holds the list position; it is replaced by the object's own
        ' index.
        obj = DirectCast(list(index), PageSimpleControl)
        pageIndex = obj.PageIndex
        index = obj.Index
        ' AndAlso binds tighter than OrElse, so the shift applies to a right-half point over an
        ' object that ends left of the middle, or to any object with negative Left. With a factor
        ' of 5, Left 100 and Width 500 give 20 to 120 pixels, and a click at x = 500 on an
        ' 800-pixel control yields a rect starting at 420.
        If objPoint.X > halfWidth AndAlso (obj.Left + obj.Width) / magnifyW < halfWidth OrElse obj.Left < 0 Then
            rect = New Rectangle(CInt(obj.Left / magnifyW + halfWidth), _
            CInt(obj.Top / magnifyH), _
            CInt(obj.Width / magnifyW), _
            CInt(obj.Height / magnifyH))
        Else
            rect = New Rectangle(CInt(obj.Left / magnifyW), _
            CInt(obj.Top / magnifyH), _
            CInt(obj.Width / magnifyW), _
            CInt(obj.Height / magnifyH))
        End If

        m.Dispose()
        reg.Dispose()
        Return obj
    End Function
    Private Function GetHitControlMenu(ByRef pageIndex As Integer, ByRef index As Integer) As Object
        ' The rectangle argument only receives the bounds, which are not needed here, and isDrag
        ' False lets a double background claim the click.
        Return GetHitControl(pageIndex, index, New Rectangle, True, False)
    End Function

    Private Sub FlipPages_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' While paintTB is visible, only the left page's paint layer is reset and nothing else is
        ' drawn.
        If Not (paintTB Is Nothing) AndAlso paintTB.Visible Then
            pgeLeft.DrawPaintReset()
            Return
        End If
        Dim e2 As PaintEventArgs = e
        ' Layers go back to front: backgrounds, page content, foregrounds, text, then the paint
        ' layer, so each one covers the one before.
        If flagNotCreateForegrounds Then
            pgeRight.DrawBackgroundPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
            ' A double background on the right page means the left background is not drawn over
            ' it.
            If Not pgeRight.DoubleBackground Then pgeLeft.DrawBackgroundPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
            pgeLeft.DrawPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
            pgeRight.DrawPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)

            pgeLeft.DrawForegroundPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
            ' A double foreground on the left page already covers the spread, so the right
            ' foreground is skipped.
            If Not pgeLeft.IsDoubleForeground Then pgeRight.DrawForegroundPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)

            pgeLeft.DrawTextPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
            pgeRight.DrawTextPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
            ' The paint layer is loaded from a file named after the project folder and the current
            ' left page number.
            If paintTB Is Nothing OrElse Not paintTB.Visible Then _
            pgeLeft.DrawPaint(projectDir & "Paint" & CurentLeftPage & ".pfx", AlbumDirection, e2, CSng(Me.Width / 2), Me.Height)
        Else
            ' In this mode test pages replace the background, content and foreground layers, and
            ' only text is drawn over them.
            pgeLeft.DrawTestPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
            If Not pgeLeft.DoubleBackground Then pgeRight.DrawTestPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)

            pgeLeft.DrawTextPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
            pgeRight.DrawTextPage(Control.ModifierKeys, e2, CSng(Me.Width / 2), Me.Height)
        End If

        ' The centre line is drawn with both pens unless exactly Shift is held.
        If Control.ModifierKeys <> Keys.Shift Then
            e2.Graphics.DrawLine(pL, Me.Width \ 2, 0, Me.Width \ 2, Me.Height)
            e2.Graphics.DrawLine(pR, Me.Width \ 2, 0, Me.Width \ 2, Me.Height)
        End If
        If Not (paintTB IsNot Nothing AndAlso paintTB.Visible) Then
            ' A selection rectangle is drawn only while the left button is held, a start point is
            ' set (indexMoveX not negative) and moveAction is 0.
            If indexMoveX >= 0 AndAlso moveAction = 0 AndAlso Control.MouseButtons = MouseButtons.Left Then

                ' Static keeps one translucent gray pen for this control instead of creating one
                ' on every paint.
                Static p As Pen = New Pen(Color.FromArgb(40, Color.Gray))
                Dim p1 As Point = Me.PointToClient(Control.MousePosition)
                Dim x As Single = p1.X - indexMoveX
                Dim y As Single = p1.Y - indexMoveY

                ' A drag to the left or upward gives a negative extent, so the current point
                ' becomes the corner and absolute sizes are used, for example a start at 100 and a
                ' mouse at 60 give x = 60 and width 40.
                e2.Graphics.FillRectangle(p.Brush, IIf(x < 0, p1.X, indexMoveX), IIf(y < 0, p1.Y, indexMoveY), Math.Abs(x), Math.Abs(y))
                e2.Graphics.DrawRectangle(Pens.LightGreen, IIf(x < 0, p1.X, indexMoveX), IIf(y < 0, p1.Y, indexMoveY), Math.Abs(x), Math.Abs(y))
            End If
        End If

        ' draw bleed
        If m_bleedSize > 0 Then
            ' Bleed size is in page units and is converted to pixels, for example a bleed of 50
            ' with PageHeight 3000 on a 600-pixel control gives an inset of 10.
            Dim w = CInt(m_bleedSize / (PageHeight / Me.Height))
            e2.Graphics.DrawRectangle(pL, w, w, Me.Width - w - w, Me.Height - w - w)
            e2.Graphics.DrawRectangle(pR, w, w, Me.Width - w - w, Me.Height - w - w)
        End If

        ' Rulers are drawn last so they lie over every page layer.
        If flagRuler Then _
            pRuler.DrawRulers(e2.Graphics)

    End Sub


    ''' <summary>
    ''' Starts from no drop effect and sets Link only when every rule for the target page passes.
    ''' </summary>
    Private Sub pgeRightLeftDropEnterObject(ByVal pageIndex As Integer, ByVal index As Integer, ByVal obj As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        'pageIndex - real index (clicked on left/right)
        'index - index of template
        e.Effect = DragDropEffects.None

        ' A transparent last or first page refuses drops at PageCount - 1 or page 2.
        If albumMain.LastTransparent AndAlso pageIndex = PageCount - 1 Then Return
        If albumMain.FirstTransparent AndAlso pageIndex = 2 Then Return

        ' Text is refused on one more page at each transparent end.
        If obj Is Nothing Then ' case text
            If albumMain.LastTransparent AndAlso pageIndex = PageCount - 2 Then Return
            If albumMain.FirstTransparent AndAlso pageIndex = 3 Then Return

        ElseIf obj.DblPage Then
            ' A double-page item needs a spread, so it is accepted only from page 2 to PageCount -
            ' 1.
            If pageIndex < 2 OrElse pageIndex > PageCount - 1 Then Return
        ElseIf pageIndex < 1 OrElse pageIndex > PageCount Then
            Return
        ElseIf Control.ModifierKeys = Keys.Control AndAlso (pageIndex = 1 OrElse pageIndex = PageCount) Then
            Return
        End If
        e.Effect = DragDropEffects.Link
    End Sub

    Private Sub FlipPages_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Dim pageIndex As Integer, index As Integer, rec As Rectangle
        ' isDrag True keeps a double background from forcing the left page, so the target follows
        ' the pointer's half.
        Dim obj As Object = GetHitControl(pageIndex, index, rec, False, True)
        ' Only these three data types are checked, in this order; for any other data the effect
        ' stays as it was.
        If e.Data.GetDataPresent(GetType(Img)) Then
            pgeRightLeftDropEnterObject(pageIndex, index, e.Data.GetData(GetType(Img)), e)
        ElseIf e.Data.GetDataPresent(GetType(ImgTempl)) Then
            pgeRightLeftDropEnterObject(pageIndex, index, e.Data.GetData(GetType(ImgTempl)), e)
        ElseIf e.Data.GetDataPresent(GetType(ImgBackUser)) Then
            pgeRightLeftDropEnterObject(pageIndex, index, e.Data.GetData(GetType(ImgBackUser)), e)
        End If


    End Sub

    Private Sub pgeRight_DropObject(ByRef tt As Object, ByVal obj As Object)
        ' Option Compare Text makes these Tag comparisons case-insensitive, and Tag, DblPage and
        ' the other members are resolved late because Option Strict is off.
        InitEffects()
        If obj.Tag = "Forg" OrElse obj.Tag = "MyForg" Then
            If obj.DblPage Then
                ' In the Basic album option the WithImages variants are called, which also receive
                ' the item's PageData; a double-page item goes to the left-page calls.
                If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                    AddLeftForegroundWithImages(obj.fName, True, obj.PageData)
                Else
                    AddLeftForeground(obj.fName, True)
                End If
            Else
                If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                    AddRightForegroundWithImages(obj.fName, obj.PageData)
                Else
                    AddRightForeground(obj.fName)
                End If
            End If

        ElseIf obj.Tag = "Templ" Then
            If obj.DblPage Then
                If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                    AddLeftTemplateWithImages(obj.PageData, False, True)
                Else
                    AddLeftTemplate(obj.PageData, False)
                End If

            Else
                If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                    AddRightTemplateWithImages(obj.PageData)
                Else
                    AddRightTemplate(obj.PageData)
                End If
            End If

        ElseIf obj.Tag = "UserTempl" Then
            If obj.DblPage Then
                If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                    AddLeftTemplateWithImages(obj.PageData, False, True)
                Else
                    AddLeftUserTemplate(obj.PageData)
                End If

            Else
                If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                    AddRightUserTemplateWithImages(obj.PageData)
                Else
                    AddRightUserTemplate(obj.PageData)
                End If
            End If

        ElseIf obj.Tag = "Layout" Then
            If obj.DblPage Then
                AddLeftLayout(obj.PageData)
            Else
                AddRightLayout(obj.PageData)
            End If

        ElseIf obj.Tag = "Thumb" Then
            ' do nothing
        ElseIf obj.Tag = "Back" OrElse obj.Tag = "UserBack" Then
            ' A double background lives on the left page, so the right background is cleared; a
            ' single one first removes any double background so the two do not overlap.
            If obj.DblPage Then
                pgeLeft.DoubleBackground = True
                pgeLeft.SetBackgroundImage(obj.fName)
                pgeRight.SetBackgroundImage("")
            Else
                If pgeLeft.DoubleBackground Then
                    pgeLeft.DoubleBackground = False
                    pgeLeft.SetBackgroundImage("")
                End If
                pgeRight.SetBackgroundImage(obj.fName)
            End If


        Else
            ' For other images, Ctrl makes the image a double background across the spread.
            If Control.ModifierKeys = Keys.Control Then
                pgeLeft.DoubleBackground = True
                pgeLeft.SetBackgroundImage(obj.fName)
                pgeRight.SetBackgroundImage("")
            Else
                ' An image dropped on the whole-page entry (index 0) ends a double background
                ' before the image is set on the hit object tt.
                If tt.Index = 0 AndAlso pgeLeft.DoubleBackground Then
                    pgeLeft.DoubleBackground = False
                    pgeLeft.SetBackgroundImage("")
                End If
                tt.SetImage(obj.ActiveFileName)
            End If
        End If
        ' Every drop, including a Thumb that changes nothing, marks the album as unsaved.
        IsSaved = False

    End Sub

End Class
