' Turns mouse input on the two-page spread into selection, handle resizing, moving, rotating,
' image panning, image swapping and zoom of page elements, and keeps the status bar and ruler in
' step with the element under the pointer. MouseDown hit-tests with GetHitControl, keeps the
' element in tempActive, takes the action code from its SetCursor into moveAction and stores the
' press point in indexMoveX/Y. MouseMove applies that action to both pgeRight and pgeLeft in page
' units and advances the stored point after each step. MouseUp finishes the action, records undo
' and resets moveAction to 0 and the stored point to -1. Every handler except DoubleClick returns
' at once while paintTB is visible.
Option Compare Text
Imports System.IO
Imports System.IO.Compression
Imports System.Data.OleDb
Imports MySql.Data
Imports ImageClasses.ImClass
Imports MySql.Data.MySqlClient
Imports System.Math

Partial Public Class FlipPages
    Inherits PictureBox

    ' Variables
#Region "Variables"


#End Region

    ''' <summary>
    ''' Starts a gesture: the element under the cursor becomes tempActive, its SetCursor gives the
    ''' action MouseMove carries out (0 on the page itself starts a drag-select from the press
    ''' point), and MouseUp ends it. Ctrl keeps the elements already selected.
    ''' </summary>
    Private Sub FlipPages_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' No gesture starts while paintTB is shown; MouseMove, MouseUp and MouseWheel carry the
        ' same guard.
        If (paintTB IsNot Nothing AndAlso paintTB.Visible) Then Exit Sub
        Me.Focus()
        Dim j, k As Integer
        Dim bound As New Rectangle
        Dim p As Object = GetHitControl(j, k, bound, False, False)
        If flagRuler Then pRuler.MouseDown(e)
        ' tempActive is set even for a right-click or an empty hit, and MouseMove and MouseUp keep
        ' acting on it until MouseUp clears it.
        tempActive = p
        ' The right button selects the element under it (not the page's back) and opens CMTemplate.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' An element that is already selected keeps the current multi-selection when
            ' right-clicked.
            If p IsNot Nothing AndAlso p.Index > 0 AndAlso Not p.IsSelected Then
                pgeRight.UnselectAll()
                pgeLeft.UnselectAll()
                p.Selected(True)
                RefreshTemplateBounds()
                Me.Invalidate()
            End If
            CMTemplate.Show(Me, e.Location)
            Exit Sub
        End If
        If e.Button <> Windows.Forms.MouseButtons.Left OrElse p Is Nothing Then Exit Sub
        ' Pressing an element that is already selected keeps the rest of the selection, and Ctrl
        ' keeps it for an unselected one too.
        If Not p.IsSelected AndAlso (Control.ModifierKeys And Keys.Control) = 0 Then
            pgeRight.UnselectAll()
            pgeLeft.UnselectAll()
        End If
        moveAction = p.SetCursor(Me, bound, e.Location, keyMainData)
        If moveAction > 0 Then p.Selected(True)
        ' Storing the press point also arms the drag-select in MouseMove, which only runs while
        ' indexMoveX is not negative.
        indexMoveX = e.X
        indexMoveY = e.Y
        RefreshTemplateBounds()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Runs on every pointer move, with or without a button. It first reports the element under the
    ''' pointer, then continues the gesture MouseDown started. Pixels become page units through
    ''' Xcoeff, the page width over half the control width because each page fills one half, and
    ''' Ycoeff, the page height over the control height.
    ''' </summary>
    Private Sub FlipPages_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If (paintTB IsNot Nothing AndAlso paintTB.Visible) Then Exit Sub

        Dim p As Object
        Dim j, k As Integer
        Dim bound As New Rectangle
        p = GetHitControl(j, k, bound, False, False)

        If p IsNot Nothing Then
            ' Text elements leave the status bar showing whatever it held before.
            If p.GetID <> PageElementsType.TextType Then

                ' Date si statusbar
                If p.FileName.Length > 0 Then
                    SB.Items(1).Text = Path.GetFileName(p.FileName) & " (" & Path.GetDirectoryName(p.FileName) & ")"
                Else
                    SB.Items(1).Text = ""
                End If

                ' Position and size are the element's own page values shown with one decimal and
                ' labelled as millimetres.
                SB.Items(2).Text = Format(CSng(p.Left), "0.#") & ", " & Format(CSng(p.Top), "0.#") & " mm"
                SB.Items(3).Text = Format(CSng(p.Width), "0.#") & " x " & Format(CSng(p.Height), "0.#") & " mm"
                SB.Items(4).Text = Format(CSng(p.GetRotateAngle), "0.#") & "°"
                SB.Items(5).Text = p.GetFlagLowres

            End If

            ' Ruler update
            If flagRuler Then
                Dim curPt As Point = PointToClient(MousePosition)
                ' Elements on the right page begin at the control's midline, so their pixel X is
                ' shifted by half the width.
                Dim offset As Single = CType(IIf(p.PageIndex = Me.RightPage(m_curentPage), Me.Width / 2, 0), Single)
                Dim Xcoeff As Single = CSng(m_pageWidth / (Me.Width / 2))
                Dim Ycoeff As Single = m_pageHeight / Me.Height
                ' Index 0 is the page itself, so the ruler receives an empty rectangle.
                If p.Index = 0 Then
                    pRuler.MouseMove(e, Me.Cursor, 0, 0, 0, 0)
                Else
                    pRuler.MouseMove(e, Me.Cursor, CInt(p.Left / Xcoeff + offset), CInt(p.Top / Ycoeff), CInt(p.Width / Xcoeff), CInt(p.Height / Ycoeff))
                End If
            End If

        Else
            SB.Items(1).Text = ""
            SB.Items(2).Text = "0, 0 mm"
            SB.Items(3).Text = "0 x 0 mm"
            SB.Items(4).Text = "0°"
            SB.Items(5).Text = ""
        End If

        ' With no element action, a held left button after a MouseDown draws a selection rectangle
        ' from the press point to the pointer.
        If moveAction = 0 Then
            If indexMoveX >= 0 Then
                If MouseButtons = Windows.Forms.MouseButtons.Left Then
                    Dim curPt As Point = PointToClient(MousePosition)
                    Dim halfWidth As Single = CSng(Me.Width / 2)
                    Dim Xoffset As Single = CType(curPt.X - indexMoveX, Single)
                    Dim Yoffset As Single = CType(curPt.Y - indexMoveY, Single)
                    Dim Xcoeff As Single = CSng(m_pageWidth / (Me.Width / 2))
                    Dim Ycoeff As Single = m_pageHeight / Me.Height
                    halfWidth *= Xcoeff
                    ' The rectangle only takes effect once both sides exceed 10 page units. For
                    ' example, with a control 800 px wide and m_pageWidth 200, Xcoeff is 0.5, so a
                    ' horizontal drag of 100 px counts as 50 units and passes.
                    If Abs(Xoffset * Xcoeff) > 10 AndAlso Abs(Yoffset * Ycoeff) > 10 Then
                        ' The right page measures from its own left edge, so halfWidth in page
                        ' units is subtracted. In the example above, halfWidth is 400 × 0.5 = 200,
                        ' and a press at x = 500 gives a left edge of 250 − 200 = 50. The smaller
                        ' of the press and pointer coordinates always becomes the corner.
                        pgeRight.SelectAll(New RectangleF(CType(IIf(Xoffset < 0, curPt.X * Xcoeff - halfWidth, indexMoveX * Xcoeff - halfWidth), Single),
                                                CType(IIf(Yoffset < 0, curPt.Y * Ycoeff, indexMoveY * Ycoeff), Single),
                                                Abs(Xoffset * Xcoeff),
                                                Abs(Yoffset * Ycoeff)))
                        pgeLeft.SelectAll(New RectangleF(CType(IIf(Xoffset < 0, curPt.X * Xcoeff, indexMoveX * Xcoeff), Single),
                                                            CType(IIf(Yoffset < 0, curPt.Y * Ycoeff, indexMoveY * Ycoeff), Single),
                                                            Abs(Xoffset * Xcoeff),
                                                            Abs(Yoffset * Ycoeff)))
                        RefreshTemplateBounds()
                    End If
                    Me.Invalidate()
                End If
            End If
        Else
            ' A move with no button pressed leaves the action pending until a button is down or
            ' MouseUp resets it.
            If e.Button = Windows.Forms.MouseButtons.None Then Exit Sub
            tempActive.Selected(True)
            Dim curPt As Point = PointToClient(MousePosition)
            Dim Xcoeff As Single = CSng(m_pageWidth / (Me.Width / 2))
            Dim Ycoeff As Single = m_pageHeight / Me.Height

            ' The offsets count only from the previous move, because indexMoveX/Y are advanced to
            ' the pointer at the end of each step.
            Dim Xoffset As Single = (curPt.X - indexMoveX) * Xcoeff
            Dim Yoffset As Single = (curPt.Y - indexMoveY) * Ycoeff

            ' Codes 1 to 8 are resize handles. They differ only in which of the four offset
            ' arguments receive the pointer offset and with which sign; a value passed together
            ' with its negation keeps the far edge where it was. Code 9 pans the image inside its
            ' element, 10 moves, and 11 rotates.
            Select Case moveAction
                Case 1
                    ' Not binds tighter than And, so the handle drag goes on only when keyMainData
                    ' carries the Alt bit. This early exit also skips the update of indexMoveX/Y
                    ' at the end.
                    If Not keyMainData And Keys.Alt Then Exit Sub
                    pgeRight.SetTemplatesSizeOffset(Xoffset, Yoffset, -Xoffset, -Yoffset, True)
                    pgeLeft.SetTemplatesSizeOffset(Xoffset, Yoffset, -Xoffset, -Yoffset, True)
                Case 2
                    If Not keyMainData And Keys.Alt Then Exit Sub
                    pgeRight.SetTemplatesSizeOffset(0, Yoffset, Xoffset, -Yoffset, True)
                    pgeLeft.SetTemplatesSizeOffset(0, Yoffset, Xoffset, -Yoffset, True)
                Case 3
                    If Not keyMainData And Keys.Alt Then Exit Sub
                    pgeRight.SetTemplatesSizeOffset(0, 0, Xoffset, Yoffset, True)
                    pgeLeft.SetTemplatesSizeOffset(0, 0, Xoffset, Yoffset, True)
                Case 4
                    If Not keyMainData And Keys.Alt Then Exit Sub
                    pgeRight.SetTemplatesSizeOffset(Xoffset, 0, -Xoffset, Yoffset, False)
                    pgeLeft.SetTemplatesSizeOffset(Xoffset, 0, -Xoffset, Yoffset, False)
                Case 5
                    If Not keyMainData And Keys.Alt Then Exit Sub
                    pgeRight.SetTemplatesSizeOffset(0, Yoffset, 0, -Yoffset, False)
                    pgeLeft.SetTemplatesSizeOffset(0, Yoffset, 0, -Yoffset, False)
                Case 6
                    If Not keyMainData And Keys.Alt Then Exit Sub
                    pgeRight.SetTemplatesSizeOffset(0, 0, Xoffset, 0, False)
                    pgeLeft.SetTemplatesSizeOffset(0, 0, Xoffset, 0, False)
                Case 7
                    If Not keyMainData And Keys.Alt Then Exit Sub
                    pgeRight.SetTemplatesSizeOffset(0, 0, 0, Yoffset, False)
                    pgeLeft.SetTemplatesSizeOffset(0, 0, 0, Yoffset, False)
                Case 8
                    If Not keyMainData And Keys.Alt Then Exit Sub
                    pgeRight.SetTemplatesSizeOffset(Xoffset, 0, -Xoffset, 0, False)
                    pgeLeft.SetTemplatesSizeOffset(Xoffset, 0, -Xoffset, 0, False)

                Case 9
                    ' The image inside the element is only shifted if ImageLocateOffsetTest
                    ' accepts the offset.
                    If tempActive.ImageLocateOffsetTest(Xoffset, Yoffset) Then
                        tempActive.ImageLocateOffset(Xoffset, Yoffset, Xcoeff, Ycoeff)
                    End If

                Case 10
                    ' With snapping on, the element's moved rectangle is converted to pixels and
                    ' offered to the ruler guides.
                    If flagRuler AndAlso flagSnapRuler Then
                        Dim offset As Single = CType(IIf(tempActive.PageIndex = Me.RightPage(m_curentPage), Me.Width / 2, 0), Single)
                        Dim xp As Integer = CType(tempActive.Left / Xcoeff + offset + Xoffset / Xcoeff, Integer)
                        Dim yp As Integer = CType(tempActive.Top / Ycoeff + Yoffset / Ycoeff, Integer)
                        Dim wp As Integer = CType(tempActive.Width / Xcoeff, Integer)
                        Dim hp As Integer = CType(tempActive.Height / Ycoeff, Integer)
                        Dim xp0 As Integer = xp
                        Dim yp0 As Integer = yp
                        Dim wp0 As Integer = wp
                        Dim hp0 As Integer = hp
                        Me.pRuler.StickToGuide(xp, yp, wp, hp)
                        ' A guide is taken only if it moved the edge by fewer than 3 pixels. A
                        ' snap in X wins over one in Y, and the offset is then recomputed so the
                        ' element lands exactly on the guide pixel, converted back to page units.
                        If xp <> xp0 AndAlso Abs(xp - xp0) < 3 Then
                            Xoffset = CSng((xp - offset) * Xcoeff - tempActive.Left)
                        ElseIf yp <> yp0 AndAlso Abs(yp - yp0) < 3 Then
                            Yoffset = CSng(yp * Ycoeff - tempActive.Top)
                        End If
                    End If
                    pgeRight.SetTemplatesLocateOffset(Xoffset, Yoffset, Xcoeff, Ycoeff)
                    pgeLeft.SetTemplatesLocateOffset(Xoffset, Yoffset, Xcoeff, Ycoeff)

                Case 11
                    ' Any exception from the rotation is swallowed, and the stored point still
                    ' advances afterwards.
                    Try
                        Dim Pt1 As Point
                        Dim Pt2 As Point
                        Dim currentOffsetX As Single = CType(Me.Width / 2, Single)
                        ' AndAlso binds tighter than OrElse. The right-half offset applies when
                        ' the pointer is past the midline and the element ends left of it, or
                        ' whenever the element's Left is negative.
                        If curPt.X > currentOffsetX AndAlso (tempActive.Left + tempActive.Width) / Xcoeff < currentOffsetX OrElse tempActive.Left < 0 Then
                        Else
                            currentOffsetX = 0
                        End If

                        ' Pt1 is the element's centre in pixels and Pt2 the middle of its top
                        ' edge; the pointer's angle around Pt1 drives the rotation.
                        Pt1 = New Point(CType(tempActive.Left / Xcoeff + tempActive.Width / Xcoeff / 2 + currentOffsetX, Integer),
                                      CType(tempActive.Top / Ycoeff + tempActive.Height / Ycoeff / 2, Integer))
                        Pt2 = New Point(CType(tempActive.Left / Xcoeff + tempActive.Width / Xcoeff / 2 + currentOffsetX, Integer),
                                      CType(tempActive.Top / Ycoeff, Integer))
                        pgeRight.RotateTemplateManual(Pt1, Pt2, curPt, keyMainData And Keys.Alt)
                        pgeLeft.RotateTemplateManual(Pt1, Pt2, curPt, keyMainData And Keys.Alt)
                    Catch ex As Exception
                    End Try
            End Select
            ' Advancing the stored point makes every later offset incremental.
            indexMoveX = curPt.X
            indexMoveY = curPt.Y
            Me.Invalidate()
        End If

    End Sub
    ''' <summary>
    ''' Opens text editing for a text element, or otherwise the editor the user picked for
    ''' double-click, acting on the element under the pointer.
    ''' </summary>
    Private Sub FlipPages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Application.DoEvents()
        ' The project folder is created before any editor opens.
        If Not Directory.Exists(projectDir) Then My.Computer.FileSystem.CreateDirectory(projectDir)
        Dim xm As Integer
        Dim ym As Integer
        Dim bound As New Rectangle
        Dim pge As Object = GetHitControl(xm, ym, bound, False, False)
        ' The text toolbar opens only if paintTB exists, although its visibility is not checked;
        ' it is filled with this one element's template data.
        If pge IsNot Nothing AndAlso Not paintTB Is Nothing AndAlso pge.GetID = PageElementsType.TextType Then
            Dim ary As New ArrayList
            ary.Add(CType(pge, TextsControl).GetTemplateData)
            textTB.Visible = True
            textTB.SetToolbarSettings(ary)
            Me.Invalidate()
        Else

            ' In the Basic album option, the choice in userDblClickEditor is ignored and the
            ' selection is reloaded instead.
            If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
                ReloadSelection()
            Else
                Select Case userDblClickEditor
                    Case EditorSet.AddText
                        pgeRightLeftOpenAddText(xm, ym, pge)
                    Case EditorSet.Color
                        pgeRightLeftOpenColor(xm, ym, pge)
                    Case EditorSet.Crop
                        pgeRightLeftOpenCrop(xm, ym, pge)
                    Case EditorSet.Effects
                        pgeRightLeftOpenEffects(xm, ym, pge)
                    Case EditorSet.Photoshop
                        pgeRightLeftOpenPhotoshop(xm, ym, pge)
                    Case EditorSet.Paint
                        pgeRightLeftOpenPaint(xm, ym, pge)
                    Case EditorSet.Frame
                        pgeRightLeftOpenFrame(xm, ym, pge)
                    Case EditorSet.Mask
                        pgeRightLeftOpenMask(xm, ym, pge)
                    Case EditorSet.Rotate
                        pgeRightLeftOpenRotate(xm, ym, pge)
                    Case EditorSet.Split
                        ' Split reuses the context-menu handler, which gets no position or
                        ' element.
                        CMTemplateOpenSplit_Click(Nothing, Nothing)
                End Select
            End If
            Me.Invalidate()
        End If

    End Sub
    ''' <summary>
    ''' Each wheel event zooms the page templates by a fixed step of 0.1, whatever the size of
    ''' Delta. A Delta of zero counts as a zoom out.
    ''' </summary>
    Private Sub FlipPages_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If (paintTB IsNot Nothing AndAlso paintTB.Visible) Then Exit Sub
        If e.Delta > 0 Then
            pgeRight.SetTemplatesZoom(0.1)
            pgeLeft.SetTemplatesZoom(0.1)
            Me.Invalidate()
        Else
            pgeRight.SetTemplatesZoom(-0.1)
            pgeLeft.SetTemplatesZoom(-0.1)
            Me.Invalidate()
        End If
        Dim p As Object
        Dim j, k As Integer
        Dim bound As New Rectangle
        p = GetHitControl(j, k, bound, False, False)

        If p IsNot Nothing Then
            ' After the zoom, the low-resolution flag of the element under the pointer is shown
            ' again.
            If p.GetID <> PageElementsType.TextType Then SB.Items(5).Text = p.GetFlagLowres
        End If
    End Sub

    Private Sub FlipPages_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If (paintTB IsNot Nothing AndAlso paintTB.Visible) Then Exit Sub
        If flagRuler Then pRuler.MouseUp()
        ' A finished handle resize (codes 1 to 8) makes both pages recompute their effects.
        If moveAction > 0 AndAlso moveAction < 9 Then
            pgeRight.RefreshEffects()
            pgeLeft.RefreshEffects()
        End If
        ' The end of a rotate drag calls CancelRotate on the element that was rotated.
        If moveAction = 11 AndAlso Not tempActive Is Nothing Then
            tempActive.CancelRotate()
        End If
        ' keyMainData is cleared so the next gesture starts without a held modifier.
        keyMainData = Keys.None
        ' Action 12 exchanges the image files between the element dragged from and the one under
        ' the pointer at release.
        If moveAction = 12 Then ' Template swap
            Dim xm As Integer
            Dim ym As Integer
            Dim bound As New Rectangle
            Dim pge As Object = GetHitControl(xm, ym, bound, False, False)

            Dim vfn As String = tempActive.FileName
            tempActive.SetImage(pge.FileName)
            pge.SetImage(vfn)
        End If

        ' Every element action from 1 to 12 records an undo step; a drag-select (0) does not.
        If moveAction > 0 AndAlso moveAction <= 12 Then
            UndoRedo()
        End If
        moveAction = 0
        tempActive = Nothing
        ' Negative values disarm the drag-select in MouseMove until the next MouseDown stores a
        ' press point.
        indexMoveX = -1
        indexMoveY = -1
        Cursor = Cursors.Arrow
        Me.Invalidate()
    End Sub
End Class
