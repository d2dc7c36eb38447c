' Keeps a per-pixel selection mask for an image shown in a control and writes selection weights
' into a caller-owned effect matrix passed ByRef. The mouse handlers drive it. MouseDown starts a
' path, or selects at once in object and colour modes. MouseMove extends the lasso path, and
' MouseUp rasterises that path to add or remove selection. AreaSelMatrix, OutLineMatrix and the
' effect matrix follow the control's width and height, read from the sender, and a size mismatch
' found when a selection starts reallocates them empty. After each change the outline is rebuilt
' and Redraw is raised so the host repaints through Draw.
Imports System.IO
Imports System.Drawing.Imaging

Public Class AreaSelection
   Private bckW As Integer
   Private bckH As Integer
   Private prev_X As Long
   Private prev_Y As Long
   Public Visible As Boolean
   Public isMouseDown As Boolean
   Private SelMode As SelectMode
   ''' <summary>
   ''' Starts as a 1 by 1 array so the size checks in Draw and the update methods always have
   ''' something to measure; the first selection finds a mismatch and reallocates it at control
   ''' size, and values above 0 mark selected pixels.
   ''' </summary>
   Private AreaSelMatrix(0, 0) As Single
   ''' <summary>
   ''' Nonzero entries mark selected pixels that have at least one unselected neighbour, and Draw
   ''' paints a dot for each.
   ''' </summary>
   Private OutLineMatrix(,) As Integer
   ''' <summary>
   ''' Image colours indexed (x, y, channel) with channels 0 to 2, stored by ObjectSelect and
   ''' ColorSelect for the fill routines.
   ''' </summary>
   Private BitMapMatrix(,,) As Integer
   Private gPath As Drawing2D.GraphicsPath = Nothing
   ''' <summary>
   ''' The lasso is stroked twice, solid black mPenB under the dashed light-yellow mPenS, so it
   ''' shows on light and dark images; mPenU strokes the delete path.
   ''' </summary>
   Private mPenS As Pen = New Pen(Color.LightYellow, 2)
   Private mPenU As Pen = New Pen(Color.WhiteSmoke, 2)
   Private mPenB As Pen = New Pen(Color.Black)
   Private DrawCursor, SelectCursor As Cursor
   'Redraw Event--------------------------------------------------------------------------
   Public Event Redraw()

   '--------------------------------------------------------------------------------------
   Public Enum SelectMode
      Lasso = 0
      Delete = 1
      ObjSelect = 2
      ClrSelect = 3
   End Enum
   Public Sub New()
      ' Dash pattern entries are multiples of the pen width, so {2, 2} at width 2 gives 4-pixel
      ' dashes and gaps.
      Me.mPenS.DashStyle = Drawing2D.DashStyle.Dash
      Me.mPenS.DashCap = Drawing2D.DashCap.Round
      Me.mPenS.DashPattern = New Single() {2, 2}
   End Sub
   ''' <summary>
   ''' Also resets both matrices to 1 by 1, so Draw's size test fails and no outline is painted
   ''' until a new selection reallocates them.
   ''' </summary>
   Public Sub Dispose()
      Me.mPenS.Dispose()
      Me.mPenB.Dispose()
      Me.mPenU.Dispose()
      If DrawCursor IsNot Nothing Then DrawCursor.Dispose()
      If SelectCursor IsNot Nothing Then SelectCursor.Dispose()
      ReDim AreaSelMatrix(0, 0)
      ReDim OutLineMatrix(0, 0)

      GC.Collect()
   End Sub

   Public Sub SetVisible()
      Me.Visible = True
      RaiseEvent Redraw()
   End Sub
   ''' <summary>
   ''' Raises Redraw only when visibility actually changes, while SetVisible raises it every time.
   ''' </summary>
   Public Sub SetUnvisible()
      If Me.Visible = True Then
         Me.Visible = False
         RaiseEvent Redraw()
      End If
   End Sub
   ''' <summary>
   ''' ReDim without Preserve gives zero-filled arrays at the last known control size, clearing the
   ''' effect matrix, the mask and the outline together.
   ''' </summary>
   Public Sub RemoveSelection(ByRef _EffectMatrix As Single(,))
      ReDim _EffectMatrix(0 To bckW - 1, 0 To bckH - 1)
      ReDim AreaSelMatrix(0 To bckW - 1, 0 To bckH - 1)
      ReDim OutLineMatrix(0 To bckW - 1, 0 To bckH - 1)
      RaiseEvent Redraw()
   End Sub
   ''' <summary>
   ''' Reads the control size on every paint, so the outline is drawn only while the mask matches
   ''' the current size; any runtime error jumps to Err_ and ends the paint quietly.
   ''' </summary>
   Public Sub Draw(ByRef g As Graphics, ByVal sender As Object)
      On Error GoTo Err_

      bckW = sender.Width
      bckH = sender.Height
      GraphicsSettings(g)

      Dim x As Integer

      Dim y As Integer

      If (Me.AreaSelMatrix.GetLength(0) = bckW And Me.AreaSelMatrix.GetLength(1) = bckH) Then
         For y = 0 To Me.AreaSelMatrix.GetLength(1) - 1
            For x = 0 To Me.AreaSelMatrix.GetLength(0) - 1
               If Me.OutLineMatrix(x, y) Then
                  ' A 1.2-pixel white circle with a 0.5-pixel black one offset inside gives each
                  ' outline pixel a two-tone dot that stands out on any background.
                  g.DrawEllipse(Pens.White, x, y, 1.2!, 1.2!)
                  g.DrawEllipse(Pens.Black, x + 0.3!, y + 0.3!, 0.5!, 0.5!)
               End If
            Next
         Next
      End If
      ' The path is shown only while the button is held; MouseUp clears isMouseDown, so the stroke
      ' disappears once it has been applied.
      If Me.isMouseDown Then
         If Me.SelMode = SelectMode.Delete Then
            g.DrawPath(Me.mPenU, Me.gPath)
         ElseIf Me.SelMode = SelectMode.Lasso Then
            g.DrawPath(Me.mPenB, Me.gPath)
            g.DrawPath(Me.mPenS, Me.gPath)
         End If
      End If
Err_:
   End Sub

   ''' <summary>
   ''' Starts a new path at the press point without reading the control size or running object or
   ''' colour selection, whatever mode is passed.
   ''' </summary>
   Public Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal _SelMode As SelectMode)
      If (e.Button = Windows.Forms.MouseButtons.Left) Then
         Me.prev_X = e.X
         Me.prev_Y = e.Y
         If (Me.gPath IsNot Nothing) Then Me.gPath.Dispose()
         Me.gPath = New Drawing2D.GraphicsPath
         Me.isMouseDown = True
         Me.SelMode = _SelMode
      End If
   End Sub

   ''' <summary>
   ''' Object and colour modes act on this press alone and redraw at once, while lasso and delete
   ''' only start the path here and are applied in MouseUp.
   ''' </summary>
   Public Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal _SelMode As SelectMode, _
      ByRef EffectMatrix As Single(,), ByVal _BitMapMatrix As Integer(,,), ByVal BlurDist As Integer, ByVal ObjSlctVal As Integer, ByVal SelectCoef As Integer)
      If (e.Button = Windows.Forms.MouseButtons.Left) Then
         Me.prev_X = e.X
         Me.prev_Y = e.Y
         Me.bckW = sender.Width
         Me.bckH = sender.Height
         If (Me.gPath IsNot Nothing) Then Me.gPath.Dispose()
         Me.gPath = New Drawing2D.GraphicsPath
         Me.isMouseDown = True
         Me.SelMode = _SelMode
         If (Me.SelMode = SelectMode.ObjSelect) Then
            ObjectSelect(EffectMatrix, _BitMapMatrix, BlurDist, ObjSlctVal, SelectCoef, e.X, e.Y)
            RaiseEvent Redraw()
         ElseIf (Me.SelMode = SelectMode.ClrSelect) Then
            ColorSelect(EffectMatrix, _BitMapMatrix, ObjSlctVal, SelectCoef, e.X, e.Y)
            RaiseEvent Redraw()
         End If
      End If
   End Sub

   Public Sub MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByRef _cur As Cursor, ByVal _SelMode As SelectMode)
      Me.SelMode = _SelMode
      If (Me.SelMode = SelectMode.Lasso Or Me.SelMode = SelectMode.Delete) Then
         ' Each cursor is built once from resource bytes and reused on every move; Dispose
         ' releases them.
         If DrawCursor Is Nothing Then DrawCursor = New Cursor(New MemoryStream(My.Resources.draw))
         _cur = DrawCursor
      ElseIf (Me.SelMode = SelectMode.ObjSelect Or Me.SelMode = SelectMode.ClrSelect) Then
         If SelectCursor Is Nothing Then SelectCursor = New Cursor(New MemoryStream(My.Resources.ObjSelect))
         _cur = SelectCursor
      End If

      ' Only a left-button drag in lasso or delete mode extends the path; in other modes a move
      ' only sets the cursor.
      If e.Button = Windows.Forms.MouseButtons.Left Then
         Me.bckW = sender.Width
         Me.bckH = sender.Height
         If (Me.SelMode = SelectMode.Lasso Or Me.SelMode = SelectMode.Delete) Then
            AddLine(e.X, e.Y, Me.gPath)
            RaiseEvent Redraw()
         End If
      End If

   End Sub
   Public Sub MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByRef _cur As Cursor, _
      ByRef EffectMatrix As Single(,), ByVal BlurDist As Integer)
      _cur = Cursors.Default
      ' isMouseDown ensures a release without a matching left press does not rasterise a stale or
      ' absent path.
      If (e.Button = Windows.Forms.MouseButtons.Left) And Me.isMouseDown = True Then
         Me.bckW = sender.Width
         Me.bckH = sender.Height
         Me.isMouseDown = False
         If (Me.SelMode = SelectMode.Lasso Or Me.SelMode = SelectMode.Delete) Then
            UpdateEffectMatrixFromDrawing(EffectMatrix, BlurDist)
            RaiseEvent Redraw()
         End If
      End If
   End Sub
   Private Sub AddLine(ByVal _x As Long, ByVal _y As Long, ByRef _gPath As Drawing2D.GraphicsPath)
      ' BL is a re-entry guard, so a call arriving while another is still inside is dropped.
      Static BL As Boolean = True

      If BL Then
         BL = False
         ' Points outside the control are dropped without moving prev_X and prev_Y, so the next
         ' in-range point is joined straight from the last accepted one.
         If (_x >= 0) And (_x < Me.bckW) And (_y >= 0 And _y < Me.bckH) Then
            _gPath.AddLine(Me.prev_X, Me.prev_Y, _x, _y)
            Me.prev_X = _x
            Me.prev_Y = _y
         End If
         BL = True
      End If

   End Sub

   ''' <summary>
   ''' Rebuilds the outline from scratch by marking each selected pixel that has an in-range
   ''' neighbour equal to 0, among its eight neighbours. Neighbours beyond the image edge are
   ''' ignored, so the border alone never marks a pixel. For a 3 by 3 selected block surrounded by
   ''' zeros, the 8 edge pixels are marked and the centre is not.
   ''' </summary>
   Private Sub FillSelectionOutLine()
      Dim stp As Integer = 1, x As Integer, y As Integer, LS_X As Integer, LS_Y As Integer, blackpadding As Boolean
      ReDim Me.OutLineMatrix(0 To Me.AreaSelMatrix.GetLength(0) - 1, 0 To Me.AreaSelMatrix.GetLength(1) - 1)
      For y = 0 To Me.AreaSelMatrix.GetLength(1) - 1
         For x = 0 To Me.AreaSelMatrix.GetLength(0) - 1
            If (Me.AreaSelMatrix(x, y) > 0) Then
               blackpadding = False
               For LS_Y = y - stp To y + stp
                  For LS_X = x - stp To x + stp
                     If Not (LS_X = x And LS_Y = y) And (LS_X >= 0 And LS_Y >= 0 And LS_X < Me.AreaSelMatrix.GetLength(0) And LS_Y < Me.AreaSelMatrix.GetLength(1)) Then
                        If Me.AreaSelMatrix(LS_X, LS_Y) = 0 Then
                           Me.OutLineMatrix(x, y) = 1
                           blackpadding = True
                           ' This leaves only the LS_X loop; the blackpadding test below also
                           ' leaves LS_Y, skipping the remaining neighbours.
                           Exit For
                        End If
                     End If
                  Next LS_X
                  If blackpadding Then Exit For
               Next LS_Y
            End If
         Next x
      Next y
   End Sub

   ''' <summary>
   ''' OutLineMatrix is reallocated at the new size every time. The mask and effect matrix go to
   ''' ResizeMatrices only when their sizes agree; otherwise both are reset empty at the new size
   ''' before the outline is rebuilt.
   ''' </summary>
   Public Sub Resize(ByRef _EffectMatrix As Single(,), ByVal NewWidth As Integer, ByVal NewHeight As Integer)
      Me.bckW = NewWidth : Me.bckH = NewHeight
      ReDim Me.OutLineMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
      If Me.AreaSelMatrix.GetLength(0) = _EffectMatrix.GetLength(0) And Me.AreaSelMatrix.GetLength(1) = _EffectMatrix.GetLength(1) Then
         ResizeMatrices(_EffectMatrix, Me.AreaSelMatrix, NewWidth, NewHeight)
      Else
         ReDim _EffectMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
         ReDim Me.AreaSelMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
      End If
      FillSelectionOutLine()

      RaiseEvent Redraw()
   End Sub
   ''' <summary>
   ''' Rasterises the closed path by filling it on a new transparent bitmap and reading each pixel's
   ''' alpha, divided by 255 to give 0 to 1, inside the path's bounds only. Lasso raises values to
   ''' that coverage and never lowers them, while delete zeroes every covered pixel in both
   ''' matrices.
   ''' </summary>
   Private Sub UpdateEffectMatrixFromDrawing(ByRef _EffectMatrix As Single(,), ByVal BlurDist As Integer)
      If Not (Me.AreaSelMatrix.GetLength(0) = Me.bckW) Or Not (Me.AreaSelMatrix.GetLength(1) = Me.bckH) Then
         ReDim _EffectMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
         ReDim Me.AreaSelMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
         ReDim Me.OutLineMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
      End If

      Dim x As Integer
      Dim y As Integer
      Dim X1 As Integer
      Dim Y1 As Integer
      Dim X2 As Integer
      Dim Y2 As Integer
      Dim AlphaVal_int As Integer
      Dim cond As Boolean
      Dim actual_pic_ID As Boolean
      Dim actpic As Bitmap = New Bitmap(Me.bckW, Me.bckH)

      Dim ResFromActGraph As Graphics = Graphics.FromImage(actpic)

      ' Closing the figure joins the last point back to the MouseDown point, so the fill covers
      ' the enclosed area even if the stroke ended elsewhere.
      Me.gPath.CloseFigure()
      ResFromActGraph.FillPath(Brushes.Aqua, Me.gPath)

      ' The Single bounds are converted to Integer and then clamped to the bitmap, so the loops
      ' and the blur window stay inside the image.
      X1 = Me.gPath.GetBounds().X
      Y1 = Me.gPath.GetBounds().Y
      X2 = X1 + Me.gPath.GetBounds().Width
      Y2 = Y1 + Me.gPath.GetBounds().Height

      If (X1 < 0) Then X1 = 0
      If (Y1 < 0) Then Y1 = 0
      If (X2 >= actpic.Width) Then X2 = actpic.Width - 1
      If (Y2 >= actpic.Height) Then Y2 = actpic.Height - 1

      Dim LckBt As BitmapData = actpic.LockBits(New Rectangle(0, 0, actpic.Width, actpic.Height), _
                          ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
      Dim stride As Integer
      Dim pt As IntPtr
      ' Stride minus Width times 4 is the padding after each row, so adding y times it to 4 times
      ' (y*Width + x) gives y*Stride + 4*x; with Width 100 and Stride 400, pixel (3, 2) sits at
      ' offset 812.
      stride = LckBt.Stride - (actpic.Width * 4)
      pt = LckBt.Scan0

      actual_pic_ID = True
      cond = False
      For y = Y1 To Y2
         For x = X1 To X2
            pt = LckBt.Scan0 'pointer to the area of memory where the image data is stored.
            pt = CType(pt.ToInt64 + (y * stride) + (4 * ((y * actpic.Width) + x)), IntPtr)
            ' Format32bppArgb stores each pixel's bytes as blue, green, red, alpha, so offset 3 is
            ' the alpha.
            AlphaVal_int = System.Runtime.InteropServices.Marshal.ReadByte(pt, 3)
            If (Me.SelMode = SelectMode.Delete) Then
               ' cond records that the delete stroke covered at least one previously selected
               ' pixel, so the blur and outline work below runs only when something was removed.
               If Me.AreaSelMatrix(x, y) > 0 Then
                  If AlphaVal_int > 0 Then cond = True
               End If
               If (AlphaVal_int > 0) Then
                  _EffectMatrix(x, y) = 0 : Me.AreaSelMatrix(x, y) = 0
               End If
            ElseIf (Me.SelMode = SelectMode.Lasso) Then
               If (_EffectMatrix(x, y) < (AlphaVal_int / 255)) Then
                  _EffectMatrix(x, y) = AlphaVal_int / 255
               End If
               If (Me.AreaSelMatrix(x, y) < (AlphaVal_int / 255)) Then
                  Me.AreaSelMatrix(x, y) = AlphaVal_int / 255
                  ' Cleared only when the mask rises somewhere, so a lasso over an already
                  ' selected area skips the blur and the outline rebuild.
                  actual_pic_ID = False
               End If
            End If
         Next
      Next y

      actpic.UnlockBits(LckBt)
      actpic.Dispose()
      actpic = Nothing
      If (Me.SelMode = SelectMode.Delete) Then
         If (cond) Then '''Last Changed Area for shadow Blur
            ' The blur is limited to the path's clamped bounds and skipped when BlurDist is 0.
            If (BlurDist > 0) Then BlurEffectMatrix(_EffectMatrix, BlurDist, X1, Y1, X2, Y2, True)
            FillSelectionOutLine()
         End If
      ElseIf (Me.SelMode = SelectMode.Lasso) Then
         If (Not actual_pic_ID) Then
            If (BlurDist > 0) Then BlurEffectMatrix(_EffectMatrix, BlurDist, X1, Y1, X2, Y2, True)
            FillSelectionOutLine()
         End If
      End If

   End Sub

   ''' <summary>
   ''' Grows a region from the clicked pixel up to 100 pixels in each direction, then blurs that
   ''' window and rebuilds the outline; images under 10 pixels wide are ignored.
   ''' </summary>
   Private Sub ObjectSelect(ByRef EffectMatrix As Single(,), ByVal _BitMapMatrix As Integer(,,), ByVal BlurDist As Integer, ByVal ObjSlctVal As Integer, ByVal SelectCoef As Integer, _
      ByVal PixX As Integer, ByVal PixY As Integer)
      If (_BitMapMatrix.GetLength(0) < 10) Then Exit Sub

      Dim quartW As Integer, QurtH As Integer, QuarterNum As Integer, X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer
      quartW = 100
      QurtH = 100

      If Not (Me.AreaSelMatrix.GetLength(0) = Me.bckW) Or Not (Me.AreaSelMatrix.GetLength(1) = Me.bckH) Then
         ReDim EffectMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
         ReDim Me.AreaSelMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
         ReDim Me.OutLineMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
      End If

      Me.BitMapMatrix = _BitMapMatrix
      ' The clicked pixel is the seed, and growth spreads from any pixel whose effect value equals
      ' ObjSlctVal, including pixels selected earlier.
      EffectMatrix(PixX, PixY) = ObjSlctVal
      Me.AreaSelMatrix(PixX, PixY) = ObjSlctVal
      For QuarterNum = 1 To 4
         FillQuarterMatrix(EffectMatrix, PixX, PixY, SelectCoef, ObjSlctVal, QuarterNum, quartW, QurtH)
      Next

      ' Gives the blur window. A click at (30, 250) on a 640 by 480 image gives X 0 to 130 and Y
      ' 150 to 350. Unlike the lasso, BlurEffectMatrix is called here even when BlurDist is 0.
      X1 = PixX - quartW
      If (X1 < 0) Then X1 = 0
      Y1 = PixY - QurtH
      If (Y1 < 0) Then Y1 = 0
      X2 = PixX + quartW
      If (X2 >= EffectMatrix.GetLength(0)) Then X2 = EffectMatrix.GetLength(0) - 1
      Y2 = PixY + QurtH
      If (Y2 >= EffectMatrix.GetLength(1)) Then Y2 = EffectMatrix.GetLength(1) - 1
      BlurEffectMatrix(EffectMatrix, BlurDist, X1, Y1, X2, Y2, True)
      FillSelectionOutLine()
   End Sub

   ''' <summary>
   ''' Grows the selection through one quadrant around the click: 1 goes right and up, 2 left and
   ''' up, 3 left and down, 4 right and down. Each is limited to QurtW by QurtH and to rows and
   ''' columns 1 through length minus 2, so every visited pixel's eight neighbours exist.
   ''' </summary>
   Private Sub FillQuarterMatrix(ByRef EffectMatrix As Single(,), ByVal PixX As Integer, ByVal PixY As Integer, ByVal SelectCoef As Integer, _
      ByVal ObjSlctVal As Integer, ByVal QuaterNum As Integer, ByVal QurtW As Integer, ByVal QurtH As Integer)

      Dim X As Integer, Y As Integer, B As Integer, G As Integer, R As Integer
      Dim AvegR As Integer, inX As Integer, inY As Integer
      Dim xStep As Integer, yStep As Integer, xEndPos As Integer, yEndPos As Integer, direct As Integer
      Dim widthFor2W As Integer, Hfor2H As Integer, MainR As Integer, MainB As Integer, MainG As Integer
      Dim AvRGB As Integer

      widthFor2W = QurtW
      Hfor2H = QurtH
      ' The reference colour and its average are read at the real click point, before the zero
      ' replacement and the edge clamp below.
      MainR = Me.BitMapMatrix(PixX, PixY, 0)
      MainG = Me.BitMapMatrix(PixX, PixY, 1)
      MainB = Me.BitMapMatrix(PixX, PixY, 2)
      AvRGB = (MainB / 3) + (MainG / 3) + (MainR / 3)

      ' Zero channels become 1 so the ratios below never divide by zero.
      If (MainB = 0) Then MainB = 1
      If (MainG = 0) Then MainG = 1
      If (MainR = 0) Then MainR = 1

      ' A click on the outer row or column starts one pixel in, so the eight neighbours stay in range.
      PixX = Math.Min(Math.Max(PixX, 1), Me.BitMapMatrix.GetLength(0) - 2)
      PixY = Math.Min(Math.Max(PixY, 1), Me.BitMapMatrix.GetLength(1) - 2)
      inX = PixX
      inY = PixY
      Select Case QuaterNum
         Case 1
            If PixX + widthFor2W < Me.BitMapMatrix.GetLength(0) - 2 Then xEndPos = PixX + widthFor2W Else xEndPos = Me.BitMapMatrix.GetLength(0) - 2
            If PixY - Hfor2H > 1 Then yEndPos = PixY - Hfor2H Else yEndPos = 1
            xStep = 1 : yStep = -1 '' One Quater

         Case 2
            If PixX - widthFor2W > 1 Then xEndPos = PixX - widthFor2W Else xEndPos = 1
            If PixY - Hfor2H > 1 Then yEndPos = PixY - Hfor2H Else yEndPos = 1
            xStep = -1 : yStep = -1

         Case 3
            If PixX - widthFor2W > 1 Then xEndPos = PixX - widthFor2W Else xEndPos = 1
            If PixY + Hfor2H < Me.BitMapMatrix.GetLength(1) - 2 Then yEndPos = PixY + Hfor2H Else yEndPos = Me.BitMapMatrix.GetLength(1) - 2
            xStep = -1 : yStep = 1

         Case 4
            If PixX + widthFor2W < Me.BitMapMatrix.GetLength(0) - 2 Then xEndPos = PixX + widthFor2W Else xEndPos = Me.BitMapMatrix.GetLength(0) - 2
            If PixY + Hfor2H < Me.BitMapMatrix.GetLength(1) - 2 Then yEndPos = PixY + Hfor2H Else yEndPos = Me.BitMapMatrix.GetLength(1) - 2
            xStep = 1 : yStep = 1
      End Select

      ' Makes two passes. The first walks outward from the click and the second walks back from
      ' the far corner, so a pixel whose selected neighbour was only found later in the first pass
      ' is still picked up.
      For direct = 0 To 1 ''desc is 0, incr is 1
         For Y = inY To yEndPos Step yStep
            For X = inX To xEndPos Step xStep
               ' A pixel joins only if it is not yet selected and one of its eight neighbours
               ' already holds ObjSlctVal, which keeps the region connected to the seed.
               If Not (EffectMatrix(X, Y) = ObjSlctVal) Then
                  If (EffectMatrix(X - 1, Y - 1) = ObjSlctVal Or EffectMatrix(X, Y - 1) = ObjSlctVal Or EffectMatrix(X + 1, Y - 1) = ObjSlctVal Or _
                     EffectMatrix(X - 1, Y) = ObjSlctVal Or EffectMatrix(X + 1, Y) = ObjSlctVal Or _
                     EffectMatrix(X - 1, Y + 1) = ObjSlctVal Or EffectMatrix(X, Y + 1) = ObjSlctVal Or EffectMatrix(X + 1, Y + 1) = ObjSlctVal) Then

                     B = Me.BitMapMatrix(X, Y, 0)
                     G = Me.BitMapMatrix(X, Y, 1)
                     R = Me.BitMapMatrix(X, Y, 2)
                     AvegR = (((R) + (G) + (B)) / 3)
                     If (R = 0) Then R = 1
                     If (G = 0) Then G = 1
                     If (B = 0) Then B = 1

                     ' Two channel ratios of the pixel must each lie within SelectCoef / 100 of
                     ' the reference's, and its channel average within SelectCoef of the reference
                     ' average. With SelectCoef 10 those limits are 0.1 and 10 levels.
                     If (Math.Abs((MainB / MainG) - (R / G)) <= SelectCoef * 0.01) And (Math.Abs((MainG / MainR) - (G / B)) <= SelectCoef * 0.01) Then
                        If Not Math.Abs(AvRGB - AvegR) > SelectCoef Then
                           EffectMatrix(X, Y) = ObjSlctVal
                           Me.AreaSelMatrix(X, Y) = ObjSlctVal
                        End If
                     End If
                  End If
               End If
            Next X
         Next Y
         'changing direction
         inY = yEndPos
         ' Swapping start and end and reversing both steps makes the second pass run from the far
         ' corner back to the click.
         yEndPos = PixY
         inX = xEndPos
         xEndPos = PixX
         yStep = yStep * -1
         xStep = xStep * -1
      Next direct
   End Sub

   ''' <summary>
   ''' Marks every pixel of similar colour across the whole image, connected or not, then rebuilds
   ''' the outline; images under 10 pixels wide are ignored.
   ''' </summary>
   Private Sub ColorSelect(ByRef EffectMatrix As Single(,), ByVal _BitMapMatrix As Integer(,,), ByVal ObjSlctVal As Integer, ByVal SelectCoef As Integer, ByVal PixX As Integer, ByVal PixY As Integer)
      If (_BitMapMatrix.GetLength(0) < 10) Then Exit Sub

      If Not (Me.AreaSelMatrix.GetLength(0) = Me.bckW) Or Not (Me.AreaSelMatrix.GetLength(1) = Me.bckH) Then
         ReDim EffectMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
         ReDim Me.AreaSelMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
         ReDim Me.OutLineMatrix(0 To Me.bckW - 1, 0 To Me.bckH - 1)
      End If

      Me.BitMapMatrix = _BitMapMatrix
      FillColSelectMatrix(EffectMatrix, PixX, PixY, SelectCoef, ObjSlctVal)
      FillSelectionOutLine()

   End Sub

   Private Sub FillColSelectMatrix(ByRef EffectMatrix As Single(,), ByVal PixX As Integer, ByVal PixY As Integer, ByVal SelectCoef As Integer, ByVal ObjSlctVal As Integer)
      Dim stp As Integer = 2, X As Integer, Y As Integer, B As Integer, G As Integer, R As Integer, MainR As Integer, MainB As Integer, MainG As Integer
      '' In this function ObjSlctval id only 1 or 2. 1 if selec 2 if deselect
      Dim colselM(EffectMatrix.GetLength(0) - 1, EffectMatrix.GetLength(1) - 1) As Single

      ' Fills the scratch matrix with -1 for "no match", since a new Single array starts at 0 and
      ' the later tests treat any value other than -1 as a match.
      For y = 0 To EffectMatrix.GetLength(1) - 1
         For x = 0 To EffectMatrix.GetLength(0) - 1
            colselM(x, y) = -1
         Next x
      Next y
      colselM(PixX, PixY) = ObjSlctVal

      MainR = Me.BitMapMatrix(PixX, PixY, 0) '' Color Of Start Point
      MainG = Me.BitMapMatrix(PixX, PixY, 1)
      MainB = Me.BitMapMatrix(PixX, PixY, 2)
      If (MainB = 0) Then MainB = 1
      If (MainG = 0) Then MainG = 1
      If (MainR = 0) Then MainR = 1

      ' Expects the bitmap and the effect matrix to be the same size; unlike object selection,
      ' only the two colour ratios are tested, with no brightness limit.
      For Y = 0 To Me.BitMapMatrix.GetLength(1) - 1 '' In Bitmap Matrix If Not Select Where Pixel Color Close To Select Color Fill Color Selecript
         For X = 0 To Me.BitMapMatrix.GetLength(0) - 1
            R = Me.BitMapMatrix(X, Y, 0)
            G = Me.BitMapMatrix(X, Y, 1)
            B = Me.BitMapMatrix(X, Y, 2)
            If (B = 0) Then B = 1
            If (G = 0) Then G = 1
            If (R = 0) Then R = 1
            If (Math.Abs((MainB / MainG) - (B / G)) <= SelectCoef * 0.01) AndAlso (Math.Abs((MainG / MainR) - (G / R)) <= SelectCoef * 0.01) Then
               colselM(X, Y) = ObjSlctVal
            End If
         Next X
      Next Y

      ' Selecting copies matches into the mask, zeroes the rest, blurs the scratch copy and merges
      ' it into the effect matrix by maximum, so existing effect values are never lowered.
      If ObjSlctVal = 1 Then
         For Y = 0 To EffectMatrix.GetLength(1) - 1
            For X = 0 To EffectMatrix.GetLength(0) - 1
               If Not (colselM(X, Y) = -1) Then
                  Me.AreaSelMatrix(X, Y) = colselM(X, Y)
               Else
                  colselM(X, Y) = 0
               End If
            Next X
         Next Y

         BlurAnyMatrix(colselM, 0, True)

         For Y = 0 To EffectMatrix.GetLength(1) - 1
            For X = 0 To EffectMatrix.GetLength(0) - 1
               If colselM(X, Y) > EffectMatrix(X, Y) Then EffectMatrix(X, Y) = colselM(X, Y)
            Next X
         Next Y
      Else
         ' Any other value writes ObjSlctVal into both the effect matrix and the mask at matching
         ' pixels, with no blur.
         For Y = 0 To EffectMatrix.GetLength(1) - 1
            For X = 0 To EffectMatrix.GetLength(0) - 1
               If Not (colselM(X, Y) = -1) Then EffectMatrix(X, Y) = colselM(X, Y) : Me.AreaSelMatrix(X, Y) = colselM(X, Y)
            Next X
         Next Y
      End If
      ' Shrinks the scratch matrix so its full-size storage can be reclaimed.
      ReDim colselM(0, 0)
   End Sub

End Class
