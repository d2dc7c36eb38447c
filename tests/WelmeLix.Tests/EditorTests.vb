Imports System.Drawing
Imports System.Windows.Forms
Imports WelmeLix

''' <summary>
''' The image editor's work on a photo beside which the edited copies are written.
''' </summary>
Public Class EditorTests

    Private Shared Function NewPhoto(name As String, w As Integer, h As Integer) As String
        ' Each photo gets its own folder, emptied first, because copies left by an earlier run
        ' would change the numbering: a leftover crop_(0).jpg would make the next crop crop_(1).
        Dim dir As String = Path.Combine(Path.GetTempPath(), "EditorTests_" & name)
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Dim p As String = Path.Combine(dir, name & ".jpg")
        Using b As New Bitmap(w, h), g As Graphics = Graphics.FromImage(b)
            ' The photo is a flat 100, 120, 140 colour, the value that later checks read back
            ' after JPEG saving.
            g.Clear(Color.FromArgb(100, 120, 140))
            b.Save(p, Imaging.ImageFormat.Jpeg)
        End Using
        Return p
    End Function

    ''' <summary>
    ''' Shows the split window for the photo, cut by two frames side by side on a 400 x 200 page.
    ''' </summary>
    Private Shared Function ShowSplitForm(photo As String) As ImageSplitForm
        ' The list passed to SetImage holds the page first and then the frames, so the frames
        ' start at index 1; only the left frame names the photo, and a 20-unit gap separates the
        ' two.
        Dim page, left, right As New TemplateProperty
        page.Width = 400 : page.Height = 200
        left.FileName = photo : left.X = 0 : left.Y = 0 : left.Width = 190 : left.Height = 200
        right.X = 210 : right.Y = 0 : right.Width = 190 : right.Height = 200
        Dim frm As New ImageSplitForm
        frm.SetImage(New ArrayList From {page, left, right}, 1, True)
        frm.Show()
        ' With no window manager the form is never activated; raise what activation raises.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {EventArgs.Empty})
        ' DoEvents processes the messages that Show and the activation queued before the caller
        ' touches the form.
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub CropSavesTheCutBesideTheSourceWithLowresCopies()
        Dim src As String = NewPhoto("crop", 800, 600)
        Dim bmp As New Bitmap(src)
        ' Crop bounds include both ends: 499 - 100 + 1 = 400 wide and 349 - 50 + 1 = 300 high, the
        ' size checked below.
        ImageFunctions.DoCrop(bmp, 100, 499, 50, 349)
        Dim saved() As String = Nothing
        ' Save fills the saved array with the written paths; the first is the numbered copy beside
        ' the source, and LOWRES and LOWRES/LOWRESRESIZE copies are written as well.
        ImageFunctions.Save(saved, src, bmp)

        Dim dir As String = Path.GetDirectoryName(src)
        ' Backslashes in the returned path become forward slashes, so it compares equal to the
        ' Path.Combine result.
        Assert.Equal(Path.Combine(dir, "crop_(0).jpg"), saved(0).Replace("\", "/"))
        Using r As New Bitmap(saved(0).Replace("\", "/"))
            Assert.Equal(New Size(400, 300), r.Size)
        End Using
        Assert.True(File.Exists(Path.Combine(dir, "LOWRES", "crop_(0).jpg")))
        Assert.True(File.Exists(Path.Combine(dir, "LOWRES", "LOWRESRESIZE", "crop_(0).jpg")))
    End Sub

    <Fact>
    Public Sub RotatingNinetySwapsTheSides()
        Dim bmp As New Bitmap(300, 100)
        ' A 90-degree turn of 300 x 100 gives 100 x 300.
        ImageFunctions.RotateImage(bmp, 90)
        Assert.Equal(New Size(100, 300), bmp.Size)
    End Sub

    <Fact>
    Public Sub WhiteBalanceShiftsEveryPixelBySetAmounts()
        Dim bmp As New Bitmap(40, 30, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(100, 120, 140))
        End Using
        ' Each amount is taken from its channel and the result clamped at 0: red 100 - 10 = 90,
        ' green 120 - (-20) = 140, blue 140 - 200 gives 0.
        ImageFunctions.ApplyWhiteBalance(bmp, 10, -20, 200, False)
        ' The bottom-right pixel is checked to show that the shift reaches the last row and
        ' column.
        Assert.Equal(Color.FromArgb(90, 140, 0).ToArgb(), bmp.GetPixel(39, 29).ToArgb())
    End Sub

    <Fact>
    Public Sub NextFileNameTakesTheFirstFreeNumberOfTheBaseName()
        Dim src As String = NewPhoto("beach", 10, 10)
        Dim dir As String = Path.GetDirectoryName(src)
        ' A name not yet on disk is kept as it is.
        Assert.Equal(Path.Combine(dir, "new.jpg"), ImageFunctions.FindNextFileName(Path.Combine(dir, "new.jpg")))
        ' A _(0) file with any extension takes the number 0.
        File.WriteAllText(Path.Combine(dir, "beach_(0).png"), "")
        ' Any extension blocks a number, and an edited copy's own number is dropped.
        Assert.Equal(Path.Combine(dir, "beach_(1).jpg"), ImageFunctions.FindNextFileName(src).Replace("\", "/"))
        Assert.Equal(Path.Combine(dir, "beach_(1).jpg"), ImageFunctions.FindNextFileName(Path.Combine(dir, "beach_(0).jpg"), False).Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub LowresWithReduceLogsAFileThatWontOpenOutsideAWorkFolder()
        Dim dir As String = Path.GetDirectoryName(NewPhoto("effects", 10, 10))
        File.WriteAllText(Path.Combine(dir, "broken.png"), "not a picture")
        ' The unreadable file does not make MakeLowResDir return False; its name goes into
        ' LowRes.log in the folder.
        Assert.True(ImageFunctions.MakeLowResDir(dir, True, 900, 900, False, False))
        Assert.Contains("broken.png", File.ReadAllText(Path.Combine(dir, "LowRes.log")))
    End Sub

    <Fact>
    Public Sub SplitWritesOneImagePerFrame()
        Dim src As String = NewPhoto("split", 1200, 600)
        Dim frm As ImageSplitForm = ShowSplitForm(src)
        ' Controls.Find with True searches nested containers for the OK button, and DoEvents lets
        ' the click's work finish.
        CType(frm.Controls.Find("cbOK", True)(0), Button).PerformClick()
        Application.DoEvents()

        Dim dir As String = Path.GetDirectoryName(src)
        ' One saved path for each of the two frames.
        Assert.Equal(2, frm.SavePathArray.Length)
        Assert.True(File.Exists(Path.Combine(dir, "split_(0).jpg")))
        Assert.True(File.Exists(Path.Combine(dir, "split_(1).jpg")))
        Assert.True(File.Exists(Path.Combine(dir, "LOWRES", "split_(1).jpg")))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub TabletPacketGivesPressureAndInSplitModePicksTheZonesFunction()
        Dim wac As New Wacom
        wac.Initialize(New Form)
        ' The private tablet object is taken by reflection so the test can raise packets directly,
        ' without hardware.
        Dim tablet As VBTablet.Tablet = CType(GetType(Wacom).GetField("_Tablet", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(wac), VBTablet.Tablet)
        Dim coef As Single = -1, chosen As Functions = Functions.None
        ' The handlers record the pressure coefficient and the chosen function for the checks
        ' below.
        AddHandler wac.ArrivePacket, Sub(x, y, p) coef = p
        AddHandler wac.PerformFunction, Sub(f) chosen = f
        ' SetSplit divides the tablet's area into zones, and a press in the function zone picks a
        ' function.
        wac.SetSplit()
        ' The left zone's first cell, at the top of its first column, is Frame.
        Assert.True(tablet.RaisePacket(tablet.Context.OutputExtentX \ 2 + 10, tablet.Context.OutputExtentY - 10, 512))
        ' Pressure is scaled from 0-1023 to 0-2, so 512 gives 2 * 512 / 1023, about 1.001.
        Assert.Equal(2 * 512 / 1023.0F, coef, 3)
        ' PerformFunction arrives later than the packet, so the loop pumps messages for up to
        ' three seconds until it does.
        Dim until As Date = Now.AddSeconds(3)
        While chosen = Functions.None AndAlso Now < until
            Application.DoEvents()
        End While
        Assert.Equal(Functions.AddFrame, chosen)
    End Sub

    <Fact>
    Public Sub TabletPressInsideACellPicksThatCellsFunction()
        Dim wac As New Wacom
        wac.Initialize(New Form)
        Dim tablet As VBTablet.Tablet = CType(GetType(Wacom).GetField("_Tablet", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(wac), VBTablet.Tablet)
        Dim chosen As Functions = Functions.None
        AddHandler wac.PerformFunction, Sub(f) chosen = f
        wac.SetSplit()
        ' A fifth into the left zone is 60% across its first column, which is still Frame.
        Dim zoneX As Integer = tablet.Context.OutputExtentX \ 2
        ' With an extent of 1000, zoneX is 500 and the press lands at 500 + 500 \ 5 = 600, ten
        ' units above the bottom edge.
        Assert.True(tablet.RaisePacket(zoneX + (tablet.Context.OutputExtentX - zoneX) \ 5, tablet.Context.OutputExtentY - 10, 512))
        Dim until As Date = Now.AddSeconds(3)
        While chosen = Functions.None AndAlso Now < until
            Application.DoEvents()
        End While
        Assert.Equal(Functions.AddFrame, chosen)
    End Sub

    <Fact>
    Public Sub RotateOkWithTheAngleBoxClearedAppliesTheShownTurn()
        ' A turn of 90, then the angle box is emptied before OK; the shown turn is applied.
        Dim pb As New PictureBox With {.Size = New Size(200, 100), .Image = New Bitmap(200, 100)}
        Dim bg As New Panel With {.Size = New Size(200, 100)}
        Dim rc As New RotateControl
        ' The box shows 200 x 100 while the original is 400 x 200, and the turn has to be applied
        ' at the original's size.
        rc.Init(pb, bg, New Bitmap(400, 200))
        Dim angle As Control = rc.Controls.Find("txtAngle", True)(0)
        angle.Text = "90"
        angle.Text = ""
        Dim bmp As New Bitmap(400, 200)
        Dim src As String = "C:\album\photo.jpg"
        rc.RotateApply(bmp, src)
        ' 400 x 200 turned by the 90 degrees first typed comes out 200 x 400, even though the box
        ' was then emptied.
        Assert.Equal(New Size(200, 400), bmp.Size)
        ' The source path is unchanged after RotateApply.
        Assert.Equal("C:\album\photo.jpg", src)
    End Sub

    <Fact>
    Public Sub PaintToolbarOkWritesThePaintLayerAsPng()
        Dim dir As String = Path.GetDirectoryName(NewPhoto("paint", 10, 10))
        Dim pfx As String = Path.Combine(dir, "Paint1.pfx")
        Dim pb As New PictureBox With {.Size = New Size(200, 100)}
        Dim tb As New PaintToolForm
        ' The paint layer is tied to the box, a blank 200 x 100 bitmap and the Paint1.pfx path
        ' before the toolbar is shown.
        tb.Initialize(pb, New Bitmap(200, 100), pfx, 0, 200, 400, 200, Nothing)
        tb.Show()
        CType(tb.Controls.Find("cbOK", True)(0), Button).PerformClick()

        Using r As New Bitmap(pfx)
            ' The .pfx file is PNG data despite its extension, which is how the card test above
            ' writes its paint layer.
            Assert.Equal(Imaging.ImageFormat.Png, r.RawFormat)
        End Using
        ' OK also writes a LOWRES copy of the paint layer beside the photo's other reduced images.
        Assert.True(File.Exists(Path.Combine(dir, "LOWRES", "Paint1.pfx")))
    End Sub
    <Fact>
    Public Sub FramePasteDrawsTheStripsCornerAndSideRoundThePicture()
        Dim src As String = NewPhoto("framed", 2000, 2800)
        ' A 75 x 25 strip as CreateFrameBMP makes them: red corner third, green middle, blue side third.
        Dim strip As String = Path.Combine(Path.GetDirectoryName(src), "Frame1.bmp")
        Using b As New Bitmap(75, 25), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.Lime)
            g.FillRectangle(Brushes.Red, 0, 0, 25, 25)
            g.FillRectangle(Brushes.Blue, 50, 0, 25, 25)
            b.Save(strip, Imaging.ImageFormat.Bmp)
        End Using
        ' The photo fills its 200 x 280 template, as placing it on a page sets the crop.
        Dim tp As New TemplateProperty With {.FileName = src, .Width = 200, .Height = 280, .CropWidth = 200, .CropHeight = 280}
        ' FramePaste writes its result as a new image and lists its path in
        ' ImageFunctions.SavePathArray, read below.
        ImageFunctions.FramePaste(New ArrayList From {tp}, strip, 1, 0)

        ' Ratio 1: 30 * 300 / 280 * 2800 / 650 gives a frame about 138 px wide.
        Using r As New Bitmap(ImageFunctions.SavePathArray(0).Replace("\", "/"))
            Assert.Equal(New Size(2000, 2800), r.Size)
            ' 60, 60 lies inside the roughly 138 px border, in a corner, so it has the red corner
            ' colour.
            Assert.True(r.GetPixel(60, 60).R > 200 AndAlso r.GetPixel(60, 60).B < 60)
            ' At the top middle, x 1000, the border shows the strip's blue side third.
            Assert.True(r.GetPixel(1000, 60).B > 200 AndAlso r.GetPixel(1000, 60).R < 60)
            ' Below the border, at y 150 and at the centre, the photo's blue of 140 is left,
            ' within JPEG tolerance.
            Assert.InRange(r.GetPixel(1000, 150).B, 130, 150)
            Assert.InRange(r.GetPixel(1000, 1400).B, 130, 150)
        End Using
    End Sub

    <Fact>
    Public Sub MaskCropMakesTheMasksBrightnessThePicturesAlpha()
        Dim dir As String = Path.GetDirectoryName(NewPhoto("mask", 10, 10)) & "/"
        ' The mask is saved both in the folder and in its LOWRES copy.
        Directory.CreateDirectory(dir & "LOWRES")
        ' Left half white, right half black.
        Using m As New Bitmap(100, 50), g As Graphics = Graphics.FromImage(m)
            g.Clear(Color.Black)
            g.FillRectangle(Brushes.White, 0, 0, 50, 50)
            m.Save(dir & "m.jpg", Imaging.ImageFormat.Jpeg)
            m.Save(dir & "LOWRES/m.jpg", Imaging.ImageFormat.Jpeg)
        End Using
        Dim lv As New ListView
        ' Mono's ListView reports selected items only once its handle exists.
        lv.CreateControl()
        Dim pb As New PictureBox With {.Size = New Size(200, 100)}
        Dim mask As New GraphicMask
        ' A masks folder with no masks lists none.
        Dim empty As String = Path.Combine(dir, "none") & "/"
        Directory.CreateDirectory(empty)
        mask.LoadMasks(New ComboBox, New ImageList, lv, empty)
        Assert.Empty(lv.Items)
        ' The item's text m names the file m.jpg that the click handler loads from dir.
        lv.Items.Add("m").Selected = True
        mask.lvwMaskList_Click(lv, dir)
        ' The frame sits at 50, 25 with size 100 x 50 in box pixels; the box is 200 x 100 and the
        ' picture 400 x 200, so it covers 100, 50 to 300, 150 in the picture.
        mask.SetMask(pb, 50, 25, 100, 50)
        Dim bmp As New Bitmap(400, 200, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(100, 120, 140))
        End Using
        mask.DoMaskCrop(bmp, pb, dir, False)

        ' The frame is 200 x 100 in picture pixels (twice the box), and only it is kept.
        Assert.Equal(New Size(201, 101), bmp.Size)
        ' The picture's x 40 falls under the mask's white left half and is opaque, x 160 under the
        ' black half and transparent, and the colour stays 120 green.
        Assert.True(bmp.GetPixel(40, 50).A > 240)
        Assert.True(bmp.GetPixel(160, 50).A < 15)
        Assert.Equal(120, CInt(bmp.GetPixel(40, 50).G))

        ' Turned 120 degrees, the frame's white half lies up and right of its center: red there, blue elsewhere.
        bmp = New Bitmap(400, 200, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Blue)
            g.FillRectangle(Brushes.Red, 200, 0, 200, 100)
        End Using
        ' The frame is set again for the new picture, since the first crop worked on the earlier
        ' bitmap.
        mask.SetMask(pb, 50, 25, 100, 50)
        mask.RotateAngle = 120
        mask.DoMaskCrop(bmp, pb, dir, False)
        Assert.True(bmp.GetPixel(50, 50).R > 200 AndAlso bmp.GetPixel(50, 50).B < 60)
    End Sub

    <Fact>
    Public Sub TextTabListsTheSavedTextSettingsByName()
        ' The Text tab lists the settings saved in TxtImgData.xml by their names.
        Dim text As New ImageClasses.TextImage
        text.CreateNewXMLTable("Title")
        ' A new table named Title is created and then saved, and GetTablesList reads it back by
        ' that name.
        text.SaveTxtSettings("Title")
        Assert.Contains("Title", text.GetTablesList())
    End Sub

    ''' <summary>
    ''' A click beside the crop frame starts a new frame there, also for a 7:1 panorama, whose
    ''' proportion gives a starting height below 1.
    ''' </summary>
    <Fact>
    Public Sub CropFrameStartsAtTheClickOnAWidePanorama()
        Dim pb As New PictureBox()
        pb.Size = New Size(700, 100)
        Dim frame As New GraphicFrame()
        ' The frame starts at 300, 10 with size 70 x 10, a 7:1 ratio, so a press at 20, 80 lies
        ' outside it.
        frame.SetFrame(pb, 300, 10, 70, 10, 7.0)
        Dim cur As Cursor = pb.Cursor
        frame.MouseDown(pb, New MouseEventArgs(MouseButtons.Left, 1, 20, 80, 0), 7.0, cur)
        ' The new frame's top-left is exactly the press point.
        Assert.Equal(New Point(20, 80), New Point(frame.Left, frame.Top))
        frame.Dispose()
    End Sub

    <Fact>
    Public Sub ObjectSelectClickOnTheFirstColumnGrowsFromTheClick()
        Dim pb As New PictureBox With {.Size = New Size(40, 30)}
        Dim info As New AreaSelectInfo()
        Using b As New Bitmap(40, 30), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.FromArgb(100, 120, 140))
            ' A flat-colour bitmap makes every pixel alike, so the selection has nothing to stop
            ' it from spreading.
            info.CreateBitMapMatrix(b)
        End Using
        Dim sel As New AreaSelection()
        ' The press is at column 0, row 10, the edge case the test name points to.
        sel.MouseDown(pb, New MouseEventArgs(MouseButtons.Left, 1, 0, 10, 0), AreaSelection.SelectMode.ObjSelect, info.EffectMatrix, info.BitMapMatrix, 0, 1, 10)
        ' A mark five pixels right of the press on the same row shows the area grew from the first
        ' column.
        Assert.True(info.EffectMatrix(5, 10) > 0)
    End Sub

    <Fact>
    Public Sub EffectFolderRebuildReplacesAnOlderResizeEffectsFolder()
        Dim dir As String = Path.GetDirectoryName(NewPhoto("effects", 60, 40)) & Path.DirectorySeparatorChar
        ' A ResizeEffects folder is already there, so the rebuild has to replace it.
        Directory.CreateDirectory(dir & "ResizeEffects")
        Dim adding As New ImageClasses.FrameAdding(dir, dir)
        ' LoadEffects shows a message and then runs this rebuild when LOWRES is missing.
        GetType(ImageClasses.FrameAdding).GetMethod("CreateResizeEffectDir", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(adding, Nothing)
        ' The rebuilt folder holds a resized copy of the photo under the same name.
        Assert.True(File.Exists(dir & "ResizeEffects" & Path.DirectorySeparatorChar & "effects.jpg"))
    End Sub

    <Fact>
    Public Sub DraggingTheJoinedFramesPastTheLeftEdgeStopsThemAtTheEdge()
        Dim frm As ImageSplitForm = ShowSplitForm(NewPhoto("drag", 1200, 600))
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' The split frames sit in a private array read by reflection; first is typed Object, so
        ' its Left is resolved at run time.
        Dim frames = CType(GetType(ImageSplitForm).GetField("SplitFrm", flags).GetValue(frm), Array)
        Dim first = frames.GetValue(0)
        ' The cursor starts 1000 pixels right of the first frame and moves to 10 pixels right of
        ' it, a drag of 990 pixels to the left that goes past the left edge.
        Cursor.Position = New Point(first.Left + 1000, 500)
        GetType(ImageSplitForm).GetMethod("SplitFrm_MouseDown", flags).Invoke(frm, Nothing)
        Cursor.Position = New Point(first.Left + 10, 500)
        GetType(ImageSplitForm).GetMethod("SplitFrm_MouseMove", flags).Invoke(frm, Nothing)
        ' The drag stops with the first frame at x 0.
        Assert.Equal(0, CInt(first.Left))
        frm.Dispose()
    End Sub
End Class
