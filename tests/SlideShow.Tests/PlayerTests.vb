Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test plays a show as the exported player does: the show is appended to the running executable
''' (SelfExtract reads Application.ExecutablePath, here a copy of the test runner), SlideShowMain opens it
''' and the MenuBar's controls drive it. Slide i is a JPEG whose red is i * 50.
''' </summary>
Public Class PlayerTests
    Implements IDisposable
    ''' <summary>
    ''' Open fills both fields; each test then reads the slide boxes from f and drives the show
    ''' through bar's controls.
    ''' </summary>
    Private f As SlideShowMain, bar As MenuBar

    ''' <summary>
    ''' Builds the slides in a fresh temporary folder, appends them with the album settings to the
    ''' running executable, opens the player, then cuts the executable back to its first n bytes so
    ''' that the next test appends to an unmodified file.
    ''' </summary>
    Private Sub Open(ByVal pages As Integer, ByVal ext As String, ByVal dir As AlbumDir, ByVal repeat As Boolean)
        Dim d As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Dim jpgs(pages - 1) As String
        For i As Integer = 0 To pages - 1
            jpgs(i) = Path.Combine(d, i & ".jpg")
            Using b As New Bitmap(8, 8), g As Graphics = Graphics.FromImage(b)
                ' Slide i gets red i * 50, so i = 6 would give 300, which Color.FromArgb rejects;
                ' at most six slides fit.
                g.Clear(Color.FromArgb(i * 50, 0, 0))
                b.Save(jpgs(i), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Dim exe As String = Application.ExecutablePath, n As Long = New FileInfo(exe).Length
        Append(exe, Archive(jpgs, ext, "header", dir, repeat))
        Try
            f = New SlideShowMain
            f.Show()
            ' Polls for up to about two seconds (200 × 10 ms) for the player to create its
            ' MenuBar; if none appears, OwnedForms(0) throws, and the Finally still restores the
            ' executable.
            For i As Integer = 1 To 200
                Application.DoEvents()
                If f.OwnedForms.Length > 0 Then Exit For
                Threading.Thread.Sleep(10)
            Next
            bar = f.OwnedForms(0)
        Finally
            Using fs As New FileStream(exe, FileMode.Open)
                fs.SetLength(n)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Closing the player also closes its owned MenuBar.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing Then f.Close()
    End Sub

    ''' <summary>The slides in the left and the right box, "-" for none: for example "1|2".</summary>
    Private Function Pages() As String
        Return Slide(f.Controls("pctShow1")) & "|" & Slide(f.Controls("pctShow2"))
    End Function

    Private Function Slide(ByVal p As PictureBox) As String
        If Not p.Visible OrElse p.Image Is Nothing Then Return "-"
        Dim b As Bitmap = p.Image
        ' JPEG compression shifts the colours slightly, so the red is divided by 50 and rounded: a
        ' red of 148 gives 2.96, which becomes slide 3.
        Return CStr(CInt(b.GetPixel(b.Width \ 2, b.Height \ 2).R / 50))
    End Function

    Private Function Item(ByVal control As String) As Object
        Return bar.Controls(control)
    End Function

    Private Sub Raise(ByVal o As Object, ByVal onEvent As String)
        ' Calls the control's protected On… method that takes EventArgs, as a user action would,
        ' so the player's own handlers run.
        o.GetType.GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(o, {EventArgs.Empty})
    End Sub

    Private Sub Click(ByVal control As String)
        Raise(bar.Controls(control), "OnClick")
    End Sub

    Private Sub Slider(ByVal value As Integer)
        ' Setting Value does not raise Scroll, so OnScroll is raised by hand.
        Item("trbGoToSlide").Value = value
        Raise(bar.Controls("trbGoToSlide"), "OnScroll")
    End Sub

    Private Sub SingleDouble()
        f.ContextMenuStrip.Items("CMMainSingleDoubleSlide").PerformClick()
    End Sub

    Private Sub Tick()
        ' Reads the player's timer from its private field and fires one tick at once, so the test
        ' does not wait for the interval.
        Raise(GetType(SlideShowMain).GetField("_TimerShow", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), "OnTick")
    End Sub

    <Fact>
    Public Sub HebrewShowOpensWithWhatWasWritten()
        Open(3, ".HEB", AlbumDir.Hebrew, False)
        Assert.Equal("הצגה חוזרת", bar.Controls("chkRepeatShow").Text)
        Assert.False(Item("chkRepeatShow").Checked)
        Assert.Equal("header", f.Controls("lblHeader").Text)
        Assert.Equal("footer", f.Controls("lblFooter").Text)
        Assert.Equal(Color.Navy.ToArgb, f.BackColor.ToArgb)
        Assert.Equal(3, Item("trbGoToSlide").Maximum)
        ' In right-to-left order, the first slide shows alone in the left box.
        Assert.Equal("0|-", Pages())
    End Sub

    <Fact>
    Public Sub DoublePagesLeftToRight()
        Open(4, ".ENG", AlbumDir.English, True)
        Assert.Equal("Repeat Show", bar.Controls("chkRepeatShow").Text)
        ' In left-to-right order, the first slide shows alone on the right, then pairs follow; at
        ' the last slide, Next stays there.
        Assert.Equal("-|0", Pages())
        Click("pctNext") : Assert.Equal("1|2", Pages())
        Click("pctNext") : Assert.Equal("3|-", Pages())
        Click("pctNext") : Assert.Equal("3|-", Pages())
        Click("pctPrevious") : Assert.Equal("1|2", Pages())
        Click("pctFirst") : Assert.Equal("-|0", Pages())
        Click("pctLast") : Assert.Equal("3|-", Pages())
        Slider(0) : Assert.Equal("-|0", Pages())
        ' In two-slide mode, slider value 1 is the second spread (slides 1 and 2), not slide 1.
        Slider(1) : Assert.Equal("1|2", Pages())
    End Sub

    <Fact>
    Public Sub RightToLeftDoubleThenSingle()
        Open(5, ".ENG", AlbumDir.Hebrew, True)
        Assert.Equal("0|-", Pages())
        ' In right-to-left order the buttons are mirrored: Previous moves forward and First jumps
        ' to the far end, with the higher slide on the left.
        Click("pctPrevious") : Assert.Equal("2|1", Pages())
        Click("pctFirst") : Assert.Equal("4|3", Pages())
        Click("pctNext") : Assert.Equal("2|1", Pages())
        Click("pctLast") : Assert.Equal("0|-", Pages())
        ' Switching to one slide per view keeps the current slide.
        SingleDouble() : Assert.Equal("0|-", Pages())
        Click("pctFirst") : Assert.Equal("4|-", Pages())
        Click("pctNext") : Assert.Equal("3|-", Pages())
        Click("pctPrevious") : Assert.Equal("4|-", Pages())
        Click("pctLast") : Assert.Equal("0|-", Pages())
    End Sub

    <Fact>
    Public Sub SinglePagesLeftToRight()
        Open(4, ".ENG", AlbumDir.English, True)
        Click("pctLast")
        SingleDouble() : Assert.Equal("3|-", Pages())
        Click("pctPrevious") : Assert.Equal("2|-", Pages())
        Click("pctFirst") : Assert.Equal("0|-", Pages())
        Click("pctNext") : Assert.Equal("1|-", Pages())
        ' In one-slide mode the slider value is the slide number itself.
        Slider(2) : Assert.Equal("2|-", Pages())
        Click("pctLast") : Assert.Equal("3|-", Pages())
        SingleDouble() : Assert.Equal("3|-", Pages())
    End Sub

    <Fact>
    Public Sub TimerStopsAtTheEndUnlessRepeating()
        Open(3, ".ENG", AlbumDir.English, False)
        Click("pctPlay")
        ' With three slides and no repeat, the second tick stays on the last spread and stops, so
        ' Play shows again.
        Tick() : Assert.Equal("1|2", Pages())
        Tick() : Assert.Equal("1|2", Pages())
        Assert.True(bar.Controls("pctPlay").Visible)
        Item("chkRepeatShow").Checked = True
        Click("pctPlay")
        ' With repeat on, the tick wraps back to the first slide and the show keeps playing.
        Tick() : Assert.Equal("-|0", Pages())
        Assert.True(bar.Controls("pctPause").Visible)
    End Sub
End Class
