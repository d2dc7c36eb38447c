' Hosts a scrolling strip of ImgTempl thumbnail controls, one per page of an HT.HTPageSet, and
' draws each thumbnail as a miniature of that page's photo areas, text areas and, for layouts,
' background and foreground images. Built-in templates come from embedded resources through
' AddTemplates. The user's own templates or layouts are read from the file held in pathSave
' through AddMyTemplates and AddMyLayouts, and delete and drag-to-swap save changes back to that
' same file. The buttons list and the page keys stay aligned so that button i shows page i+1; the
' delete and swap paths rely on this before they rewrite the file and rebuild the strip. A shared
' flag blocks re-entry while the strip is being rebuilt or laid out, and Option Compare Text makes
' string equality tests such as Tag = "Layout" case-insensitive.
Option Compare Text

Imports System.Drawing.Drawing2D

Public Class ImageLstTempl

    ''' <summary>
    ''' Thumbnail controls in page order. Index i here corresponds to key i+1 in the HTPageSet, so
    ''' every method that reads or writes the set adds or subtracts one.
    ''' </summary>
    Protected buttons As New ArrayList
    ''' <summary>
    ''' File the user's templates or layouts were loaded from; DeleteSelected, EndChangePlace and
    ''' the My* refresh methods reload and save this same file. It is empty when no path was given
    ''' or the given path did not exist.
    ''' </summary>
    Private pathSave As String = ""
    ''' <summary>
    ''' Left edge of the button under the mouse at the last drag step, or -1; lets StartChangePlace
    ''' skip redrawing while the pointer stays over the same button.
    ''' </summary>
    Private xLeftLast As Integer = -1
    ''' <summary>
    ''' Index of the drop target found during a drag, or -1 after a completed drop; EndChangePlace
    ''' swaps pages with it.
    ''' </summary>
    Private xIndexLast As Integer = -1

    Private m_dblPage As Boolean = False

    ''' <summary>
    ''' Re-entry guard for AddTemplates, RefreshTemplates and RefreshTemplatesByAlbumOption, which
    ''' call Application.DoEvents and could otherwise be re-entered from a queued message while the
    ''' strip is half built.
    ''' </summary>
    Private flag As Boolean = False

    ''' <summary>
    ''' Last counts passed to RefreshTemplates, kept so the Basic-mode filter can be reapplied after
    ''' a rebuild or an album option change.
    ''' </summary>
    Private _vertSelectImage As Integer
    Private _horizSelectImage As Integer

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region



    Public Function GetCount() As Integer
        Return buttons.Count
    End Function

    Public Function IsEmpty() As Boolean
        Return (Not buttons Is Nothing) AndAlso buttons.Count > 0
    End Function

    ''' <summary>
    ''' No range check: an index outside 0 to GetCount() - 1 makes the ArrayList throw.
    ''' </summary>
    Public Function GetBack(ByVal index As Integer) As String
        Return buttons(index).fName
    End Function

    Public Function GetImage(ByVal index As Integer) As System.Drawing.Bitmap
        Return buttons(index).GetImage
    End Function

    ''' <summary>
    ''' Falls back to a fresh PageProperty when the button has no page data yet, so callers never
    ''' receive Nothing.
    ''' </summary>
    Public Function GetPageData(ByVal index As Integer) As PageProperty
        Dim pd As Object = buttons(index).PageData
        Return If(pd Is Nothing, New PageProperty, pd)
    End Function

    ''' <summary>
    ''' True when the stored filter counts equal the given ones, meaning a RefreshTemplates call
    ''' with these values would not change the stored counts.
    ''' </summary>
    Public Function IsUpdatedVertAndHorizCount(ByVal vertSelect As Integer, ByVal horizSelect As Integer) As Boolean
        Return _vertSelectImage = vertSelect AndAlso _horizSelectImage = horizSelect
    End Function


    Public Property DblPage() As Boolean
        Get
            Return m_dblPage
        End Get
        Set(ByVal Value As Boolean)
            m_dblPage = Value
        End Set
    End Property

    ''' <summary>
    ''' Out-of-range indexes are ignored, so callers such as EndChangePlace can pass -1 or a stale
    ''' index without checking first.
    ''' </summary>
    Public Sub SelectTemplate(ByVal index As Integer)
        If index >= 0 AndAlso index < buttons.Count Then
            buttons(index).Selected()
        End If
    End Sub

    Public Sub UnSelectTemplate(ByVal index As Integer)
        If index >= 0 AndAlso index < buttons.Count Then
            buttons(index).UnSelected()
        End If
    End Sub

    Public Sub SelectAll()
        Dim but As ImgTempl
        For i As Integer = 0 To buttons.Count - 1
            but = buttons(i)
            but.Selected()
        Next
    End Sub

    Public Sub UnSelectAll()
        Dim but As ImgTempl
        For i As Integer = 0 To buttons.Count - 1
            but = buttons(i)
            but.UnSelected()
        Next i
    End Sub

    ''' <summary>
    ''' Removes every selected thumbnail's page from the saved file, renumbers the survivors and
    ''' rebuilds the strip from the file. Example: with four pages and the button at index 1
    ''' selected, key 2 is removed and keys 1, 3 and 4 are copied into a new set as 1, 2 and 3.
    ''' </summary>
    Public Sub DeleteSelected()
        If buttons.Count = 0 Then
            Return
        End If

        ' htSet1 starts empty and collects the renumbered pages and the album header that are
        ' saved back to pathSave.
        Dim htSet As New HT.HTPageSet
        Dim htSet1 As New HT.HTPageSet
        ' Nothing is changed when the file cannot be loaded.
        If Not htSet.Load(pathSave) Then Return

        Dim but As ImgTempl
        For i As Integer = 0 To buttons.Count - 1
            but = CType(buttons(i), ImgTempl)
            If but.IsSelected Then
                htSet.Remove(i + 1)
            End If
        Next

        ' Walks the original keys in order and copies each surviving page into htSet1 under the
        ' next consecutive key, rewriting its PageIndex to match, which closes the gaps left by
        ' removed pages.
        Dim index As Integer = 1
        Dim pageProp As PageProperty
        For i As Integer = 1 To buttons.Count
            If htSet.Contains(i) Then
                pageProp = htSet(i)
                pageProp.PageIndex = index
                htSet1(index) = pageProp
                index = index + 1
            End If
        Next i
        ' Selection is cleared before the rebuild because AddMyLayouts and AddMyTemplates reuse
        ' existing buttons, which would otherwise keep their selected state at shifted positions.
        For i As Integer = 0 To buttons.Count - 1
            but = CType(buttons(i), ImgTempl)
            but.UnSelected()
        Next

        Dim albumProp As AlbumProperty = htSet("Main")
        ' PageCount is taken from the entry count of htSet after the removals, minus one.
        albumProp.PageCount = htSet.Count - 1
        htSet1("Main") = albumProp
        htSet1.Save(pathSave, False)
        htSet.Clear()
        htSet = Nothing
        htSet1.Clear()
        htSet1 = Nothing

        ' Tag chooses which loader rebuilds the strip; both re-read pathSave, so the new
        ' thumbnails reflect the renumbered file.
        If Me.Tag = "Layout" Then
            AddMyLayouts(pathSave)
        Else
            AddMyTemplates(pathSave)
        End If

        Me.Refresh()
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Controls and the list are emptied together so no control stays on screen without a matching
    ''' entry in buttons.
    ''' </summary>
    Public Sub DeleteAll()
        Me.Controls.Clear()
        buttons.Clear()

        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Returns the index of the first selected button, or -1 when none is selected or the strip is
    ''' empty.
    ''' </summary>
    Public Function GetSelectedIndex() As Integer
        Dim but As ImgTempl
        For i As Integer = 0 To buttons.Count - 1
            but = CType(buttons(i), ImgTempl)
            If but.IsSelected Then
                Return i
            End If
        Next i
        Return (-1)
    End Function

    ''' <summary>
    ''' Handles a button's StartChangePlace event during a drag: finds the button under the mouse
    ''' and draws a cyan insertion marker at its left edge. The hit test gives each button 3 extra
    ''' pixels on the right, so the 2-pixel gaps left by the My* layouts count as part of the
    ''' preceding button.
    ''' </summary>
    Private Sub StartChangePlace(ByVal ImgIndex As Integer)

        If buttons.Count = 0 Then
            Return
        End If

        ' Mouse position in this control's client coordinates, the same space as the buttons' Left
        ' values.
        Dim xLeft As Integer = MyBase.PointToClient(MousePosition).X()

        Dim but As ImgTempl
        Dim xLeftTmp As Integer = -1
        Dim i As Integer = 0
        Do While i < buttons.Count
            but = CType(buttons(i), ImgTempl)
            If xLeft >= but.Left AndAlso xLeft < (but.Left + but.Width() + 3) Then
                xLeftTmp = but.Left
                Exit Do
            End If
            i = i + 1
        Loop
        ' When the loop finds no hit, i equals buttons.Count here and is replaced just below.
        xIndexLast = i
        ' Pointer beyond every button: but still holds the last button examined, so the marker
        ' goes at the last button's left edge and the target becomes the last index.
        If xLeftTmp = -1 Then
            xLeftTmp = but.Left
            xIndexLast = buttons.Count - 1
        End If

        ' Redraws only when the target button changes, which avoids flicker on every mouse move
        ' over the same button.
        If xLeftLast = xLeftTmp Then
            Return
        Else
            xLeftLast = xLeftTmp
        End If

        ' Refresh repaints the control and erases any earlier marker, because the line below is
        ' drawn straight onto the screen and is not part of the normal paint.
        Me.Refresh()

        Dim grphs As System.Drawing.Graphics = MyBase.CreateGraphics
        Using pnMarker As New Pen(Color.Cyan, 2)
            ' Vertical line one pixel left of the target, spanning the first button's height plus
            ' 2 pixels above and below. Buttons that carry drag handlers are all placed at Top 4,
            ' so the first button's extent fits every target.
            grphs.DrawLine(pnMarker, xLeftTmp - 1, buttons(0).Top - 2, xLeftTmp - 1, buttons(0).Top + buttons(0).Height + 2)
        End Using
        grphs.Dispose()
        grphs = Nothing

    End Sub

    ''' <summary>
    ''' Ends a drag. The marker is always cleared, but pages are swapped only when Shift alone is
    ''' held on release and the drop target differs from the dragged button's index.
    ''' </summary>
    Private Sub EndChangePlace(ByVal ImgIndex As Integer)
        If buttons.Count = 0 Then
            Return
        End If

        Me.Refresh()
        xLeftLast = -1

        If Not System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then Return

        If xIndexLast >= 0 AndAlso ImgIndex <> xIndexLast Then
            Dim htSet As New HT.HTPageSet

            If Not htSet.Load(pathSave) Then Return


            ' Swaps the two page entries; keys are button indexes plus one. Example: dragging
            ' index 0 onto index 2 stores the old page 3 under key 1 with PageIndex 1, and the old
            ' page 1 under key 3 with PageIndex 3.
            Dim pgPropTmp As Object = htSet(ImgIndex + 1)
            Dim pgProp As PageProperty = htSet(xIndexLast + 1)
            pgProp.PageIndex = ImgIndex + 1
            htSet(ImgIndex + 1) = pgProp
            ' An empty source slot is replaced with a new PageProperty, so the target key still
            ' receives an entry.
            pgProp = If(pgPropTmp Is Nothing, New PageProperty, pgPropTmp)
            pgProp.PageIndex = xIndexLast + 1
            htSet(xIndexLast + 1) = pgProp

            htSet.Save(pathSave, False)

            htSet.Clear()
            htSet = Nothing

            ' The selection follows the dragged page to its new position.
            UnSelectTemplate(ImgIndex)
            SelectTemplate(xIndexLast)

            ' Only the thumbnail images are repainted from the saved file; the buttons themselves
            ' are not recreated.
            If Me.Tag = "Layout" Then
                RefreshMyLayoutsImages(pathSave)
            Else
                RefreshMyTemplatesImages()
            End If
        End If
        ' Drag state is reset so the next drag starts fresh.
        xLeftLast = -1
        xIndexLast = -1
    End Sub

    ''' <summary>
    ''' Wires a button for drag reordering. Only AddMyTemplates and AddMyLayouts call this;
    ''' AddTemplates does not.
    ''' </summary>
    Private Sub AddHandlers(ByVal but As ImgTempl)
        AddHandler but.StartChangePlace, AddressOf Me.StartChangePlace
        AddHandler but.EndChangePlace, AddressOf Me.EndChangePlace
    End Sub

    Private Sub RemoveHandlers(ByVal but As ImgTempl)
        RemoveHandler but.StartChangePlace, AddressOf Me.StartChangePlace
        RemoveHandler but.EndChangePlace, AddressOf Me.EndChangePlace
    End Sub

    ''' <summary>
    ''' Loads one embedded resource into ds. The resource name is resolved relative to the namespace
    ''' of this control's type, and the method returns the page count stored in the set's "Main"
    ''' entry.
    ''' </summary>
    Private Function LoadTemplates(ByRef ds As HT.HTPageSet, ByVal path As String) As Integer
        Dim stm As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, path)
        ds.Load(stm)
        stm.Close()

        Return ds("Main").PageCount
    End Function

    ''' <summary>
    ''' Works like the single-path overload, but opens one stream per resource name, hands them all
    ''' to ds.Load at once and closes each one afterwards.
    ''' </summary>
    Private Function LoadTemplates(ByRef ds As HT.HTPageSet, ByVal pathList As List(Of String)) As Integer
        Dim stm As List(Of System.IO.Stream)
        stm = (From x As String In pathList Select System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(MyBase.GetType, x)).ToList()
        ds.Load(stm)
        stm.ForEach(Sub(x) x.Close())

        Return ds("Main").PageCount
    End Function

    ''' <summary>
    ''' Paints the built-in template thumbnails from ds. For each page it clears the button's
    ''' bitmap, outlines each photo area with its shape and rotation, and draws text areas as green
    ''' filled rectangles. It needs at least as many buttons as the set has pages, because page i is
    ''' drawn into buttons(i - 1).
    ''' </summary>
    Private Sub RefreshTemplatesImages(ByRef ds As HT.HTPageSet)
        If buttons.Count = 0 Then
            Return
        End If

        Dim i, j, cntTmpl, cntPg As Integer

        Dim imgSize As New SizeF
        Dim ratioX, ratioY, pageW, pageH As Single

        Dim pn As New Pen(Color.Black, 0.5F)
        Dim br As New SolidBrush(Color.DarkKhaki)
        Dim albumProp As AlbumProperty
        Dim tmplProp As Object

        Dim mtrx As New Matrix
        Dim gp As New GraphicsPath
        Dim xDraw, yDraw, wDraw, hDraw As Single
        Dim xOffset, yOffset As Single

        ' Scale comes from the first button's bitmap and is used for every page. Landscape
        ' example: a 300x200 page and a 100x80 bitmap give imgSize 100x66.7, xOffset 0, yOffset
        ' 6.7 and ratios of 1/3 on both axes. With DblPage the height halves to 33.3, yOffset
        ' becomes 23.3 and ratioX is halved below, so both ratios become 1/6 and shapes keep their
        ' proportions.
        albumProp = ds("Main")
        cntPg = albumProp.PageCount
        pageH = albumProp.AlbumHeight
        pageW = albumProp.AlbumWidth
        If (pageW >= pageH) Then
            imgSize.Width = buttons(0).GetImage.Width
            imgSize.Height = imgSize.Width / pageW * pageH
            If buttons(0).DblPage Then
                imgSize.Height /= 2
            End If
            xOffset = (buttons(0).GetImage.Width - imgSize.Width) / 2
            yOffset = (buttons(0).GetImage.Height - imgSize.Height) / 2
        Else
            ' Portrait pages fit the bitmap height instead and scale the width to match.
            imgSize.Height = buttons(0).GetImage.Height
            imgSize.Width = imgSize.Height / pageH * pageW
            xOffset = (buttons(0).GetImage.Width - imgSize.Width) / 2 / 2
            yOffset = (buttons(0).GetImage.Height - imgSize.Height) / 2
        End If
        ratioX = imgSize.Width / pageW
        ratioY = imgSize.Height / pageH

        If pageW >= pageH AndAlso buttons(0).DblPage Then
            ratioX /= 2
        End If

        pn.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

        Dim bmp As Bitmap
        Dim grphs As Graphics
        ' Page keys run from 1 to cntPg, while button indexes run from 0 to cntPg - 1.
        For i = 1 To cntPg
            bmp = buttons(i - 1).GetImage
            ' The Graphics draws straight into the button's bitmap, so the button needs the
            ' Refresh below to show the change.
            grphs = Graphics.FromImage(bmp)
            grphs.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            grphs.Clear(Color.Gainsboro)

            cntTmpl = ds.GetTemplateCount(i)
            For j = 1 To cntTmpl
                tmplProp = ds.GetTemplateData(i, j)

                ' Page coordinates are mapped into the bitmap. Width and height lose one pixel so
                ' the outline's right and bottom edges stay inside the area.
                xDraw = tmplProp.X * ratioX + xOffset
                yDraw = tmplProp.Y * ratioY + yOffset
                wDraw = tmplProp.Width * ratioX - 1
                hDraw = tmplProp.Height * ratioY - 1

                ' The matrix is reset for each area so rotations do not accumulate. Each shape
                ' turns about its own centre by RotateAngle degrees.
                mtrx.Reset()
                mtrx.RotateAt(tmplProp.RotateAngle, New PointF(xDraw + wDraw / 2, yDraw + hDraw / 2))
                grphs.Transform = mtrx

                gp.Reset()
                Select Case tmplProp.ShapeType
                    Case TemplatesShape.Rectangle
                        gp.AddRectangle(New RectangleF(xDraw, yDraw, wDraw, hDraw))
                    Case TemplatesShape.Oval
                        gp.AddEllipse(xDraw, yDraw, wDraw, hDraw)
                    Case TemplatesShape.RoundedRectangle
                        ' Every corner arc uses a fixed 10-unit bounding square, whatever the size
                        ' of the area.
                        Dim corner As Single = 10.0F
                        gp.AddArc(xDraw, yDraw, corner, corner, 180, 90)
                        gp.AddArc(xDraw + wDraw - corner, yDraw, corner, corner, 270, 90)
                        gp.AddArc(xDraw + wDraw - corner, yDraw + hDraw - corner, corner, corner, 0, 90)
                        gp.AddArc(xDraw, yDraw + hDraw - corner, corner, corner, 90, 90)
                        gp.CloseFigure()
                    Case TemplatesShape.Heart
                        Dim sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        Dim idx As Integer
                        Dim sz As SizeF
                        ' Font sizes 1, 2, 3 and so on are tried in pixel units until the glyph
                        ' measures wider or taller than the area. idx then holds the first size
                        ' that no longer fits, and the path is built from idx - 1. PageUnit is set
                        ' back to Display before the path is added.
                        grphs.PageUnit = GraphicsUnit.Pixel
                        For idx = 1 To 10000
                            Using fnt As New Font("Bookshelf Symbol 7", idx, FontStyle.Regular)
                                sz = grphs.MeasureString("w", fnt)
                            End Using
                            If sz.Width > wDraw OrElse sz.Height > hDraw Then
                                Exit For
                            End If
                        Next

                        grphs.PageUnit = GraphicsUnit.Display
                        gp.AddString("w", New FontFamily("Bookshelf Symbol 7"), 0, (idx - 1) * 2.5, New RectangleF(xDraw, yDraw, wDraw, hDraw), sf)
                    Case TemplatesShape.Diamond
                        ' The diamond's vertices sit at the midpoints of the area's sides. The \
                        ' operator rounds its operands to whole numbers before dividing, so for
                        ' wDraw 33.3 the half-width is 33 \ 2 = 16.
                        gp.AddLine(xDraw, yDraw + hDraw \ 2, xDraw + wDraw \ 2, yDraw)
                        gp.AddLine(xDraw + wDraw \ 2, yDraw, xDraw + wDraw, yDraw + hDraw \ 2)
                        gp.AddLine(xDraw + wDraw, yDraw + hDraw \ 2, xDraw + wDraw \ 2, yDraw + hDraw)
                        gp.AddLine(xDraw + wDraw \ 2, yDraw + hDraw, xDraw, yDraw + hDraw \ 2)
                    Case TemplatesShape.Star

                End Select
                ' Each shape is drawn with the 0.5-width black pen as an outline only, with no
                ' fill.
                grphs.DrawPath(pn, gp)

            Next j


            'Add Templates Text
            cntTmpl = ds.GetTemplateTextCount(i)
            ' Text areas use the same mapping and rotation as photo areas, and their outline is
            ' then filled green.
            For j = 1 To cntTmpl
                tmplProp = ds.GetTemplateTextData(i, j)

                xDraw = tmplProp.X * ratioX + xOffset
                yDraw = tmplProp.Y * ratioY + yOffset
                wDraw = tmplProp.Width * ratioX - 1
                hDraw = tmplProp.Height * ratioY - 1

                mtrx.Reset()
                mtrx.RotateAt(tmplProp.RotateAngle, New PointF(xDraw + wDraw / 2, yDraw + hDraw / 2))
                grphs.Transform = mtrx

                gp.Reset()
                br.Color = Color.Green
                gp.AddRectangle(New RectangleF(xDraw, yDraw, wDraw, hDraw))

                grphs.DrawPath(pn, gp)
                grphs.FillPath(br, gp)
            Next
            ' The page's data is copied onto the button so GetPageData can return it without
            ' reloading the set.
            buttons(i - 1).PageData = ds.GetPageData(i)

            buttons(i - 1).Refresh()
            grphs.Dispose()
            grphs = Nothing
        Next i
        pn.Dispose()
        pn = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds the strip from built-in embedded resources. It disposes every current button and
    ''' creates one per page, then sets captions and positions. If a selection is stored, it applies
    ''' the Basic-mode filter, then adds the buttons to Controls and paints their images. A call
    ''' made while a rebuild is already running returns at once.
    ''' </summary>
    Public Sub AddTemplates(ByVal dblPage As Boolean, ByVal ParamArray paths() As String)
        If flag Then Return
        flag = True
        Dim i, newCount, cnt As Integer
        Dim htSet As New HT.HTPageSet

        newCount = LoadTemplates(htSet, paths.ToList)

        For Each oldBut As ImgTempl In buttons
            oldBut.Dispose()
        Next
        buttons.Clear()
        Me.Controls.Clear()
        ' This is always 0 after the clears above, so the loop below creates every button afresh.
        cnt = buttons.Count
        ' Pumps pending window messages before the new buttons are built; flag stops those
        ' messages from starting another rebuild.
        System.Windows.Forms.Application.DoEvents()

        Dim but As ImgTempl
        Dim xLeft As Integer = 0
        Dim yTop As Integer = 4
        For i = cnt To newCount - 1
            but = New ImgTempl(buttons.Count, Me.Height - 24)
            but.Name = "Img" & buttons.Count
            but.Tag = Me.Tag
            but.DblPage = dblPage
            ' With two or more group start indexes, the caption reads "group - number within
            ' group". Example: PageIndexList {0, 10, 25} and i = 12 give grIndx 2 and the caption
            ' "2 - 003". For i = 27 no range matches, so grIndx stays 3 and the caption is "3 -
            ' 003".
            If Not (htSet.PageIndexList Is Nothing) AndAlso htSet.PageIndexList.Count >= 2 Then
                Dim grIndx As Integer = htSet.PageIndexList.Count

                For kk As Integer = 1 To htSet.PageIndexList.Count - 1
                    If i >= htSet.PageIndexList(kk - 1) AndAlso i < htSet.PageIndexList(kk) Then
                        grIndx = kk
                        Exit For
                    End If
                Next

                but.SetCaption(grIndx & " - " & Format(i - htSet.PageIndexList(grIndx - 1) + 1, "000"))

            Else
                ' Without group data, the group number is the album's stored selected group,
                ' horizontal or square depending on AlbumID, shown one-based.
                Dim selectedGroup As Integer
                selectedGroup = If(mainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz1, mainDataManager.AlbumMainProperty.TmplHrzSelectedGroup, mainDataManager.AlbumMainProperty.TmplSqrSelectedGroup)
                but.SetCaption(selectedGroup + 1 & " - " & Format(i + 1, "000"))
            End If
            ' Double-page thumbnails are twice as wide.
            but.Width = If(dblPage, 108, 54)
            ' Buttons are laid out only in Advanced mode. In Basic mode they stay hidden until
            ' RefreshTemplates picks the matching ones.
            but.Visible = mainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Advanced 'Layouts_and_Templates_info
            If but.Visible Then
                ' AutoScrollPosition.X is zero or negative when scrolled, so adding it turns the
                ' running offset into a client coordinate.
                but.Left = 6 + xLeft + Me.AutoScrollPosition.X
                xLeft = but.Width + but.Left
                ' Wraps to a new row once the running right edge reaches Int16.MaxValue - 1000.
                ' The next row starts at Left 6 and sits Height - 20 pixels lower.
                If xLeft >= Int16.MaxValue - 1000 Then
                    but.Left = 6
                    xLeft = but.Width + but.Left
                    yTop += Me.Height() - 20
                End If
                but.Top = yTop
            End If
            ' Page data comes from key i + 1, matching the one-based page numbering.
            but.PageData = htSet.GetPageData(i + 1)
            buttons.Add(but)
        Next
        ' flag is cleared for a moment so that RefreshTemplates, which returns early while flag is
        ' set, can filter the new buttons. It is then set again so the rest of the rebuild stays
        ' guarded.
        If mainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic AndAlso (_vertSelectImage > 0 OrElse _horizSelectImage > 0) Then
            flag = False
            RefreshTemplates(_vertSelectImage, _horizSelectImage)
            flag = True
        End If

        ' Buttons become children of this control only after they have been positioned and
        ' filtered.
        For Each but In buttons
            Me.Controls.Add(but)
        Next

        ' Images are painted last, once every button exists, because RefreshTemplatesImages
        ' indexes buttons by page.
        RefreshTemplatesImages(htSet)
        htSet.Clear()
        htSet = Nothing

        'for DragMode
        Me.AutoScrollPosition = New System.Drawing.Point(0, 0)
        flag = False
    End Sub
    ''' <summary>
    ''' Basic-mode filter. The counts are stored on every call, but the buttons change only in Basic
    ''' mode and when no rebuild is running. Buttons whose proportion matches are shown first on
    ''' PowderBlue, and hidden buttons whose count matches the sum follow on Pink. Example with
    ''' 54-wide buttons: two proportion matches sit at Left 6 and 62, and one count match at 118.
    ''' </summary>
    Public Sub RefreshTemplates(ByVal vertSelectImage As Integer, ByVal horizSelectImage As Integer)
        Me._vertSelectImage = vertSelectImage
        Me._horizSelectImage = horizSelectImage
        If mainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then 'Layouts_and_Templates_info
            If (flag = True) Then
                Return
            End If
            flag = True
            System.Windows.Forms.Application.DoEvents()
            Dim i As Integer
            Dim xLeft As Integer = 0
            Dim but As ImgTempl
            For i = 0 To buttons.Count - 1
                but = buttons(i)

                ' A negative count hides every button.
                If vertSelectImage >= 0 AndAlso horizSelectImage >= 0 AndAlso but.IsMathProportion(vertSelectImage, horizSelectImage) Then
                    but.Left = 6 + xLeft + Me.AutoScrollPosition.X
                    but.Top = 4
                    but.BackgroundColor = Brushes.PowderBlue
                    but.Visible = True
                    xLeft = xLeft + (but.Width + 2)
                Else
                    but.Visible = False
                End If
            Next
            For i = 0 To buttons.Count - 1
                but = buttons(i)
                ' Only buttons left hidden by the first pass are checked here, so no button is
                ' placed twice.
                If vertSelectImage >= 0 AndAlso horizSelectImage >= 0 AndAlso but.Visible = False AndAlso but.IsMathCount(vertSelectImage + horizSelectImage) Then
                    but.Left = 6 + xLeft + Me.AutoScrollPosition.X
                    but.Top = 4
                    but.BackgroundColor = Brushes.Pink
                    but.Visible = True
                    xLeft = xLeft + (but.Width + 2)
                End If
            Next
            'for DragMode
            Me.AutoScrollPosition = New System.Drawing.Point(0, 0)
            flag = False
        End If
    End Sub

    ''' <summary>
    ''' Lays out the strip again after the album option changes. Basic mode reapplies the stored
    ''' filter. Any other mode places every button in one wrapping row and makes it visible only in
    ''' Advanced mode.
    ''' </summary>
    Public Sub RefreshTemplatesByAlbumOption()
        'Layouts_and_Templates_info
        If mainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
            RefreshTemplates(Me._vertSelectImage, Me._horizSelectImage)
            Return
        End If

        If (flag = True) Then
            Return
        End If
        flag = True
        System.Windows.Forms.Application.DoEvents()

        Dim i As Integer
        Dim xLeft As Integer = 0
        Dim yTop As Integer = 4
        Dim but As ImgTempl
        For i = 0 To buttons.Count - 1
            but = buttons(i)
            but.Visible = (mainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Advanced)
            but.Left = 6 + xLeft + Me.AutoScrollPosition.X
            xLeft = but.Width + but.Left
            If xLeft >= Int16.MaxValue - 1000 Then
                but.Left = 6
                xLeft = but.Width + but.Left
                yTop += Me.Height() - 20
            End If
            but.Top = yTop
        Next
        'for DragMode
        Me.AutoScrollPosition = New System.Drawing.Point(0, 0)

        flag = False
    End Sub

    ''' <summary>
    ''' Reads the per-page single/double list from the file into dblPage and returns its length. An
    ''' empty path or a failed load returns 0 and leaves dblPage untouched.
    ''' </summary>
    Private Function GetMyTemplatesCount(ByVal pathSave As String, ByRef dblPage As ArrayList) As Integer
        If pathSave.Length = 0 Then
            Return 0
        End If

        Dim htSet As New HT.HTPageSet
        If Not htSet.Load(pathSave) Then
            Return 0
        End If

        dblPage = htSet.GetDblPageList

        htSet.Clear()
        htSet = Nothing
        Return dblPage.Count
    End Function

    ''' <summary>
    ''' Loads the file named by the pathSave field, not a parameter, and returns the "Main" page
    ''' count, or 0 when loading fails.
    ''' </summary>
    Private Function LoadMyTemplates(ByRef htSet As HT.HTPageSet) As Integer
        Dim cntPg As Integer

        If Not htSet.Load(pathSave) Then
            Return 0
        Else
            cntPg = htSet("Main").PageCount
            Return cntPg
        End If
    End Function

    ''' <summary>
    ''' Repaints the user's template thumbnails from pathSave with the same scaling and shape
    ''' drawing as RefreshTemplatesImages. Unlike that method, it does not call Refresh on each
    ''' button. It needs at least one button per page in the file.
    ''' </summary>
    Private Sub RefreshMyTemplatesImages()
        If buttons.Count = 0 Then
            Return
        End If

        Dim htSet As New HT.HTPageSet
        Dim i, j, cntTmpl, cntPg As Integer

        Dim imgSize As New SizeF
        Dim ratioX, ratioY, pageW, pageH As Single

        Dim pn As New Pen(Color.Black, 0.5F)
        Dim br As New SolidBrush(Color.LavenderBlush)
        Dim albumProp As AlbumProperty
        Dim tmplProp As Object

        Dim mtrx As New Matrix
        Dim gp As New GraphicsPath
        Dim xDraw, yDraw, wDraw, hDraw As Single
        Dim xOffset, yOffset As Single

        cntPg = LoadMyTemplates(htSet)
        albumProp = htSet("Main")
        pageH = albumProp.AlbumHeight
        pageW = albumProp.AlbumWidth
        If (pageW >= pageH) Then
            imgSize.Width = buttons(0).GetImage.Width
            imgSize.Height = imgSize.Width / pageW * pageH
            If buttons(0).DblPage Then
                imgSize.Height /= 2
            End If
            xOffset = (buttons(0).GetImage.Width - imgSize.Width) / 2
            yOffset = (buttons(0).GetImage.Height - imgSize.Height) / 2
        Else
            imgSize.Height = buttons(0).GetImage.Height
            imgSize.Width = imgSize.Height / pageH * pageW
            xOffset = (buttons(0).GetImage.Width - imgSize.Width) / 2 / 2
            yOffset = (buttons(0).GetImage.Height - imgSize.Height) / 2
        End If
        ratioX = imgSize.Width / pageW
        ratioY = imgSize.Height / pageH

        If pageW >= pageH AndAlso buttons(0).DblPage Then
            ratioX /= 2
        End If

        pn.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

        Dim bmp As Bitmap
        Dim grphs As Graphics
        ' Page i is drawn into buttons(i - 1).
        For i = 1 To cntPg
            bmp = buttons(i - 1).GetImage
            grphs = Graphics.FromImage(bmp)
            grphs.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            grphs.Clear(Color.Gainsboro)

            cntTmpl = htSet.GetTemplateCount(i)
            For j = 1 To cntTmpl
                tmplProp = htSet.GetTemplateData(i, j)

                xDraw = tmplProp.X * ratioX + xOffset
                yDraw = tmplProp.Y * ratioY + yOffset
                wDraw = tmplProp.Width * ratioX - 1
                hDraw = tmplProp.Height * ratioY - 1

                mtrx.Reset()
                mtrx.RotateAt(tmplProp.RotateAngle, New PointF(xDraw + wDraw / 2, yDraw + hDraw / 2))
                grphs.Transform = mtrx

                gp.Reset()
                Select Case tmplProp.ShapeType
                    Case TemplatesShape.Rectangle
                        gp.AddRectangle(New RectangleF(xDraw, yDraw, wDraw, hDraw))
                    Case TemplatesShape.Oval
                        gp.AddEllipse(xDraw, yDraw, wDraw, hDraw)
                    Case TemplatesShape.RoundedRectangle
                        Dim corner As Single = 10.0F
                        gp.AddArc(xDraw, yDraw, corner, corner, 180, 90)
                        gp.AddArc(xDraw + wDraw - corner, yDraw, corner, corner, 270, 90)
                        gp.AddArc(xDraw + wDraw - corner, yDraw + hDraw - corner, corner, corner, 0, 90)
                        gp.AddArc(xDraw, yDraw + hDraw - corner, corner, corner, 90, 90)
                        gp.CloseFigure()
                    Case TemplatesShape.Heart
                        Dim sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        Dim idx As Integer
                        Dim sz As SizeF
                        grphs.PageUnit = GraphicsUnit.Pixel
                        For idx = 1 To 10000
                            Using fnt As New Font("Bookshelf Symbol 7", idx, FontStyle.Regular)
                                sz = grphs.MeasureString("w", fnt)
                            End Using
                            If sz.Width > wDraw OrElse sz.Height > hDraw Then
                                Exit For
                            End If
                        Next

                        grphs.PageUnit = GraphicsUnit.Display
                        gp.AddString("w", New FontFamily("Bookshelf Symbol 7"), 0, (idx - 1) * 2.5, New RectangleF(xDraw, yDraw, wDraw, hDraw), sf)
                    Case TemplatesShape.Diamond
                        gp.AddLine(xDraw, yDraw + hDraw \ 2, xDraw + wDraw \ 2, yDraw)
                        gp.AddLine(xDraw + wDraw \ 2, yDraw, xDraw + wDraw, yDraw + hDraw \ 2)
                        gp.AddLine(xDraw + wDraw, yDraw + hDraw \ 2, xDraw + wDraw \ 2, yDraw + hDraw)
                        gp.AddLine(xDraw + wDraw \ 2, yDraw + hDraw, xDraw, yDraw + hDraw \ 2)
                    Case TemplatesShape.Star


                End Select
                grphs.DrawPath(pn, gp)
            Next j

            'Add Templates Text
            cntTmpl = htSet.GetTemplateTextCount(i)
            For j = 1 To cntTmpl
                tmplProp = htSet.GetTemplateTextData(i, j)

                xDraw = tmplProp.X * ratioX + xOffset
                yDraw = tmplProp.Y * ratioY + yOffset
                wDraw = tmplProp.Width * ratioX - 1
                hDraw = tmplProp.Height * ratioY - 1

                mtrx.Reset()
                mtrx.RotateAt(tmplProp.RotateAngle, New PointF(xDraw + wDraw / 2, yDraw + hDraw / 2))
                grphs.Transform = mtrx

                gp.Reset()
                br.Color = Color.Green
                gp.AddRectangle(New RectangleF(xDraw, yDraw, wDraw, hDraw))

                grphs.DrawPath(pn, gp)
                grphs.FillPath(br, gp)
            Next

            buttons(i - 1).PageData = htSet.GetPageData(i)
            grphs.Dispose()
            grphs = Nothing
        Next i
        htSet.Clear()
        htSet = Nothing
        pn.Dispose()
        pn = Nothing
    End Sub

    ''' <summary>
    ''' Shows the user's own templates from a file. Existing buttons are reused in place, and any
    ''' missing ones are created with drag handlers and the CM context menu. Surplus buttons are
    ''' disposed from the end of the list, and then all thumbnails are repainted.
    ''' </summary>
    Public Sub AddMyTemplates(ByVal path As String)
        ' A path with a backslash after its first character that does not exist is treated as
        ' empty. That yields zero pages and removes every button.
        If path.IndexOf("\") > 0 AndAlso Not IO.File.Exists(path) Then
            path = ""
        End If

        pathSave = path
        Dim i, newCount, cnt As Integer
        Dim but As ImgTempl

        Dim dblPage As ArrayList
        newCount = GetMyTemplatesCount(path, dblPage)
        cnt = buttons.Count
        System.Windows.Forms.Application.DoEvents()

        Dim xLeft As Integer = 0
        For i = 0 To newCount - 1
            If i < cnt Then
                but = buttons(i)
            Else
                but = New ImgTempl(buttons.Count, Me.Height - 24)
                AddHandlers(but)
                buttons.Add(but)
                Me.Controls.Add(but)
                but.ContextMenuStrip = CM
            End If

            but.Name = "Img" & buttons.Count
            but.Tag = Me.Tag
            ' Each dblPage entry is a width factor. A value of 1 is a single page 54 pixels wide;
            ' any other value marks a double page 54 times that value wide, so 2 gives 108.
            but.DblPage = IIf(dblPage(i) = 1, False, True)
            but.Left = 6 + xLeft + Me.AutoScrollPosition.X
            but.Top = 4
            but.Width = 54 * dblPage(i)
            but.SetCaption(Format(i + 1, "000"))
            but.Visible = True

            ' Buttons sit in one row with a 2-pixel gap between them.
            xLeft = xLeft + (but.Width + 2)
        Next

        ' Buttons beyond the new count are disposed and removed from the end of the list.
        For i = newCount To cnt - 1
            buttons(buttons.Count - 1).Dispose()
            buttons.RemoveAt(buttons.Count - 1)
        Next i

        RefreshMyTemplatesImages()

        'for DragMode
        Me.AutoScrollPosition = New System.Drawing.Point(0, 0)
    End Sub

    ''' <summary>
    ''' Repaints layout thumbnails in this order: a white canvas, the page's background image or
    ''' plain gray, outlines of the layout areas, the foreground areas with the foreground image in
    ''' the last one, and green text boxes.
    ''' </summary>
    Private Sub RefreshMyLayoutsImages(ByVal myBackgroundPath As String)
        If buttons.Count = 0 Then
            Return
        End If

        Dim htSet As New HT.HTPageSet
        Dim i, j, cntTmpl, cntPg As Integer
        Dim bckgrPath As String

        Dim imgSize As New SizeF
        Dim ratioX, ratioY, pageW, pageH As Single

        Dim pn As New Pen(Color.Black, 0.5F)
        Dim br As New SolidBrush(Color.WhiteSmoke)
        Dim albumProp As AlbumProperty
        Dim tmplProp As Object

        Dim mtrx As New Matrix
        Dim gp As New GraphicsPath
        Dim xDraw, yDraw, wDraw, hDraw As Single
        Dim xOffset, yOffset As Single

        cntPg = LoadMyTemplates(htSet)
        albumProp = htSet("Main")
        pageH = albumProp.AlbumHeight
        pageW = albumProp.AlbumWidth
        If (pageW >= pageH) Then
            imgSize.Width = buttons(0).GetImage.Width
            imgSize.Height = imgSize.Width / pageW * pageH
            If buttons(0).DblPage Then
                imgSize.Height /= 2
            End If
            xOffset = (buttons(0).GetImage.Width - imgSize.Width) / 2
            yOffset = (buttons(0).GetImage.Height - imgSize.Height) / 2
        Else
            imgSize.Height = buttons(0).GetImage.Height
            imgSize.Width = imgSize.Height / pageH * pageW
            xOffset = (buttons(0).GetImage.Width - imgSize.Width) / 2 / 2
            yOffset = (buttons(0).GetImage.Height - imgSize.Height) / 2
        End If
        ratioX = imgSize.Width / pageW
        ratioY = imgSize.Height / pageH

        If pageW >= pageH AndAlso buttons(0).DblPage Then
            ratioX /= 2
        End If

        pn.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

        Dim bmp As Bitmap
        Dim grphs As Graphics
        For i = 1 To cntPg
            bmp = buttons(i - 1).GetImage
            grphs = Graphics.FromImage(bmp)
            grphs.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            grphs.Clear(Color.White)

            bckgrPath = htSet.GetBackground(i)
            ' Thumbnails use the resized low-resolution copy in the LOWRESRESIZE subfolder.
            bckgrPath = bckgrPath.Replace("\LOWRES\", "\LOWRES\LOWRESRESIZE\")

            ' AndAlso binds tighter than OrElse. The background is dropped when the file is
            ' missing, or when its path contains neither the application save directory nor
            ' myBackgroundPath.
            If Not IO.File.Exists(bckgrPath) OrElse IndexOf(bckgrPath, CommonUtil.GetSaveAppDir()) = -1 AndAlso IndexOf(bckgrPath, myBackgroundPath) = -1 Then
                bckgrPath = ""
            End If
            If bckgrPath = "" Then
                grphs.Clear(Color.Gray)
            Else

                Using bmpBack As New Bitmap(bckgrPath)
                    ' The background is stretched to imgSize at the bitmap's origin, without the
                    ' offsets used for the areas.
                    grphs.DrawImage(bmpBack, 0, 0, imgSize.Width, imgSize.Height)
                End Using
            End If

            'Add Layout Area
            cntTmpl = htSet.GetTemplateCount(i)
            For j = 1 To cntTmpl
                tmplProp = htSet.GetTemplateData(i, j)

                xDraw = tmplProp.X * ratioX + xOffset
                yDraw = tmplProp.Y * ratioY + yOffset
                wDraw = tmplProp.Width * ratioX - 1
                hDraw = tmplProp.Height * ratioY - 1

                mtrx.Reset()
                mtrx.RotateAt(tmplProp.RotateAngle, New PointF(xDraw + wDraw / 2, yDraw + hDraw / 2))
                grphs.Transform = mtrx

                gp.Reset()
                Select Case tmplProp.ShapeType
                    Case TemplatesShape.Rectangle
                        gp.AddRectangle(New RectangleF(xDraw, yDraw, wDraw, hDraw))
                    Case TemplatesShape.Oval
                        gp.AddEllipse(xDraw, yDraw, wDraw, hDraw)
                    Case TemplatesShape.RoundedRectangle
                        Dim corner As Single = 10.0F
                        gp.AddArc(xDraw, yDraw, corner, corner, 180, 90)
                        gp.AddArc(xDraw + wDraw - corner, yDraw, corner, corner, 270, 90)
                        gp.AddArc(xDraw + wDraw - corner, yDraw + hDraw - corner, corner, corner, 0, 90)
                        gp.AddArc(xDraw, yDraw + hDraw - corner, corner, corner, 90, 90)
                        gp.CloseFigure()
                    Case TemplatesShape.Heart
                        Dim sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        Dim idx As Integer
                        Dim sz As SizeF
                        grphs.PageUnit = GraphicsUnit.Pixel
                        For idx = 1 To 10000
                            Using fnt As New Font("Bookshelf Symbol 7", idx, FontStyle.Regular)
                                sz = grphs.MeasureString("w", fnt)
                            End Using
                            If sz.Width > wDraw OrElse sz.Height > hDraw Then
                                Exit For
                            End If
                        Next

                        grphs.PageUnit = GraphicsUnit.Display
                        gp.AddString("w", New FontFamily("Bookshelf Symbol 7"), 0, (idx - 1) * 2.5, New RectangleF(xDraw, yDraw, wDraw, hDraw), sf)
                    Case TemplatesShape.Diamond
                        gp.AddLine(xDraw, yDraw + hDraw \ 2, xDraw + wDraw \ 2, yDraw)
                        gp.AddLine(xDraw + wDraw \ 2, yDraw, xDraw + wDraw, yDraw + hDraw \ 2)
                        gp.AddLine(xDraw + wDraw, yDraw + hDraw \ 2, xDraw + wDraw \ 2, yDraw + hDraw)
                        gp.AddLine(xDraw + wDraw \ 2, yDraw + hDraw, xDraw, yDraw + hDraw \ 2)
                    Case TemplatesShape.Star


                End Select
                grphs.DrawPath(pn, gp)
            Next j

            'Add Layout Foreground
            cntTmpl = htSet.GetTemplateForegroundCount(i)
            ' The last foreground entry stands for the foreground image itself; the earlier
            ' entries are outlined as shapes. Foreground sizes keep the full pixel instead of
            ' losing one.
            For j = 1 To cntTmpl
                tmplProp = htSet.GetTemplateForegroundData(i, j)

                xDraw = tmplProp.X * ratioX + xOffset
                yDraw = tmplProp.Y * ratioY + yOffset
                wDraw = tmplProp.Width * ratioX
                hDraw = tmplProp.Height * ratioY
                If j = cntTmpl Then
                    bckgrPath = htSet.GetForeground(i)
                    If IO.File.Exists(bckgrPath) Then
                        ' The thumbnail uses the file of the same name in a LOWRESRESIZE subfolder
                        ' beside the foreground. Nothing is drawn if either file is missing.
                        bckgrPath = System.IO.Path.GetDirectoryName(bckgrPath) + "\LOWRESRESIZE\" + System.IO.Path.GetFileName(bckgrPath)
                        If IO.File.Exists(bckgrPath) Then
                            Using bmpFore As New Bitmap(bckgrPath)
                                grphs.DrawImage(bmpFore, xDraw, yDraw, wDraw, hDraw)
                            End Using
                        End If
                    End If
                Else
                    mtrx.Reset()
                    mtrx.RotateAt(tmplProp.RotateAngle, New PointF(xDraw + wDraw / 2, yDraw + hDraw / 2))
                    grphs.Transform = mtrx

                    gp.Reset()
                    Select Case tmplProp.ShapeType
                        Case TemplatesShape.Rectangle
                            gp.AddRectangle(New RectangleF(xDraw, yDraw, wDraw, hDraw))
                        Case TemplatesShape.Oval
                            gp.AddEllipse(xDraw, yDraw, wDraw, hDraw)
                        Case TemplatesShape.RoundedRectangle
                            Dim corner As Single = 10.0F
                            gp.AddArc(xDraw, yDraw, corner, corner, 180, 90)
                            gp.AddArc(xDraw + wDraw - corner, yDraw, corner, corner, 270, 90)
                            gp.AddArc(xDraw + wDraw - corner, yDraw + hDraw - corner, corner, corner, 0, 90)
                            gp.AddArc(xDraw, yDraw + hDraw - corner, corner, corner, 90, 90)
                            gp.CloseFigure()
                        Case TemplatesShape.Heart
                            Dim sf As New StringFormat()
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Center
                            Dim idx As Integer
                            Dim sz As SizeF
                            ' Uses the same fit-by-measuring loop as the layout areas, but with a
                            ' heart character in Arial.
                            grphs.PageUnit = GraphicsUnit.Pixel
                            For idx = 1 To 10000
                                sz = grphs.MeasureString("♥", New Font("Arial", idx, FontStyle.Regular))
                                If sz.Width > wDraw OrElse sz.Height > hDraw Then
                                    Exit For
                                End If
                            Next

                            grphs.PageUnit = GraphicsUnit.Display
                            gp.AddString("♥", New FontFamily("Arial"), 0, (idx - 1) * 2.5, New RectangleF(xDraw, yDraw, wDraw, hDraw), sf)
                    End Select
                    grphs.DrawPath(pn, gp)
                End If
            Next j

            'Add Templates Text
            cntTmpl = htSet.GetTemplateTextCount(i)
            For j = 1 To cntTmpl
                tmplProp = htSet.GetTemplateTextData(i, j)

                ' Text boxes here are placed with a fixed 1-pixel inset instead of xOffset and
                ' yOffset.
                xDraw = tmplProp.X * ratioX + 1
                yDraw = tmplProp.Y * ratioY + 1
                wDraw = tmplProp.Width * ratioX - 1
                hDraw = tmplProp.Height * ratioY - 1

                mtrx.Reset()
                mtrx.RotateAt(tmplProp.RotateAngle, New PointF(xDraw + wDraw / 2, yDraw + hDraw / 2))
                grphs.Transform = mtrx

                gp.Reset()
                br.Color = Color.Green
                gp.AddRectangle(New RectangleF(xDraw, yDraw, wDraw, hDraw))

                grphs.DrawPath(pn, gp)
                grphs.FillPath(br, gp)
            Next

            buttons(i - 1).PageData = htSet.GetPageData(i)
            grphs.Dispose()
            grphs = Nothing
        Next i
        htSet.Clear()
        htSet = Nothing
        pn.Dispose()
        pn = Nothing
    End Sub

    ''' <summary>
    ''' Reuses, creates and trims buttons the same way as AddMyTemplates, then repaints with
    ''' RefreshMyLayoutsImages, passing the file path as the allowed background location.
    ''' </summary>
    Public Sub AddMyLayouts(ByVal path As String)
        If path.IndexOf("\") > 0 AndAlso Not IO.File.Exists(path) Then
            path = ""
        End If

        pathSave = path
        Dim i, newCount, cnt As Integer
        Dim but As ImgTempl

        Dim dblPage As ArrayList
        newCount = GetMyTemplatesCount(path, dblPage)
        cnt = buttons.Count
        System.Windows.Forms.Application.DoEvents()

        Dim xLeft As Integer = 0
        For i = 0 To newCount - 1
            If i < cnt Then
                but = buttons(i)
            Else
                but = New ImgTempl(buttons.Count, Me.Height - 24)
                AddHandlers(but)
                buttons.Add(but)
                Me.Controls.Add(but)
                but.ContextMenuStrip = CM
            End If

            but.Name = "Img" & buttons.Count
            but.Tag = Me.Tag
            but.DblPage = IIf(dblPage(i) = 1, False, True)
            but.Left = 6 + xLeft + Me.AutoScrollPosition.X
            but.Top = 4
            but.Width = 54 * dblPage(i)
            but.SetCaption(Format(i + 1, "000"))
            but.Visible = True

            xLeft = xLeft + (but.Width + 2)
        Next

        For i = newCount To cnt - 1
            buttons(buttons.Count - 1).Dispose()
            buttons.RemoveAt(buttons.Count - 1)
        Next i

        RefreshMyLayoutsImages(pathSave)

        'for DragMode
        Me.AutoScrollPosition = New System.Drawing.Point(0, 0)
    End Sub

    ''' <summary>
    ''' The context menu's Remove deletes the pages of all selected thumbnails.
    ''' </summary>
    Private Sub CMRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMRemove.Click
        DeleteSelected()
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: Ctrl+A selects all, Escape clears the selection and Delete removes the
    ''' selected pages. Escape and Delete act only when neither Shift nor Alt is held. Only Control
    ''' is stripped before the comparison with A, so Ctrl+Shift+A does not select all. Every key is
    ''' also passed on to the base handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If (keyData And Keys.Control) <> 0 Then
            If (keyData And Not Keys.Control) = Keys.A Then
                Me.SelectAll()
            End If
        ElseIf (keyData And Keys.Shift) = 0 AndAlso (keyData And Keys.Alt) = 0 Then
            Select Case keyData
                Case Keys.Escape
                    Me.UnSelectAll()
                Case Keys.Delete
                    Me.DeleteSelected()
            End Select
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function


    Private Sub ImageLstTempl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll

    End Sub
End Class
