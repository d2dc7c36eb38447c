' Builds the grid of split frames on the shape mask from the template rectangles held by the form.
' Templates are grouped into rows by equal Y and ordered within each row by X, then each is scaled
' into the mask image and outlined there. Placement works cell by cell through AllFrm: first-row
' frames are packed left to right, later first-column frames stack under the frame above with the
' same source X, and other frames sit right of their row neighbour. Outline bounds go to
' MinX_Array, MaxX_Array, MinY_Array and MaxY_Array by template index; flagged SplitFrm entries
' are then hidden, one-pixel seams between the rest are closed, and CalculateRelocationFrames runs
' last. When two templates touch or overlap diagonally, ShowIntervalSplitImageFrame does the whole
' job instead.
Option Compare Text

Partial Public Class ImageSplitForm
    Inherits System.Windows.Forms.Form

#Region "Create Split Sub-frames"

    ''' <summary>
    ''' Works from DestNum templates in TemplateLocation and TemplateSize; the whole-valued Single
    ''' counters i and j also serve as array indices.
    ''' </summary>
    Public Sub ShowSplitImageFrame()

        Dim Rows As Integer = DestNum
        Dim Cols As Integer = DestNum

        ' AllFrm(column, row) holds a template index per grid cell, or -1 for an empty cell; slots
        ' 0 to DestNum-1 are used in each dimension. TemplateRowNum and TemplateColNum receive
        ' each template's left and top pixel in the mask image.
        Dim AllFrm(Cols, Rows) As Integer, TemplateRowNum(Rows) As Single, TemplateColNum(Cols) As Single

        Dim CurrFrame, CurrFrameBottom, CurrFrame_Y, CurrFrame_X, LastFrame_X As Single, CombinTemplNum As Single
        Dim k As Object

        Dim LeftCorner As Point
        Dim LeftCornerW As Point
        Dim LeftCornerH As Point
        Dim LeftCornerWH As Point


        ' Tolerance for the diagonal test below: on each axis, edges count as touching when they
        ' are less than 3 pixels apart.
        k = -3

        Dim SizeRatioX, SizeRatioY As Double
        Dim SumOutsideRatioX As Double
        Dim FrmLeftCorner, FrmRightCorner As Single
        Dim StartSearchTemplateNum, StartSearchCombinedNum, CurrSearchCombinedNum As Single

        Dim TotalFrmHeight, TotalFrmWidth As Single
        Dim FirstLineFrmTotalWidth, FirstColFrmTotalHeight As Single
        Dim i, j As Single
        Dim SearchNearestFrm As Double
        Dim IfSearchingCorner As Boolean

        For i = 0 To DestNum - 1
            For j = 0 To DestNum - 1

                ' Template i lies below j and to one side of it, and on both axes it starts inside
                ' j's box or less than 3 pixels past it. Example: j at (0,0) sized 100 by 100 and
                ' i at (101,101) give 100 - 101 = -1 > -3, so the interval layout is used. With i
                ' at (104,50), the X test gives -4 and fails. When i is left of j, i's right edge
                ' is tested against j's left edge.
                If (TemplateLocation(i).X > TemplateLocation(j).X AndAlso
                    TemplateLocation(i).Y > TemplateLocation(j).Y AndAlso
                    (TemplateLocation(j).X + TemplateSize(j).Width) - TemplateLocation(i).X > k AndAlso
                    (TemplateLocation(j).Y + TemplateSize(j).Height) - TemplateLocation(i).Y > k) OrElse
                   (TemplateLocation(i).X < TemplateLocation(j).X AndAlso
                    TemplateLocation(i).Y > TemplateLocation(j).Y AndAlso
                    (TemplateLocation(i).X + TemplateSize(i).Width) - TemplateLocation(j).X > k AndAlso
                    (TemplateLocation(j).Y + TemplateSize(j).Height) - TemplateLocation(i).Y > k) Then
                    ShowIntervalSplitImageFrame()
                    Exit Sub
                End If

            Next
        Next

        DeleteAllFrames()
        ifSplitImg = True

        'First Step: Change X axis Location to Column Num AllFrm (Rows, Cols), and save template ID in the matrix array
        For i = 0 To DestNum - 1
            For j = 0 To DestNum - 1
                ' Every used cell starts empty, so later steps can test for -1.
                AllFrm(j, i) = -1
            Next
        Next

        ' Each pass finds one row: the smallest Y greater than the previous row's Y, or the
        ' smallest Y overall on row 0. FrmRightCorner collects that Y and LastFrame_X keeps the
        ' previous row's Y.
        For CurrFrame_Y = 0 To DestNum - 1
            For CurrFrame_X = 0 To DestNum - 1
                If CurrFrame_Y = 0 Or TemplateLocation(CurrFrame_X).Y > LastFrame_X Then
                    ' While FrmRightCorner still equals the previous row's Y, no candidate has
                    ' been taken for this row, so the first qualifying template is accepted. Later
                    ' templates replace it only with a lower Y.
                    If (CurrFrame_Y = 0 And CurrFrame_X = 0) Or (CurrFrame_Y > 0 And LastFrame_X = FrmRightCorner) Or TemplateLocation(CurrFrame_X).Y < FrmRightCorner Then
                        FrmRightCorner = TemplateLocation(CurrFrame_X).Y
                        FrmLeftCorner = TemplateLocation(CurrFrame_X).X
                    End If
                End If
            Next
            ' No template lies below the previous row, so every row has been found.
            If CurrFrame_Y > 0 And LastFrame_X = FrmRightCorner Then
                Exit For
            End If
            StartSearchTemplateNum = -1
            FrmLeftCorner = -1

            ' Selection by X: column i gets the template on this row with the smallest X greater
            ' than the previous column's X, kept in StartSearchTemplateNum. Column 0 accepts the
            ' first match, then keeps the smallest. Example: X values 200, 0, 100 fill columns 0,
            ' 1, 2 with the templates at 0, 100, 200. Templates sharing both Y and X get only one
            ' cell.
            For i = 0 To DestNum - 1
                For j = 0 To DestNum - 1
                    If TemplateLocation(j).Y = FrmRightCorner Then
                        If FrmLeftCorner = -1 Or TemplateLocation(j).X > StartSearchTemplateNum Then
                            If TemplateLocation(j).X < FrmLeftCorner Or StartSearchTemplateNum = FrmLeftCorner Then
                                FrmLeftCorner = TemplateLocation(j).X
                                AllFrm(i, CurrFrame_Y) = j
                            End If
                        End If
                    End If
                Next
                ' FrmLeftCorner is unchanged when no larger X was found, so the row is complete.
                If i > 0 And StartSearchTemplateNum = FrmLeftCorner Then
                    Exit For
                End If
                StartSearchTemplateNum = FrmLeftCorner
            Next

            LastFrame_X = FrmRightCorner
        Next


        'Third Step: Calculate the total width and height to draw frames
        TotalFrmHeight = 0
        TotalFrmWidth = 0
        ' FirstColFrmTotalHeight briefly holds the X of the top-left template; only first-column
        ' templates at that X add to the height.
        FirstColFrmTotalHeight = TemplateLocation(AllFrm(0, 0)).X
        ' Width is the sum of first-row widths and height the sum of qualifying first-column
        ' heights. Example: first-row widths 100 and 150 give TotalFrmWidth 250.
        For i = 0 To DestNum - 1
            If AllFrm(i, 0) <> -1 Then
                TotalFrmWidth = TotalFrmWidth + TemplateSize(AllFrm(i, 0)).Width
            End If
            If AllFrm(0, i) <> -1 Then
                If TemplateLocation(AllFrm(0, i)).X = FirstColFrmTotalHeight Then
                    TotalFrmHeight = TotalFrmHeight + TemplateSize(AllFrm(0, i)).Height
                End If
            End If
        Next

        FirstLineFrmTotalWidth = TotalFrmWidth
        FirstColFrmTotalHeight = TotalFrmHeight

        ' A single template larger than the summed row or column raises the total to its size, so
        ' no single frame is wider or taller than the mask image.
        For i = 0 To DestNum - 1
            If TemplateSize(i).Width > TotalFrmWidth Then
                TotalFrmWidth = TemplateSize(i).Width
            End If
            If TemplateSize(i).Height > TotalFrmHeight Then
                TotalFrmHeight = TemplateSize(i).Height
            End If
        Next

        ShowShapeMask("TransparentMsk.jpg")

        ' Compares the layout's height-to-width ratio with the mask box's. Below 1, the layout is
        ' wider in proportion, so the box loses height; otherwise it loses width. The box is then
        ' centred in pbPicture on the shortened axis. Example: a layout 400 wide and 200 high in a
        ' 300 by 300 box gives 0.5, so the height becomes 150 and the top (pbPicture.Height - 150)
        ' / 2.
        SumOutsideRatioX = TotalFrmHeight / TotalFrmWidth * (pbShapeMask.Width / pbShapeMask.Height)

        If SumOutsideRatioX < 1 Then
            pbShapeMask.Height = pbShapeMask.Height * SumOutsideRatioX
            pbShapeMask.Top = (pbPicture.Height - pbShapeMask.Height) / 2
        Else
            pbShapeMask.Width = pbShapeMask.Width / SumOutsideRatioX
            pbShapeMask.Left = (pbPicture.Width - pbShapeMask.Width) / 2
        End If

        LocateShapeMaskCorners(pbShapeMask)

        SizeData.Height = pbShapeMask.Image.Height
        SizeData.Width = pbShapeMask.Image.Width

        ' Scale factors from template units to pixels of the mask image, not of the control.
        ' Example: image width 500 and TotalFrmWidth 250 give SizeRatioX 2.
        SizeRatioX = pbShapeMask.Image.Width / TotalFrmWidth
        SizeRatioY = pbShapeMask.Image.Height / TotalFrmHeight

        For i = 0 To DestNum - 1
            TemplateRowNum(i) = 0
            TemplateColNum(i) = 0
        Next

        CurrFrame = 0
        CurrFrameBottom = 0

        ' Visits cells row by row and left to right, so each frame's left neighbour, or the frame
        ' above it, is placed before it is needed.
        For CurrFrame_Y = 0 To DestNum - 1
            For CurrFrame_X = 0 To DestNum - 1
                If AllFrm(CurrFrame_X, CurrFrame_Y) <> -1 Then
                    If CurrFrame_Y = 0 Then

                        If CurrFrame_X > 0 Then
                            CombinTemplNum = 0

                            StartSearchCombinedNum = 0
                            For i = 0 To DestNum - 1
                                If TemplateLocation(i).Y = 0 Then
                                    CombinTemplNum = CombinTemplNum + TemplateSize(i).Width
                                    StartSearchCombinedNum = StartSearchCombinedNum + 1
                                End If
                            Next
                            If StartSearchCombinedNum - 1 > 0 Then
                                CurrSearchCombinedNum = (TotalFrmWidth - CombinTemplNum) / (StartSearchCombinedNum - 1)
                            End If
                            If CurrSearchCombinedNum > 0 Then
                                CurrSearchCombinedNum = CurrSearchCombinedNum - 1
                            End If
                        Else
                            CurrSearchCombinedNum = 0
                        End If


                        CurrSearchCombinedNum = 0

                        ' With the gap term at zero, each first-row frame starts at CurrFrame, the
                        ' right edge of the previous first-row frame, with top 0.
                        TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y)) = CurrFrame + SizeRatioX * CurrSearchCombinedNum
                        TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y)) = 0

                        ' Right and bottom edges are exclusive. With SizeRatioX 2, a width of 50
                        ' from left 0 gives CurrFrame 100, so the outline's last column is 99 and
                        ' the next frame starts at 100 without sharing a pixel.
                        CurrFrame = TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y)) + Math.Round(SizeRatioX * TemplateSize(AllFrm(CurrFrame_X, CurrFrame_Y)).Width)
                        CurrFrameBottom = TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y)) + Math.Round(SizeRatioY * TemplateSize(AllFrm(CurrFrame_X, CurrFrame_Y)).Height)

                        ' Corners run clockwise from top-left, and the four Draw_Line calls close
                        ' the rectangle in the mask image. Point fields are Integer, so Single
                        ' values are rounded on assignment.
                        LeftCorner.X = TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y))
                        LeftCorner.Y = TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y))
                        LeftCornerW.X = CurrFrame - 1
                        LeftCornerW.Y = LeftCorner.Y
                        LeftCornerH.X = CurrFrame - 1
                        LeftCornerH.Y = CurrFrameBottom - 1
                        LeftCornerWH.X = LeftCorner.X
                        LeftCornerWH.Y = CurrFrameBottom - 1
                        Draw_Line(LeftCorner, LeftCornerW, pbShapeMask.Image)
                        Draw_Line(LeftCornerW, LeftCornerH, pbShapeMask.Image)
                        Draw_Line(LeftCornerH, LeftCornerWH, pbShapeMask.Image)
                        Draw_Line(LeftCornerWH, LeftCorner, pbShapeMask.Image)

                        ' Outline bounds are stored by template index and are inclusive on all
                        ' four sides.
                        MinX_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCorner.X
                        MaxX_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCornerW.X
                        MinY_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCorner.Y
                        MaxY_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCornerH.Y
                    Else
                        If CurrFrame_X = 0 Then
                            ' Gap for a first-column frame: the leftover height of the templates
                            ' sharing its source X, spread over the spaces between them, less one.
                            ' Example: TotalFrmHeight 300 and three such heights of 90 give (300 -
                            ' 270) / 2 - 1 = 14.
                            CombinTemplNum = 0

                            StartSearchCombinedNum = 0
                            For i = 0 To DestNum - 1
                                If TemplateLocation(i).X = TemplateLocation(AllFrm(CurrFrame_X, CurrFrame_Y)).X Then
                                    CombinTemplNum = CombinTemplNum + TemplateSize(i).Height
                                    StartSearchCombinedNum = StartSearchCombinedNum + 1
                                End If
                            Next
                            If StartSearchCombinedNum - 1 > 0 Then
                                CurrSearchCombinedNum = (TotalFrmHeight - CombinTemplNum) / (StartSearchCombinedNum - 1)
                            End If
                            If CurrSearchCombinedNum > 0 Then
                                CurrSearchCombinedNum = CurrSearchCombinedNum - 1
                            End If


                            IfSearchingCorner = True

                            ' Scans rows upward from the one above, and left to right within each
                            ' row, stopping at the first placed frame with the same source X. The
                            ' new frame takes that frame's left and sits below it by its scaled
                            ' height plus the gap, with Fix truncating toward zero. If no such
                            ' frame exists, this template gets no outline and its bounds are not
                            ' set.
                            For i = CurrFrame_Y - 1 To 0 Step -1
                                For j = 0 To DestNum - 1
                                    If AllFrm(j, i) <> -1 And IfSearchingCorner = True Then
                                        If TemplateLocation(AllFrm(CurrFrame_X, CurrFrame_Y)).X = TemplateLocation(AllFrm(j, i)).X Then
                                            TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y)) = TemplateRowNum(AllFrm(j, i))
                                            TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y)) = TemplateColNum(AllFrm(j, i)) + Fix(SizeRatioY * (TemplateSize(AllFrm(j, i)).Height + CurrSearchCombinedNum))
                                            ' Unlike in the first row, these edges are not rounded
                                            ' before the corners convert them to Integer.
                                            CurrFrame = TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y)) + SizeRatioX * TemplateSize(AllFrm(CurrFrame_X, CurrFrame_Y)).Width
                                            CurrFrameBottom = TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y)) + SizeRatioY * TemplateSize(AllFrm(CurrFrame_X, CurrFrame_Y)).Height

                                            LeftCorner.X = TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y))
                                            LeftCorner.Y = TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y))
                                            LeftCornerW.X = CurrFrame - 1
                                            LeftCornerW.Y = LeftCorner.Y
                                            LeftCornerH.X = CurrFrame - 1
                                            LeftCornerH.Y = CurrFrameBottom - 1
                                            LeftCornerWH.X = LeftCorner.X
                                            LeftCornerWH.Y = CurrFrameBottom - 1
                                            Draw_Line(LeftCorner, LeftCornerW, pbShapeMask.Image)
                                            Draw_Line(LeftCornerW, LeftCornerH, pbShapeMask.Image)
                                            Draw_Line(LeftCornerH, LeftCornerWH, pbShapeMask.Image)
                                            Draw_Line(LeftCornerWH, LeftCorner, pbShapeMask.Image)

                                            MinX_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCorner.X
                                            MaxX_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCornerW.X
                                            MinY_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCorner.Y
                                            MaxY_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCornerH.Y
                                            IfSearchingCorner = False

                                        End If
                                    End If

                                Next
                            Next
                        Else
                            ' Gap for a later frame in a row: the leftover width of the templates
                            ' sharing its source Y, spread over the spaces between them, less one.
                            ' Example with SizeRatioX 1: TotalFrmWidth 300 and two widths of 100
                            ' give 99, so the second frame starts at 0 + 100 + 99 = 199 and ends
                            ' at pixel 298.
                            CombinTemplNum = 0

                            StartSearchCombinedNum = 0
                            For i = 0 To DestNum - 1
                                If TemplateLocation(i).Y = TemplateLocation(AllFrm(CurrFrame_X, CurrFrame_Y)).Y Then
                                    CombinTemplNum = CombinTemplNum + TemplateSize(i).Width
                                    StartSearchCombinedNum = StartSearchCombinedNum + 1
                                End If
                            Next
                            If StartSearchCombinedNum - 1 > 0 Then
                                CurrSearchCombinedNum = (TotalFrmWidth - CombinTemplNum) / (StartSearchCombinedNum - 1)
                            End If
                            If CurrSearchCombinedNum > 0 Then
                                CurrSearchCombinedNum = CurrSearchCombinedNum - 1
                            End If


                            SearchNearestFrm = Math.Abs(TemplateLocation(AllFrm(CurrFrame_X, CurrFrame_Y)).X - (TemplateLocation(AllFrm(CurrFrame_X - 1, CurrFrame_Y)).X + TemplateSize(AllFrm(CurrFrame_X - 1, CurrFrame_Y)).Width))
                            ' The left edge follows the left neighbour in the same row, offset by
                            ' that neighbour's scaled width plus the scaled gap.
                            TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y)) = TemplateRowNum(AllFrm(CurrFrame_X - 1, CurrFrame_Y)) + SizeRatioX * TemplateSize(AllFrm(CurrFrame_X - 1, CurrFrame_Y)).Width + SizeRatioX * CurrSearchCombinedNum
                            For i = CurrFrame_Y To 0 Step -1
                                For j = 0 To DestNum - 1
                                    If AllFrm(j, i) <> -1 Then
                                        If Math.Abs(TemplateLocation(AllFrm(CurrFrame_X, CurrFrame_Y)).X - (TemplateLocation(AllFrm(j, i)).X + TemplateSize(AllFrm(j, i)).Width)) < SearchNearestFrm Then
                                            SearchNearestFrm = Math.Abs(TemplateLocation(AllFrm(CurrFrame_X, CurrFrame_Y)).X - (TemplateLocation(AllFrm(j, i)).X + TemplateSize(AllFrm(CurrFrame_X - 1, CurrFrame_Y)).Width))
                                        End If
                                    End If
                                Next
                            Next

                            ' The frame takes its left neighbour's top, so the row stays aligned.
                            TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y)) = TemplateColNum(AllFrm(CurrFrame_X - 1, CurrFrame_Y))
                            CurrFrame = TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y)) + SizeRatioX * TemplateSize(AllFrm(CurrFrame_X, CurrFrame_Y)).Width
                            CurrFrameBottom = TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y)) + SizeRatioY * TemplateSize(AllFrm(CurrFrame_X, CurrFrame_Y)).Height
                            LeftCorner.X = TemplateRowNum(AllFrm(CurrFrame_X, CurrFrame_Y))
                            LeftCorner.Y = TemplateColNum(AllFrm(CurrFrame_X, CurrFrame_Y))
                            LeftCornerW.X = CurrFrame - 1
                            LeftCornerW.Y = LeftCorner.Y
                            LeftCornerH.X = CurrFrame - 1
                            LeftCornerH.Y = CurrFrameBottom - 1
                            LeftCornerWH.X = LeftCorner.X
                            LeftCornerWH.Y = CurrFrameBottom - 1
                            Draw_Line(LeftCorner, LeftCornerW, pbShapeMask.Image)
                            Draw_Line(LeftCornerW, LeftCornerH, pbShapeMask.Image)
                            Draw_Line(LeftCornerH, LeftCornerWH, pbShapeMask.Image)
                            Draw_Line(LeftCornerWH, LeftCorner, pbShapeMask.Image)

                            MinX_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCorner.X
                            MaxX_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCornerW.X
                            MinY_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCorner.Y
                            MaxY_Array(AllFrm(CurrFrame_X, CurrFrame_Y)) = LeftCornerH.Y

                        End If
                    End If
                End If
            Next
        Next

        ' Right-clicking the mask now opens ContextMenuSplitFrm.
        pbShapeMask.ContextMenu = ContextMenuSplitFrm

        ' Delete Frames
        For i = 0 To DestNum - 1
            ' ifNotFreeTemplate may be unset. When it is set, each flagged template's SplitFrm is
            ' marked separated and deleted, then hidden along with its corners, which also keeps
            ' it out of the seam pass below.
            If Not ifNotFreeTemplate Is Nothing Then
                If ifNotFreeTemplate(i) = True Then
                    SplitFrm(i).ifSeparated = True
                    SplitFrm(i).ifDeleted = True
                    SplitFrm(i).SetAllCornersUnvisible()
                    SplitFrm(i).Visible = False
                End If
            End If
        Next

        For CurrFrame_Y = 0 To DestNum - 1
            For CurrFrame_X = 0 To DestNum - 1
                ' For each ordered pair of live frames, closes a one-pixel overlap or gap between
                ' the first frame's bottom or right edge and the second's top or left. The second
                ' frame's edge moves, and its height or width is adjusted so its far edge stays
                ' put. Example: first frame Top 0 and Height 100, second Top 99, give 100 = 99 +
                ' 1, so the second moves to Top 100 and loses one pixel of height.
                If SplitFrm(CurrFrame_Y).ifDeleted = False And SplitFrm(CurrFrame_X).ifDeleted = False Then
                    If SplitFrm(CurrFrame_Y).Top + SplitFrm(CurrFrame_Y).Height = SplitFrm(CurrFrame_X).Top + 1 Then
                        SplitFrm(CurrFrame_X).Top = SplitFrm(CurrFrame_Y).Top + SplitFrm(CurrFrame_Y).Height
                        SplitFrm(CurrFrame_X).Height = SplitFrm(CurrFrame_X).Height - 1
                    End If
                    If SplitFrm(CurrFrame_Y).Top + SplitFrm(CurrFrame_Y).Height = SplitFrm(CurrFrame_X).Top - 1 Then
                        SplitFrm(CurrFrame_X).Top = SplitFrm(CurrFrame_Y).Top + SplitFrm(CurrFrame_Y).Height
                        SplitFrm(CurrFrame_X).Height = SplitFrm(CurrFrame_X).Height + 1
                    End If

                    If SplitFrm(CurrFrame_Y).Left + SplitFrm(CurrFrame_Y).Width = SplitFrm(CurrFrame_X).Left + 1 Then
                        SplitFrm(CurrFrame_X).Left = SplitFrm(CurrFrame_Y).Left + SplitFrm(CurrFrame_Y).Width
                        SplitFrm(CurrFrame_X).Width = SplitFrm(CurrFrame_X).Width - 1
                    End If
                    If SplitFrm(CurrFrame_Y).Left + SplitFrm(CurrFrame_Y).Width = SplitFrm(CurrFrame_X).Left - 1 Then
                        SplitFrm(CurrFrame_X).Left = SplitFrm(CurrFrame_Y).Left + SplitFrm(CurrFrame_Y).Width
                        SplitFrm(CurrFrame_X).Width = SplitFrm(CurrFrame_X).Width + 1
                    End If
                End If

            Next
        Next

        ' Runs only after all seams are closed, so it sees the final frame positions.
        CalculateRelocationFrames()
    End Sub

#End Region

End Class
