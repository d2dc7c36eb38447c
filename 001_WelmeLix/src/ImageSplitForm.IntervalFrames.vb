' Lays out one resizable frame per template over the picture so the user can split an image by
' interval. ShowIntervalSplitImageFrame scales the templates' overall bounding box into
' pbShapeMask, records each template's scaled edges in
' MinX_Array/MaxX_Array/MinY_Array/MaxY_Array, and creates a SplitFrame per template through
' AddFrame. Those arrays are the shared state that RelocateFrames, CalculateRelocationFrames and
' the reset menu handlers use to put frames back: each converts the stored image coordinates to
' control coordinates and offsets them by the mask's current Left/Top, so the grouped frames
' follow the mask. Each frame's events are wired to the handlers here, which select rows or
' columns, detach frames from the group ("separated") and drag either the whole group with the
' mask or only the selected frames.
Partial Public Class ImageSplitForm
    Inherits System.Windows.Forms.Form



    Public Sub ShowIntervalSplitImageFrame()

        Dim m_Start_Location As Point
        Dim m_End_Location As Point
        Dim m_Left_Down_Location As Point
        Dim m_Right_Up_Location As Point

        Dim TempPic As Bitmap

        ' split Image by interval
        Dim IntervalIndex(DestNum, DestNum) As Integer
        Dim IntervalX(DestNum) As Single
        Dim IntervalY(DestNum) As Single


        Dim RowFrmNum As Integer
        Dim ColFrmNum As Integer
        Dim SizeRatio As Double
        Dim FrameRatio As Double

        ' set general offset scale
        Dim m_Scale_Left(DestNum) As Single
        Dim m_Scale_Top(DestNum) As Single
        Dim SumStartLeft, SumStartTop, SumEndRight, SumEndBottom As Single
        Dim SumWidth, SumHeight As Single

        ' Initial delete all of splitFrames
        DeleteAllFrames()
        ifSplitImg = True

        ' Culculate all of template group size
        Dim i_Scale_Index As Single
        Dim i_Frame_Index As Single
        Dim m_Left, m_Top, m_Right, m_Bottom As Single
        Dim m_tmpRight, m_tmpBottom As Single

        ' Seeds the bounding box with template 0, then widens it to every template's edges. For
        ' example, templates at X 0 width 100 and X 100 width 50 give SumStartLeft 0, SumEndRight
        ' 150 and SumWidth 151, because the +1 counts both edge pixels.
        SumStartLeft = TemplateLocation(0).X
        SumStartTop = TemplateLocation(0).Y
        SumEndRight = SumStartLeft + TemplateSize(0).Width
        SumEndBottom = SumStartTop + TemplateSize(0).Height
        For i_Scale_Index = 0 To DestNum - 1

            If TemplateLocation(i_Scale_Index).X < SumStartLeft Then
                SumStartLeft = TemplateLocation(i_Scale_Index).X
            End If
            If TemplateLocation(i_Scale_Index).Y < SumStartTop Then
                SumStartTop = TemplateLocation(i_Scale_Index).Y
            End If
        Next
        For i_Scale_Index = 0 To DestNum - 1
            If TemplateLocation(i_Scale_Index).X + TemplateSize(i_Scale_Index).Width > SumEndRight Then
                SumEndRight = TemplateLocation(i_Scale_Index).X + TemplateSize(i_Scale_Index).Width
            End If
            If TemplateLocation(i_Scale_Index).Y + TemplateSize(i_Scale_Index).Height > SumEndBottom Then
                SumEndBottom = TemplateLocation(i_Scale_Index).Y + TemplateSize(i_Scale_Index).Height
            End If
        Next
        SumWidth = SumEndRight - SumStartLeft + 1
        SumHeight = SumEndBottom - SumStartTop + 1

        ' add the splitImg shape mask
        pbPicture.Controls.Add(pbShapeMask)
        ' The mask is added to pbPicture's controls, the same container AddFrame uses for the
        ' frames, so mask Left/Top and frame Left/Top share one coordinate space.
        Call SetOverAllShapeMask()
        pbShapeMask.BackColor = Color.Transparent

        pbShapeMask.Visible = True


        ' locate the pbShapeMask
        SizeRatio = SumHeight / SumWidth * (pbShapeMask.Width / pbShapeMask.Height)
        ' locate by height
        If SizeRatio < 1 Then
            pbShapeMask.Height = pbShapeMask.Height * SizeRatio
            pbShapeMask.Top = (pbPicture.Height - pbShapeMask.Height) / 2
        Else
            ' locate by width
            pbShapeMask.Width = pbShapeMask.Width / SizeRatio
            pbShapeMask.Left = (pbPicture.Width - pbShapeMask.Width) / 2
        End If

        ' Locate image corners
        Call LocateShapeMaskCorners(pbShapeMask)


        ' start geometry location & size
        pbShapeMask.Image = New System.Drawing.Bitmap(pbShapeMask.Width, pbShapeMask.Height)
        SizeData.Height = pbShapeMask.Image.Height
        SizeData.Width = pbShapeMask.Image.Width

        Dim Scale_Width As Double
        Dim Scale_Height As Double

        ' Pixels of mask image per template unit. With a 400-pixel-wide image and SumWidth 151,
        ' Scale_Width is about 2.65.
        Scale_Width = pbShapeMask.Image.Width / SumWidth
        Scale_Height = pbShapeMask.Image.Height / SumHeight

        For i_Scale_Index = 0 To DestNum - 1

            ' Left/top edges are rounded after scaling the template's offset from the group's
            ' corner. The right/bottom edges are scaled from offset plus size, then reduced by 1
            ' below to become the last covered pixel. For example, with Scale_Width 2, offset 10
            ' and width 50, the frame spans pixels 20 to 119.
            m_Scale_Left(i_Scale_Index) = CSng(Math.Round((TemplateLocation(i_Scale_Index).X - SumStartLeft) * Scale_Width))
            m_Scale_Top(i_Scale_Index) = CSng(Math.Round((TemplateLocation(i_Scale_Index).Y - SumStartTop) * Scale_Height))

            m_tmpRight = CSng(Math.Round(Scale_Width * (TemplateLocation(i_Scale_Index).X - SumStartLeft + TemplateSize(i_Scale_Index).Width)))
            m_tmpBottom = CSng(Math.Round(Scale_Height * (TemplateLocation(i_Scale_Index).Y - SumStartTop + TemplateSize(i_Scale_Index).Height)))

            m_Start_Location.X = m_Scale_Left(i_Scale_Index)
            m_Start_Location.Y = m_Scale_Top(i_Scale_Index)

            ' m_End_Location is the top-right corner and m_Left_Down_Location the bottom-right
            ' corner, as the assignments show. Only these and m_Start_Location feed the arrays and
            ' AddFrame.
            m_End_Location.X = m_tmpRight - 1
            m_End_Location.Y = m_Start_Location.Y

            m_Left_Down_Location.X = m_tmpRight - 1
            m_Left_Down_Location.Y = m_tmpBottom - 1

            m_Right_Up_Location.X = m_Start_Location.X
            m_Right_Up_Location.Y = m_tmpBottom - 1

            ' TemplatesArray is read one position ahead of the loop index, so template i here is
            ' TemplatesArray(i + 1).
            mTemplate = TemplatesArray(i_Scale_Index + 1)

            ' Draw Template
            Call DrawMyTemplate(pbShapeMask.Image, mTemplate, New Rectangle((mTemplate.X - SumStartLeft) * Scale_Width, (mTemplate.Y - SumStartTop) * Scale_Height, _
                                (mTemplate.Width - 1) * Scale_Width, (mTemplate.Height - 1) * Scale_Height))
            ' These inclusive scaled edges are what every later relocation rebuilds the frames
            ' from, so they must stay indexed like SplitFrm.
            MinX_Array(i_Scale_Index) = m_Start_Location.X
            MaxX_Array(i_Scale_Index) = m_End_Location.X
            MinY_Array(i_Scale_Index) = m_Start_Location.Y
            MaxY_Array(i_Scale_Index) = m_Left_Down_Location.Y

            ' The width and height passed exclude the end pixel; AddFrame adds it back with its
            ' +1, so the example above becomes a 100-pixel-wide frame when the ratio is 1.
            AddFrame(m_Start_Location.X, _
                     m_Start_Location.Y, _
                     m_End_Location.X - m_Start_Location.X, _
                     m_Left_Down_Location.Y - m_Start_Location.Y, _
                     mTemplate)
        Next

        ' Set all of frames can popup one contextMenu
        pbShapeMask.ContextMenu = ContextMenuSplitFrm

        For i_Frame_Index = 0 To DestNum - 1
            ' Templates flagged in ifNotFreeTemplate start out separated, deleted and hidden. The
            ' group drag and RelocateFrames skip separated frames, so these stay hidden. When the
            ' array is Nothing, every frame stays in the group.
            If Not ifNotFreeTemplate Is Nothing Then
                If ifNotFreeTemplate(i_Frame_Index) Then
                    SplitFrm(i_Frame_Index).ifSeparated = True
                    SplitFrm(i_Frame_Index).ifDeleted = True
                    SplitFrm(i_Frame_Index).SetAllCornersUnvisible()
                    SplitFrm(i_Frame_Index).Visible = False
                End If
            End If
        Next

        ' Modify all location & size before hide notFreeTemplate
        Dim j_Scale_Index As Single
        ' Snaps neighbouring frames that rounding left one pixel apart or overlapping. If frame i
        ' has Top 10 and Height 20, its bottom is at 30. A frame j with Top 29 is moved to 30 and
        ' loses a pixel of height. A frame j with Top 31 is moved to 30 and gains one. The same is
        ' done for left/right edges. Deleted frames are ignored on both sides.
        For i_Frame_Index = 0 To DestNum - 1
            For j_Scale_Index = 0 To DestNum - 1
                If Not SplitFrm(i_Frame_Index).ifDeleted And Not SplitFrm(j_Scale_Index).ifDeleted Then
                    If SplitFrm(i_Frame_Index).Top + SplitFrm(i_Frame_Index).Height = SplitFrm(j_Scale_Index).Top + 1 Then
                        SplitFrm(j_Scale_Index).Top = SplitFrm(i_Frame_Index).Top + SplitFrm(i_Frame_Index).Height
                        SplitFrm(j_Scale_Index).Height -= 1
                    End If
                    If SplitFrm(i_Frame_Index).Top + SplitFrm(i_Frame_Index).Height = SplitFrm(j_Scale_Index).Top - 1 Then
                        SplitFrm(j_Scale_Index).Top = SplitFrm(i_Frame_Index).Top + SplitFrm(i_Frame_Index).Height
                        SplitFrm(j_Scale_Index).Height += 1
                    End If
                    If SplitFrm(i_Frame_Index).Left + SplitFrm(i_Frame_Index).Width = SplitFrm(j_Scale_Index).Left + 1 Then
                        SplitFrm(j_Scale_Index).Left = SplitFrm(i_Frame_Index).Left + SplitFrm(i_Frame_Index).Width
                        SplitFrm(j_Scale_Index).Width -= 1
                    End If
                    If SplitFrm(i_Frame_Index).Left + SplitFrm(i_Frame_Index).Width = SplitFrm(j_Scale_Index).Left - 1 Then
                        SplitFrm(j_Scale_Index).Left = SplitFrm(i_Frame_Index).Left + SplitFrm(i_Frame_Index).Width
                        SplitFrm(j_Scale_Index).Width += 1
                    End If
                End If
            Next
        Next

        ' Next Step

        Call CalculateRelocationFrames()

    End Sub


    ''' <summary>
    ''' Draws a dashed black-and-white line between two points directly into the pixel memory.
    ''' PicBMP is ByRef, so the caller's bitmap is disposed and the caller's variable ends up
    ''' holding the new copy that was drawn on.
    ''' </summary>
    Private Sub Draw_Line(ByVal P1 As Point, ByVal P2 As Point, ByRef PicBMP As Bitmap)

        If PicBMP Is Nothing Then Exit Sub

        Dim m As Single
        Dim b As Single
        Dim x As Integer
        Dim y As Integer
        Dim tmpX As Integer
        Dim tmpY As Integer
        Dim small As Integer
        Dim large As Integer
        Dim changeNum As Integer
        Dim tmpPicBMP As Bitmap

        changeNum = 2

        ' Works on a same-size copy and disposes the original, so the caller must not keep other
        ' references to the old bitmap.
        tmpPicBMP = PicBMP.GetThumbnailImage(PicBMP.Width, PicBMP.Height, Nothing, New IntPtr)
        PicBMP.Dispose()

        PicBMP = tmpPicBMP

        Dim Ptr As IntPtr
        Dim Ptr_Interval As Integer
        Dim C_Value As Byte
        Dim m_Rectangle As Rectangle

        m_Rectangle = New Rectangle(0, 0, PicBMP.Width, PicBMP.Height)
        ' Locks as 32bpp ARGB, so each pixel is 4 bytes in blue, green, red, alpha order, which is
        ' the order the WriteByte calls below use.
        Dim DataList As Imaging.BitmapData = PicBMP.LockBits(m_Rectangle, Imaging.ImageLockMode.ReadWrite, _
                                                             Imaging.PixelFormat.Format32bppArgb)

        ' Around the image pixel read and write
        Ptr = DataList.Scan0
        ' Padding bytes at the end of each row. Adding y times this to 4*(y*Width + x) equals
        ' y*Stride + 4*x, the start of pixel (x, y).
        Ptr_Interval = DataList.Stride - (PicBMP.Width * 4)

        ' if the line is vertucal
        If P1.X = P2.X Then
            x = P1.X

            If P1.Y < P2.Y Then
                small = P1.Y
                large = P2.Y
            Else
                small = P2.Y
                large = P1.Y
            End If
            For y = small To large
                ' Points outside the bitmap are skipped instead of written, so the ends of the
                ' line may lie off the image.
                If x >= 0 And x < PicBMP.Width And y >= 0 And y < PicBMP.Height Then
                    Ptr = DataList.Scan0
                    Ptr = New IntPtr(Ptr.ToInt64 + y * Ptr_Interval + 4 * (y * PicBMP.Width + x))

                    ' If this line is the seperater of SplitFrm
                    If Fix(y / changeNum) Mod 2 = 0 Then
                        C_Value = 0
                    Else
                        C_Value = 255
                    End If

                    Call System.Runtime.InteropServices.Marshal.WriteByte(Ptr, 0, C_Value)
                    Call System.Runtime.InteropServices.Marshal.WriteByte(Ptr, 1, C_Value)
                    Call System.Runtime.InteropServices.Marshal.WriteByte(Ptr, 2, C_Value)
                    Call System.Runtime.InteropServices.Marshal.WriteByte(Ptr, 3, 255)
                End If
            Next

        Else
            ' For example, P1 (0,0) and P2 (10,5) give m 0.5 and b 0; at x 3 the value 1.5 is
            ' rounded by CInt to the even 2.
            m = (P2.Y - P1.Y) / (P2.X - P1.X)
            b = P2.Y - m * P2.X

            If P1.X < P2.X Then
                small = P1.X
                large = P2.X
            Else
                small = P2.X
                large = P1.X
            End If
            For x = small To large
                y = CInt(m * x + b)
                If x >= 0 And x < PicBMP.Width And y >= 0 And y < PicBMP.Height Then
                    Ptr = DataList.Scan0
                    Ptr = New IntPtr(Ptr.ToInt64 + y * Ptr_Interval + 4 * (y * PicBMP.Width + x))

                    ' If this line is the seperater of SplitFrm
                    If Fix(x / changeNum) Mod 2 = 0 Then
                        C_Value = 0
                    Else
                        C_Value = 255
                    End If

                    Call System.Runtime.InteropServices.Marshal.WriteByte(Ptr, 0, C_Value)
                    Call System.Runtime.InteropServices.Marshal.WriteByte(Ptr, 1, C_Value)
                    Call System.Runtime.InteropServices.Marshal.WriteByte(Ptr, 2, C_Value)
                    Call System.Runtime.InteropServices.Marshal.WriteByte(Ptr, 3, 255)
                End If
            Next
        End If

        ' Unlocking copies the written bytes back into the bitmap. It must happen before the
        ' bitmap is used again.
        PicBMP.UnlockBits(DataList)

    End Sub

    ''' <summary>
    ''' Creates one SplitFrame for a template and places it over the mask. The incoming coordinates
    ''' are in mask-image pixels and are converted to pbPicture pixels.
    ''' </summary>
    Private Sub AddFrame(ByVal frmLeft As Integer, ByVal frmTop As Integer, _
                         ByVal frmWidth As Integer, ByVal frmHeight As Integer, _
                         ByVal tmpProperty As TemplateProperty)

        Dim ratio As Double
        Dim ratioH As Double
        Dim StartLeft, StartTop, EndRight, EndBottom As Integer

        ' Image size divided by control size. This is 1 while the mask keeps the size its image
        ' was created with, and it grows if the control shrinks.
        ratio = SizeData.Width / pbShapeMask.Width
        ratioH = SizeData.Height / pbShapeMask.Height

        StartLeft = Math.Round(frmLeft / ratio) + pbShapeMask.Left
        StartTop = Math.Round(frmTop / ratioH) + pbShapeMask.Top
        EndRight = Math.Round((frmLeft + frmWidth) / ratio) + pbShapeMask.Left
        EndBottom = Math.Round((frmTop + frmHeight) / ratioH) + pbShapeMask.Top


        ' SplitFrmNumber is both the count and the next free index. The array grows by one each
        ' call, and after DeleteAllFrames has set it to Nothing it is created again.
        ReDim Preserve SplitFrm(SplitFrmNumber)
        SplitFrm(SplitFrmNumber) = New SplitFrame(tmpProperty)

        ' Every frame raises its events into this form, which applies group-wide effects such as
        ' row selection, relocation and dragging across all frames.
        AddHandler SplitFrm(SplitFrmNumber).SelectFrm, AddressOf SelectFrm
        AddHandler SplitFrm(SplitFrmNumber).SelectRow, AddressOf SelectRow
        AddHandler SplitFrm(SplitFrmNumber).SelectColumn, AddressOf SelectColumn
        AddHandler SplitFrm(SplitFrmNumber).UnSelectAll, AddressOf UnSelectAll
        AddHandler SplitFrm(SplitFrmNumber).DeleteAllSelected, AddressOf DeleteAllSelected
        AddHandler SplitFrm(SplitFrmNumber).Delete, AddressOf DeleteFrm
        AddHandler SplitFrm(SplitFrmNumber).Join, AddressOf RelocateFrames
        AddHandler SplitFrm(SplitFrmNumber).FrameMouseDown, AddressOf SplitFrm_MouseDown
        AddHandler SplitFrm(SplitFrmNumber).FrameMouseMove, AddressOf SplitFrm_MouseMove
        AddHandler SplitFrm(SplitFrmNumber).FrameMouseUp, AddressOf SplitFrm_MouseUp
        AddHandler SplitFrm(SplitFrmNumber).FrameSlctMouseDown, AddressOf SplitFrmSlct_MouseDown
        AddHandler SplitFrm(SplitFrmNumber).FrameSlctMouseMove, AddressOf SplitFrmSlct_MouseMove
        AddHandler SplitFrm(SplitFrmNumber).FrameSlctMouseUp, AddressOf SplitFrmSlct_MouseUp

        ' Draw frame in the Picture Square
        pbPicture.Controls.Add(SplitFrm(SplitFrmNumber))

        SplitFrm(SplitFrmNumber).Top = StartTop
        SplitFrm(SplitFrmNumber).Left = StartLeft
        ' The +1 turns the exclusive end coordinate back into an inclusive size.
        SplitFrm(SplitFrmNumber).Width = EndRight - StartLeft + 1
        SplitFrm(SplitFrmNumber).Height = EndBottom - StartTop + 1
        SplitFrmNumber += 1

    End Sub

    ''' <summary>
    ''' Puts every frame that is still in the group back at its recorded position relative to the
    ''' mask's current Left/Top, makes it visible and clears ifDeleted. Separated frames are left
    ''' where they are. This runs on a frame's Join event and after the resets.
    ''' </summary>
    Private Sub RelocateFrames()

        If SplitFrmNumber = 0 Or DestNum = 0 Then Exit Sub

        Dim i_Index As Integer
        Dim StartLeft As Integer
        Dim StartTop As Integer
        Dim EndRight As Integer
        Dim EndBottom As Integer
        Dim ratio As Double
        Dim ratioH As Double


        ratio = SizeData.Width / pbShapeMask.Width
        ratioH = SizeData.Height / pbShapeMask.Height

        For i_Index = 0 To DestNum - 1

            If SplitFrm(i_Index).ifSeparated = False Then

                ' Integer assignment rounds the Double, so a frame can land one pixel off the
                ' rounding in AddFrame. MaxX/MaxY are inclusive, so +1 gives the size.
                StartLeft = MinX_Array(i_Index) / ratio + pbShapeMask.Left
                StartTop = MinY_Array(i_Index) / ratioH + pbShapeMask.Top

                EndRight = MaxX_Array(i_Index) / ratio + pbShapeMask.Left
                EndBottom = MaxY_Array(i_Index) / ratioH + pbShapeMask.Top


                SplitFrm(i_Index).Top = StartTop
                SplitFrm(i_Index).Left = StartLeft
                SplitFrm(i_Index).Width = EndRight - StartLeft + 1
                SplitFrm(i_Index).Height = EndBottom - StartTop + 1
                SplitFrm(i_Index).Visible = True
                SplitFrm(i_Index).ifDeleted = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Repositions in-group frames like RelocateFrames but leaves their visibility alone. It then
    ''' records in MinXIndex, MinYIndex, MaxXIndex and MaxYIndex which visible in-group frames reach
    ''' furthest left, up, right and down.
    ''' </summary>
    Private Sub CalculateRelocationFrames()

        If SplitFrmNumber = 0 Or DestNum = 0 Then Exit Sub

        Dim i_Index As Integer
        Dim StartLeft As Integer
        Dim StartTop As Integer
        Dim EndRight As Integer
        Dim EndBottom As Integer
        Dim ratio As Double
        Dim ratioH As Double


        ratio = SizeData.Width / pbShapeMask.Width
        ratioH = SizeData.Height / pbShapeMask.Height

        ' Set MinIndex = First Visible in all of SplitFrm
        For i_Index = 0 To DestNum - 1
            If Not SplitFrm(i_Index).ifSeparated Then
                If SplitFrm(i_Index).Visible Then
                    MinXIndex = i_Index
                    MinYIndex = i_Index
                    MaxXIndex = i_Index
                    MaxYIndex = i_Index
                    Exit For
                End If
            End If
        Next

        For i_Index = 0 To DestNum - 1
            If Not SplitFrm(i_Index).ifSeparated Then

                StartLeft = MinX_Array(i_Index) / ratio + pbShapeMask.Left
                StartTop = MinY_Array(i_Index) / ratioH + pbShapeMask.Top

                EndRight = MaxX_Array(i_Index) / ratio + pbShapeMask.Left
                EndBottom = MaxY_Array(i_Index) / ratioH + pbShapeMask.Top

                SplitFrm(i_Index).Top = StartTop
                SplitFrm(i_Index).Left = StartLeft
                SplitFrm(i_Index).Width = EndRight - StartLeft + 1
                SplitFrm(i_Index).Height = EndBottom - StartTop + 1

                If SplitFrm(i_Index).Visible Then
                    ' Uses <= and >=, so when frames tie on an edge the one with the higher index
                    ' wins.
                    If SplitFrm(i_Index).Left <= SplitFrm(MinXIndex).Left Then MinXIndex = i_Index
                    If SplitFrm(i_Index).Top <= SplitFrm(MinYIndex).Top Then MinYIndex = i_Index
                    If SplitFrm(i_Index).Left + SplitFrm(i_Index).Width >= SplitFrm(MaxXIndex).Left + SplitFrm(MaxXIndex).Width Then MaxXIndex = i_Index
                    If SplitFrm(i_Index).Top + SplitFrm(i_Index).Height >= SplitFrm(MaxYIndex).Top + SplitFrm(MaxYIndex).Height Then MaxYIndex = i_Index
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hides only frames still in the group; separated frames stay visible.
    ''' </summary>
    Private Sub SetAllFramesUnvisible()


        If SplitFrmNumber = 0 Or DestNum = 0 Then Exit Sub

        Dim i_Index As Integer

        For i_Index = 0 To SplitFrmNumber - 1
            If SplitFrm(i_Index).ifSeparated = False Then
                SplitFrm(i_Index).Visible = False
            End If
        Next
    End Sub

    Private Sub DeleteAllFrames()

        ' Hides every frame, then drops the array and resets the count so the next AddFrame starts
        ' again at index 0.
        If SplitFrmNumber = 0 Or DestNum = 0 Then Exit Sub

        Dim i_Index As Integer
        For i_Index = 0 To SplitFrmNumber - 1
            SplitFrm(i_Index).Visible = False
        Next
        ReDim SplitFrm(0)
        SplitFrm = Nothing
        SplitFrmNumber = 0
    End Sub

    ''' <summary>
    ''' After a frame's delete or select event, recomputes positions and extremes and reshapes the
    ''' mask corners from them.
    ''' </summary>
    Private Sub DeleteFrm()

        CalculateRelocationFrames()
        LocateShapeMaskCorners(pbShapeMask)

    End Sub

    Private Sub SelectFrm()

        CalculateRelocationFrames()
        LocateShapeMaskCorners(pbShapeMask)

    End Sub

    ''' <summary>
    ''' Selects every frame vertically overlapping the frame that raised SelectRow, which is found
    ''' by its SelectMyRow flag. The flag is cleared at the end so the next search does not find it
    ''' again.
    ''' </summary>
    Private Sub SelectRow()

        If SplitFrmNumber = 0 Then Exit Sub

        Dim i_Index As Integer
        Dim SearchIndex As Integer

        ' Find The Selection Index 
        SearchIndex = -1

        For i_Index = 0 To SplitFrmNumber - 1
            If SplitFrm(i_Index).SelectMyRow = True Then
                SearchIndex = i_Index
                Exit For
            End If
        Next
        If SearchIndex = -1 Then Exit Sub

        For i_Index = 0 To SplitFrmNumber - 1
            ' The frame's span must reach more than 5 pixels past the search frame's top, or its
            ' top must lie above the search frame's bottom minus 5. For example, with a search
            ' frame at Top 100 and Height 50, a frame at Top 140 is selected, one at Top 146 is
            ' not, and one at Top 60 with Height 44 is not, because its end minus 5 is 99.
            If (SplitFrm(i_Index).Top <= SplitFrm(SearchIndex).Top And _
                SplitFrm(i_Index).Top + SplitFrm(i_Index).Height - 5 > SplitFrm(SearchIndex).Top) _
                Or (SplitFrm(i_Index).Top >= SplitFrm(SearchIndex).Top And _
                    SplitFrm(i_Index).Top < SplitFrm(SearchIndex).Top + _
                                            SplitFrm(SearchIndex).Height - 5) Then

                SplitFrm(i_Index).SetSelected()

            End If
        Next

        SplitFrm(SearchIndex).SelectMyRow = False
    End Sub

    Private Sub SelectColumn()

        If SplitFrmNumber = 0 Then Exit Sub

        Dim i_Index As Integer
        Dim SearchIndex As Integer

        ' Find The Selection Index 
        SearchIndex = -1

        For i_Index = 0 To SplitFrmNumber - 1
            If SplitFrm(i_Index).SelectMyColumn = True Then
                SearchIndex = i_Index
                Exit For
            End If
        Next
        If SearchIndex = -1 Then Exit Sub

        For i_Index = 0 To SplitFrmNumber - 1
            ' Same overlap test as SelectRow but on Left/Width and without the 5-pixel allowance,
            ' so frames that touch the search frame's edge exactly are excluded.
            If (SplitFrm(i_Index).Left <= SplitFrm(SearchIndex).Left And _
                SplitFrm(i_Index).Left + SplitFrm(i_Index).Width > SplitFrm(SearchIndex).Left) _
                Or (SplitFrm(i_Index).Left >= SplitFrm(SearchIndex).Left And _
                    SplitFrm(i_Index).Left < SplitFrm(SearchIndex).Left + _
                                             SplitFrm(SearchIndex).Width) Then

                SplitFrm(i_Index).SetSelected()

            End If
        Next

        SplitFrm(SearchIndex).SelectMyColumn = False
    End Sub

    ''' <summary>
    ''' Each selected frame is unselected and detached from the group through SetSeparated.
    ''' Relocation and the mask corners are then recomputed from the frames that remain.
    ''' </summary>
    Private Sub UnSelectAll()

        If SplitFrmNumber = 0 Then Exit Sub

        Dim i_Index As Integer

        For i_Index = 0 To SplitFrmNumber - 1
            If SplitFrm(i_Index).ifSelected Then
                SplitFrm(i_Index).SetUnSelected()
                SplitFrm(i_Index).SetSeparated()
            End If
        Next

        ' rearrangement & locate the splitFrames
        CalculateRelocationFrames()

        ' shape the new pbShapeMask's corners
        LocateShapeMaskCorners(pbShapeMask)
    End Sub

    ''' <summary>
    ''' Only calls SetDeleted on each selected frame; no relocation or corner update follows here.
    ''' </summary>
    Private Sub DeleteAllSelected()

        If SplitFrmNumber = 0 Then Exit Sub

        Dim i_Index As Integer

        For i_Index = 0 To SplitFrmNumber - 1
            If SplitFrm(i_Index).ifSelected Then
                SplitFrm(i_Index).SetDeleted()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Starts a group drag: hides the in-group frames and stores the mouse position, in screen
    ''' coordinates, that the move handler takes deltas from.
    ''' </summary>
    Private Sub SplitFrm_MouseDown()


        Call SetAllFramesUnvisible()

        prev_X = MousePosition.X
        prev_Y = MousePosition.Y

        Call mFrame.SetFrameUnvisible(True)

    End Sub

    Private Sub SplitFrm_MouseMove()
        Dim move_X, move_Y As Integer
        Dim i_Index As Integer

        ' The delta since the last event. prev_X/prev_Y are updated at the end, so each event
        ' moves by the step since the previous one.
        move_X = MousePosition.X - prev_X
        move_Y = MousePosition.Y - prev_Y

        ' Try to Confine the SplitFrm in pbPicture
        For i_Index = 0 To SplitFrmNumber - 1
            If Not SplitFrm(i_Index).ifDeleted Then
                If SplitFrm(i_Index).Left + move_X < 0 Then
                    move_X = 0 - SplitFrm(i_Index).Left
                End If
                If SplitFrm(i_Index).Left + move_X + SplitFrm(i_Index).Width >= pbPicture.Width Then
                    move_X = pbPicture.Width - (SplitFrm(i_Index).Left + SplitFrm(i_Index).Width)
                End If
                If SplitFrm(i_Index).Top + move_Y < 0 Then
                    move_Y = 0 - SplitFrm(i_Index).Top
                End If
                If SplitFrm(i_Index).Top + move_Y + SplitFrm(i_Index).Height >= pbPicture.Height Then
                    move_Y = pbPicture.Height - (SplitFrm(i_Index).Top + SplitFrm(i_Index).Height)
                End If
            End If
        Next

        ' Moves only in-group frames together with the mask. Separated frames stay put, because
        ' the relocation methods place in-group frames relative to the mask's Left/Top.
        For i_Index = 0 To SplitFrmNumber - 1
            If Not SplitFrm(i_Index).ifSeparated Then
                SplitFrm(i_Index).Left += move_X
                SplitFrm(i_Index).Top += move_Y
            End If
        Next

        pbShapeMask.Left += move_X
        pbShapeMask.Top += move_Y

        prev_X = MousePosition.X
        prev_Y = MousePosition.Y

    End Sub

    ''' <summary>
    ''' Ends a group drag: recomputes positions from the mask's new place, reshapes the corners,
    ''' then RelocateFrames shows the in-group frames again.
    ''' </summary>
    Private Sub SplitFrm_MouseUp()

        Call SetAllFramesUnvisible()

        Call CalculateRelocationFrames()
        ' shape the new pbShapeMask's corners
        LocateShapeMaskCorners(pbShapeMask)

        Call RelocateFrames()

    End Sub

    Private Sub SplitFrmSlct_MouseDown()

        prev_X = MousePosition.X
        prev_Y = MousePosition.Y
    End Sub

    ''' <summary>
    ''' Drags only selected frames. The delta is clamped only against selected frames, and the mask
    ''' does not move.
    ''' </summary>
    Private Sub SplitFrmSlct_MouseMove()
        Dim move_X, move_Y As Integer
        Dim i_Index As Integer

        move_X = MousePosition.X - prev_X
        move_Y = MousePosition.Y - prev_Y

        ' Try to Confine the SplitFrm in pbPicture
        For i_Index = 0 To SplitFrmNumber - 1
            If SplitFrm(i_Index).ifSelected Then
                If SplitFrm(i_Index).Left + move_X < 0 Then
                    move_X = 0 - SplitFrm(i_Index).Left
                End If
                If SplitFrm(i_Index).Left + move_X + SplitFrm(i_Index).Width >= pbPicture.Width Then
                    move_X = pbPicture.Width - (SplitFrm(i_Index).Left + SplitFrm(i_Index).Width)
                End If
                If SplitFrm(i_Index).Top + move_Y < 0 Then
                    move_Y = 0 - SplitFrm(i_Index).Top
                End If
                If SplitFrm(i_Index).Top + move_Y + SplitFrm(i_Index).Height >= pbPicture.Height Then
                    move_Y = pbPicture.Height - (SplitFrm(i_Index).Top + SplitFrm(i_Index).Height)
                End If
            End If
        Next

        For i_Index = 0 To SplitFrmNumber - 1
            If SplitFrm(i_Index).ifSelected Then
                SplitFrm(i_Index).Left += move_X
                SplitFrm(i_Index).Top += move_Y
            End If
        Next

        prev_X = MousePosition.X
        prev_Y = MousePosition.Y

    End Sub

    Private Sub SplitFrmSlct_MouseUp()
    End Sub

    ''' <summary>
    ''' Rejoins the first frame whose recorded rectangle strictly contains the context-menu point
    ''' SplitFrmPointX/Y, which is taken relative to the mask. A point exactly on a frame border
    ''' matches no frame. Positions and corners are recomputed even when no frame matches.
    ''' </summary>
    Private Sub mnuSplitFrmReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuSplitFrmReset.Click

        If SplitFrmNumber = 0 Or DestNum = 0 Then Exit Sub

        Dim i_Index As Integer
        Dim StartLeft As Integer
        Dim StartTop As Integer
        Dim pbAbsoluteStartLeft As Integer
        Dim pbAbsoluteStartTop As Integer
        Dim EndRight As Integer
        Dim EndBottom As Integer
        Dim ratio As Double
        Dim ratioH As Double


        ratio = SizeData.Width / pbShapeMask.Width
        ratioH = SizeData.Height / pbShapeMask.Height

        pbAbsoluteStartLeft = SplitFrmPointX + pbShapeMask.Left
        pbAbsoluteStartTop = SplitFrmPointY + pbShapeMask.Top

        For i_Index = 0 To SplitFrmNumber - 1

            StartLeft = MinX_Array(i_Index) / ratio + pbShapeMask.Left
            StartTop = MinY_Array(i_Index) / ratioH + pbShapeMask.Top

            EndRight = MaxX_Array(i_Index) / ratio + pbShapeMask.Left
            EndBottom = MaxY_Array(i_Index) / ratioH + pbShapeMask.Top

            If pbAbsoluteStartLeft > StartLeft And pbAbsoluteStartLeft < EndRight And _
                pbAbsoluteStartTop > StartTop And pbAbsoluteStartTop < EndBottom Then

                SplitFrm(i_Index).ifSeparated = False
                SplitFrm(i_Index).SetAllCornersUnvisible()
                ' MenuItem1 and MenuItem2 are toggled to the state a grouped frame has, as opposed
                ' to a separated one.
                SplitFrm(i_Index).MenuItem1.Enabled = True
                SplitFrm(i_Index).MenuItem2.Enabled = False
                SplitFrm(i_Index).SetUnSelected()

                Call RelocateFrames()

                Exit For
            End If

        Next

        Call CalculateRelocationFrames()
        ' shape the new pbShapeMask's corners
        LocateShapeMaskCorners(pbShapeMask)

    End Sub
    ''' <summary>
    ''' Rejoins every separated frame at once. RelocateFrames then moves and shows them, and the
    ''' extremes and mask corners are recomputed.
    ''' </summary>
    Private Sub mnuAllSplitReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
          Handles mnuAllSplitReset.Click
        If SplitFrmNumber = 0 Or DestNum = 0 Then Exit Sub

        Dim i_Index As Integer

        For i_Index = 0 To SplitFrmNumber - 1
            If SplitFrm(i_Index).ifSeparated Then
                SplitFrm(i_Index).ifSeparated = False
                SplitFrm(i_Index).SetAllCornersUnvisible()
                SplitFrm(i_Index).MenuItem1.Enabled = True
                SplitFrm(i_Index).MenuItem2.Enabled = False
                SplitFrm(i_Index).SetUnSelected()
            End If
        Next

        Call RelocateFrames()
        Call CalculateRelocationFrames()
        ' shape the new pbShapeMask's corners
        LocateShapeMaskCorners(pbShapeMask)
    End Sub

End Class
