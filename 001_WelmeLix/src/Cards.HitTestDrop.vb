' Handles mouse release, hit testing, painting and drag-and-drop for the page shown in pgeLeft.
' The mouse, paint and drop handlers share state fields: moveAction selects the gesture being
' finished, tempActive is the element being acted on, indexMoveX/indexMoveY anchor the rubber-band
' selection, and pagesSet stores saved page data by page number. DragOver and DragDrop both call
' GetHitControl to find the element under the cursor. DragOver only sets the allowed effect.
' DragDrop dispatches the dropped object by its Tag, writes the page data back into pagesSet,
' records undo and repaints. While PaintTB is visible, the mouse-up and paint handlers step aside
' early.
Option Compare Text

Imports System.Windows.Forms.Control
Imports MySql.Data.MySqlClient
Imports ImageClasses.PageRuler
Imports Ionic.Zip
Imports System.Runtime.Serialization.Formatters.Binary


Partial Public Class Cards
    Inherits PictureBox

    Private Sub FlipPages_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        ' While the paint toolbar is shown, releasing the mouse finishes no gesture, and
        ' moveAction and tempActive keep their values.
        If PaintTB IsNot Nothing AndAlso PaintTB.Visible Then Exit Sub

        If flagRuler Then pRuler.MouseUp()

        ' Codes 1 to 8 are move or resize gestures. Their effects are rebuilt once, on release,
        ' rather than on every mouse move.
        If moveAction > 0 AndAlso moveAction < 9 Then pgeLeft.RefreshEffects()

        If moveAction = 11 AndAlso tempActive IsNot Nothing Then tempActive.CancelRotate()

        keyMainData = Keys.None

        ' Code 12 swaps images between the dragged element and the element under the cursor. The
        ' first file name is kept in tempFName before SetImage replaces it.
        If moveAction = 12 Then
            Dim pageIndx As Integer
            Dim index As Integer
            Dim rect As Rectangle
            Dim pg As Object = GetHitControl(pageIndx, index, rect, False, False)
            Dim tempFName As String = tempActive.FileName
            tempActive.SetImage(pg.FileName)
            pg.SetImage(tempFName)
        End If

        ' Every gesture code from 1 to 12 creates an undo step. Code 0, used for selection or no
        ' action, does not.
        If moveAction > 0 AndAlso moveAction <= 12 Then UndoRedo()

        ' Clearing this state ends the gesture. Paint then stops drawing the selection rectangle
        ' because indexMoveX is below 0.
        moveAction = 0
        tempActive = Nothing
        indexMoveX = -1
        indexMoveY = -1
        Cursor = Cursors.Arrow

        Invalidate()
    End Sub

    ''' <summary>
    ''' Returns the smallest element under the cursor, or under the saved context-menu position when
    ''' isMenu is set. Element coordinates are in page units and become control pixels when divided
    ''' by pgwidth and pgheight. For example, page width 2000 on a 500-pixel control gives pgwidth
    ''' 4, so an element with Left 400 starts at pixel 100. rect receives the element's unrotated
    ''' bounds in pixels.
    ''' </summary>
    Private Function GetHitControl(ByRef pageIndex As Integer, ByRef index As Integer, ByRef rect As Rectangle, isMenu As Boolean, isDrag As Boolean) As PageSimpleControl
        ' Saves the current page's live data into pagesSet first, so stored data stays in step
        ' before a drop or menu action changes it.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet.Item(CurentLeftPage) = pgeLeft.GetPageData()

        Dim i As Integer
        Dim pg As PageSimpleControl
        Dim col As Hashtable
        Dim arrLst As New ArrayList
        Dim pnt As Point

        If isMenu Then
            pnt = New Point(templateContextMenuPosX, templateContextMenuPosY)
        Else
            pnt = PointToClient(MousePosition)
        End If
        Dim x As Integer = pnt.X
        Dim y As Integer = pnt.Y

        Dim wdth As Single
        Dim hght As Single
        Dim pgwidth As Single = m_pageWidth / (Width / 1D)
        Dim pgheight As Single = m_pageHeight / Height
        Dim l As Single
        Dim t As Single
        Dim xx As New System.Drawing.Drawing2D.Matrix
        Dim reg As New Region

        ' For template slots, a region is built from the slot's pixel rectangle and rotated about
        ' its centre, so hits follow the rotated outline.
        col = pgeLeft.templateSet
        For i = 1 To col.Count - 1
            pg = col.Item(i)
            wdth = pg.Width / pgwidth
            hght = pg.Height / pgheight
            l = pg.Left / pgwidth
            t = pg.Top / pgheight

            xx.Reset()

            xx.RotateAt(pg.GetRotateAngle, New PointF(l + wdth / 2, t + hght / 2))
            reg.MakeEmpty()
            reg.Union(New Rectangle(l, t, wdth, hght))
            reg.Transform(xx)
            If reg.IsVisible(x, y) Then arrLst.Add(pg)
        Next

        ' Foreground elements are hit-tested only when the foreground layer is visible, and only
        ' by their unrotated rectangle.
        If pgeLeft.GetForegroundVisible Then
            col = pgeLeft.templateForegroundSet
            For i = col.Count - 1 To 1 Step -1
                pg = col.Item(i)

                wdth = pg.Width / pgwidth
                hght = pg.Height / pgheight
                l = pg.Left / pgwidth
                t = pg.Top / pgheight
                rect = New Rectangle(l, t, wdth, hght)
                If rect.Contains(x, y) Then arrLst.Add(pg)
            Next
        End If

        col = pgeLeft.templateTextSet
        For i = 1 To col.Count
            pg = col.Item(i)
            wdth = pg.Width / pgwidth
            hght = pg.Height / pgheight
            l = pg.Left / pgwidth
            t = pg.Top / pgheight

            xx.Reset()
            xx.RotateAt(pg.GetRotateAngle, New PointF(l + wdth / 2, t + hght / 2))
            reg.MakeEmpty()
            reg.Union(New Rectangle(l, t, wdth, hght))
            reg.Transform(xx)
            If reg.IsVisible(x, y) Then arrLst.Add(pg)
        Next

        ' If nothing is hit, the entry at key 0 of templateSet becomes the fallback target. The
        ' drop code treats Index 0 as the base element.
        If arrLst.Count = 0 Then
            arrLst.Add(pgeLeft.templateSet.Item(0))
        End If

        ' The candidate with the smallest area wins, so a small element on top of a large one is
        ' chosen. Because the test is <=, ties go to the later candidate, and text boxes are
        ' collected last.
        Dim pgMax As Single = Single.MaxValue

        For i = 0 To arrLst.Count - 1
            pg = arrLst.Item(i)
            wdth = pg.Width
            hght = pg.Height
            If wdth * hght <= pgMax Then
                index = i
                pgMax = wdth * hght
            End If
        Next
        pg = arrLst.Item(index)
        pageIndex = pg.PageIndex
        ' The ByRef index is first used as the winner's position in arrLst and is then overwritten
        ' with the element's own Index.
        index = pg.Index
        rect = New Rectangle(pg.Left / pgwidth, pg.Top / pgheight, pg.Width / pgwidth, pg.Height / pgheight)
        xx.Dispose()
        reg.Dispose()
        Return pg
    End Function

    Private Function GetHitControlMenu(ByRef pageIndex As Integer, ByRef index As Integer) As Object
        Return GetHitControl(pageIndex, index, New Rectangle, True, False)
    End Function

    Private Sub FlipPages_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        ' While painting with PaintTB, only the paint reset is drawn and every other layer is
        ' skipped.
        If PaintTB IsNot Nothing AndAlso PaintTB.Visible Then
            pgeLeft.DrawPaintReset()
            Return
        End If

        Dim pE As System.Windows.Forms.PaintEventArgs = e
        ' Layers are drawn back to front: background, page images, foreground, text, and then the
        ' freehand overlay. The overlay is read from a file named from the page number, so page 3
        ' reads Paint3.pfx in projectDir.
        If flagNotCreateForegrounds Then
            pgeLeft.DrawBackgroundPage(ModifierKeys, pE, Width / 1D, Height)
            pgeLeft.DrawPage(ModifierKeys, pE, Width / 1D, Height)
            pgeLeft.DrawForegroundPage(ModifierKeys, pE, Width / 1D, Height)
            pgeLeft.DrawTextPage(ModifierKeys, pE, Width / 1D, Height)
            If PaintTB Is Nothing OrElse Not PaintTB.Visible Then pgeLeft.DrawPaint(projectDir & "Paint" & CurentLeftPage & ".pfx", AlbumDirection, pE, Width / 2D, Height)
        Else
            pgeLeft.DrawTestPage(ModifierKeys, pE, Width / 1D, Height)
            pgeLeft.DrawTextPage(ModifierKeys, pE, Width / 1D, Height)
        End If

        ' Holding Shift hides the fold guides. Each fold position is in page units and is scaled
        ' to pixels, then drawn as two adjacent one-pixel lines with pL and pR.
        If ModifierKeys <> Keys.Shift Then
            For i As Integer = 0 To foldingList.Count - 1
                Dim fld As Single = foldingList(i) / (PageWidth / Width)
                pE.Graphics.DrawLine(pL, fld, 0, fld, Height)
                pE.Graphics.DrawLine(pR, fld - 1, 0, fld - 1, Height)
            Next
        End If

        If PaintTB Is Nothing OrElse Not PaintTB.Visible Then
            ' Draws the rubber band from the anchor to the cursor, with the rectangle normalised
            ' for drags up or left. An anchor X of 100 and cursor X of 60 gives delwidth -40, so
            ' the rectangle starts at 60 and is 40 wide.
            If indexMoveX >= 0 AndAlso moveAction = 0 AndAlso MouseButtons = Windows.Forms.MouseButtons.Left Then
                Dim selPen As Pen = New Pen(Color.FromArgb(40, Color.Gray))
                Dim pnt As Point = PointToClient(MousePosition)
                Dim delwidth As Single = pnt.X - indexMoveX
                Dim delheight As Single = pnt.Y - indexMoveY
                pE.Graphics.FillRectangle(selPen.Brush, CSng(IIf(delwidth < 0, pnt.X, indexMoveX)), CSng(IIf(delheight < 0, pnt.Y, indexMoveY)), Math.Abs(delwidth), Math.Abs(delheight))
                pE.Graphics.DrawRectangle(Pens.LightGreen, CSng(IIf(delwidth < 0, pnt.X, indexMoveX)), CSng(IIf(delheight < 0, pnt.Y, indexMoveY)), Math.Abs(delwidth), Math.Abs(delheight))
                selPen.Dispose()
            End If
        End If

        ' The bleed margin is converted from page units using the height ratio. A bleed of 30 on a
        ' 3000-unit page shown 600 pixels high gives an inset of 6 pixels on every side.
        If m_bleedSize > 0 Then
            Dim inc As Integer = m_bleedSize / (PageHeight / Height)
            pE.Graphics.DrawRectangle(pL, inc, inc, Width - inc - inc, Height - inc - inc)
            pE.Graphics.DrawRectangle(pR, inc, inc, Width - inc - inc, Height - inc - inc)
        End If

        If flagRuler Then pRuler.DrawRulers(pE.Graphics)
    End Sub

    ''' <summary>
    ''' Effect starts as None, so every early exit rejects the drop. Transparent first or last pages
    ''' cannot take drops. Double-page items need pageIndex from 2 to PageCount-1. Single items need
    ''' pageIndex from 1 to PageCount, and with Control held they are also barred from the first and
    ''' last page.
    ''' </summary>
    Private Sub pgeRightLeftDropEnterObject(pageIndex As Integer, index As Integer, obj As Object, e As DragEventArgs)
        e.Effect = DragDropEffects.None
        If CBool(albumMain.LastTransparent) AndAlso pageIndex = PageCount - 1 Then Exit Sub
        If CBool(albumMain.FirstTransparent) AndAlso pageIndex = 2 Then Exit Sub
        If obj Is Nothing Then
            If CBool(albumMain.LastTransparent) AndAlso pageIndex = PageCount - 2 Then Exit Sub
            If CBool(albumMain.FirstTransparent) AndAlso pageIndex = 3 Then Exit Sub
        Else
            If CBool(obj.DblPage) Then
                If pageIndex < 2 OrElse pageIndex > PageCount - 1 Then Exit Sub
            Else
                If pageIndex < 1 OrElse pageIndex > PageCount Then Exit Sub
                If ModifierKeys = Keys.Control AndAlso (pageIndex = 1 OrElse pageIndex = PageCount) Then Exit Sub
            End If
        End If
        e.Effect = DragDropEffects.Link
    End Sub

    Private Sub FlipPages_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
        Dim pageIndex As Integer
        Dim index As Integer
        Dim rect As Rectangle
        Dim pg As Object = GetHitControl(pageIndex, index, rect, False, True)

        ' The payload types are checked in a fixed order, and the first one present decides the
        ' effect.
        If e.Data.GetDataPresent(GetType(Img)) Then
            pgeRightLeftDropEnterObject(pageIndex, index, e.Data.GetData(GetType(Img)), e)
        ElseIf e.Data.GetDataPresent(GetType(ImgTempl)) Then
            pgeRightLeftDropEnterObject(pageIndex, index, e.Data.GetData(GetType(ImgTempl)), e)
        ElseIf e.Data.GetDataPresent(GetType(ImgBackUser)) Then
            pgeRightLeftDropEnterObject(pageIndex, index, e.Data.GetData(GetType(ImgBackUser)), e)
        End If
    End Sub

    Private Sub pgeRight_DropObject(ByRef tt As Object, obj As Object)
        InitEffects()
        Dim dropData As Object = obj
        If dropData.Tag = "Forg" OrElse dropData.Tag = "MyForg" Then
            AddLeftForeground(dropData.fName, True)
        ElseIf dropData.Tag = "Templ" Then
            AddLeftTemplate(dropData.PageData, False)
        ElseIf dropData.Tag = "UserTempl" Then
            AddLeftUserTemplate(dropData.PageData)
        ElseIf dropData.Tag = "Layout" Then
            AddLeftLayout(dropData.PageData)
        ElseIf dropData.Tag = "Thumb" Then
        ElseIf dropData.Tag = "Back" OrElse dropData.Tag = "UserBack" Then
            If dropData.DblPage Then
                pgeLeft.DoubleBackground = True
                pgeLeft.SetBackgroundImage(dropData.fName)
            Else
                If pgeLeft.DoubleBackground Then
                    pgeLeft.DoubleBackground = False
                    pgeLeft.SetBackgroundImage("")
                End If
            End If
        Else
            If ModifierKeys = Keys.Control Then
                pgeLeft.DoubleBackground = True
                pgeLeft.SetBackgroundImage(dropData.fName)
            Else
                If tt.Index = 0 AndAlso pgeLeft.DoubleBackground Then
                    pgeLeft.DoubleBackground = False
                    pgeLeft.SetBackgroundImage("")
                End If
                tt.SetImage(dropData.ActiveFileName)
            End If
        End If
        IsSaved = False
    End Sub

    ''' <summary>
    ''' InitEffects runs before any change. The dropped object's Tag selects the action:
    ''' foregrounds, templates, user templates and layouts are added to the page, and "Thumb"
    ''' changes nothing but still marks the album unsaved.
    ''' </summary>
    Private Sub pgeLeft_DropObject(ByRef tt As Object, obj As Object)
        InitEffects()
        Dim dropData As Object = obj
        If dropData.Tag = "Forg" OrElse dropData.Tag = "MyForg" Then
            AddLeftForeground(dropData.fName, dropData.DblPage)
        ElseIf dropData.Tag = "Templ" Then
            AddLeftTemplate(dropData.PageData, False)
        ElseIf dropData.Tag = "UserTempl" Then
            AddLeftUserTemplate(dropData.PageData)
        ElseIf dropData.Tag = "Layout" Then
            AddLeftLayout(dropData.PageData)
        ElseIf dropData.Tag = "Thumb" Then
        ElseIf dropData.Tag = "Back" OrElse dropData.Tag = "UserBack" Then
            ' A double-page background turns on DoubleBackground. A single one clears it only when
            ' dropped on the base element with Index 0.
            If dropData.DblPage Then
                pgeLeft.DoubleBackground = True
            Else
                If tt.Index = 0 Then pgeLeft.DoubleBackground = False
            End If
            pgeLeft.SetBackgroundImage(dropData.fName)
        Else
            ' Any other payload is an image. With Control held it becomes the double-page
            ' background. Otherwise it fills the target element, and dropping it on the base
            ' element turns off the double background.
            If ModifierKeys = Keys.Control Then
                pgeLeft.DoubleBackground = True
                pgeLeft.SetBackgroundImage(dropData.ActiveFileName)
            Else
                If tt.Index = 0 Then pgeLeft.DoubleBackground = False
                tt.SetImage(dropData.ActiveFileName)
            End If
        End If
        IsSaved = False
    End Sub

    Private Sub FlipPages_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim pageIndex As Integer
        Dim index As Integer
        Dim rect As Rectangle
        Dim pg As Object = GetHitControl(pageIndex, index, rect, False, True)
        Dim pnt As Point = PointToClient(MousePosition)

        If e.Data.GetDataPresent(GetType(Img)) Then
            pgeLeft_DropObject(pg, e.Data.GetData(GetType(Img)))
        ElseIf e.Data.GetDataPresent(GetType(ImgTempl)) Then
            pgeLeft_DropObject(pg, e.Data.GetData(GetType(ImgTempl)))
        ElseIf e.Data.GetDataPresent(GetType(ImgBackUser)) Then
            pgeLeft_DropObject(pg, e.Data.GetData(GetType(ImgBackUser)))
        End If

        ' Copies the edited page back into pagesSet before the undo step is recorded, so the undo
        ' snapshot includes the drop.
        pagesSet.Item(CurentLeftPage) = pgeLeft.GetPageData()

        UndoRedo()
        Invalidate()
    End Sub

End Class
