' Runs a self-contained slide show. At start-up the album appended to the program is extracted to
' the temp folder and loaded into the nested Settings object, and its soundtrack is written out as
' a file. The slides are then shown full screen, either one at a time or as the facing pages of a
' book. The field place is the one shared cursor: the timer and every navigation handler change it
' and then call ShowImage, and the MenuBar's events drive play, pause, sound, delay and jumps.
' Option Compare Text makes the extension tests in the Shown handler case-insensitive.
Option Compare Text

Public Class SlideShowMain

    ''' <summary>
    ''' The extracted album and its soundtrack are written to this folder. The Load handler falls
    ''' back to C:\ if the folder does not exist.
    ''' </summary>
    Dim unPackPath As String = System.IO.Path.GetTempPath() + "\"
    Dim S As New Settings
    ''' <summary>
    ''' Cursor into m_fileData. In single mode it is the index of the slide shown. In double mode it
    ''' is even: 0 is the first image alone, and any higher value shows images place-1 and place.
    ''' </summary>
    Dim place As Integer
    Dim flag As Boolean = False
    Dim repeatPlay As Boolean
    Dim soundPlay As Boolean
    ''' <summary>
    ''' Set once in the Shown handler to whether the album has a soundtrack. soundPlay is later
    ''' toggled by the menu's sound switch.
    ''' </summary>
    Dim isSoundPlay As Boolean
    Dim showSingleSlide As Boolean = False
    ''' <summary>
    ''' These defaults are replaced with the primary screen's size when the form loads.
    ''' </summary>
    Dim showWidth As Integer = 800
    Dim showHeight As Integer = 600

    ''' <summary>
    ''' Holds everything read from the archive: layout, captions, colours, repeat flag, one entry
    ''' per image in m_fileData and the audio data in m_albumAudio.
    ''' </summary>
    Public Class Settings
        Public m_albumLanguage As Language
        Public m_albumDirection As AlbumDir
        Public m_albumHeight As Single
        Public m_albumWeight As Single
        Public m_albumHeader As String
        Public m_albumFooter As String
        Public m_albumHeaderAlignment As String
        Public m_albumFooterAlignment As String
        Public m_albumBackColor As Integer
        Public m_albumRepeat As Boolean
        Public m_fileData As ArrayList = New ArrayList
        Public m_albumAudioFileName As String
        Public m_albumAudio As ArrayList = New ArrayList

        ''' <summary>
        ''' The getter builds a fresh Image from the stored entry on each read, and returns Nothing
        ''' for an index at or past the end. ShowImage relies on that for the empty right page,
        ''' while a negative index still throws.
        ''' </summary>
        Default Public Property Images(ByVal index As Integer) As Image
            Get
                If index >= m_fileData.Count Then
                    Return Nothing
                Else
                    Return Image.FromStream(CType(m_fileData(index), IO.Stream))
                End If
            End Get
            Set(ByVal value As Image)
                Dim imgStream As New System.IO.MemoryStream
                value.Save(imgStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Dim btarr(imgStream.Length - 1) As Byte
                imgStream.Position = 0
                imgStream.Read(btarr, 0, imgStream.Length)
                m_fileData(index) = btarr
            End Set
        End Property


        ''' <summary>
        ''' Copies each album setting out of the archive reader, then appends every image and audio
        ''' entry in archive order. It calls DoEvents after each entry so the window keeps
        ''' repainting during a long load.
        ''' </summary>
        Public Sub ImportSlideShow(ByVal fname As String)
            Dim ca As New cArchive(fname)
            m_albumLanguage = ca.m_albumLanguage
            m_albumDirection = ca.m_albumDirection
            m_albumHeight = ca.m_albumHeight
            m_albumWeight = ca.m_albumWeight
            m_albumHeader = ca.m_albumHeader
            m_albumFooter = ca.m_albumFooter
            m_albumHeaderAlignment = ca.m_albumHeaderAlignment
            m_albumFooterAlignment = ca.m_albumFooterAlignment
            m_albumBackColor = ca.m_albumBackColor
            m_albumRepeat = ca.m_albumRepeat
            m_albumAudioFileName = ca.m_albumAudioFileName
            If m_albumAudioFileName IsNot Nothing Then
                ' Only the bare file name is kept, so LoadSettings writes the soundtrack straight
                ' into unPackPath and FormClosing deletes it from the same place.
                m_albumAudioFileName = System.IO.Path.GetFileName(m_albumAudioFileName)
            End If
            Dim i As Integer
            For i = 0 To ca.NoArchiveImageFiles - 1
                m_fileData.Add(ca.ArchiveImageFileStream(i))
                Application.DoEvents()
            Next
            For i = 0 To ca.NoArchiveAudioFiles - 1
                m_albumAudio.Add(ca.ArchiveAudioFileStream(i))
                Application.DoEvents()
            Next
            ca = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' Must run before anything reads S, because the Shown handler calls it first and everything
    ''' after it uses the imported settings.
    ''' </summary>
    Public Sub LoadSettings()
        Dim sName As String = SelfExtract(unPackPath)
        If sName.Length = 0 Then End ' no show appended: SelfExtract has said so
        S.ImportSlideShow(sName)
        If S.m_albumAudioFileName.Length <> 0 Then
            ' Only the first audio entry is written, under the album's audio file name. This is
            ' the file that dMenu_Play later passes to playMusic and FormClosing deletes.
            FileOpen(1, unPackPath + S.m_albumAudioFileName, OpenMode.Binary, OpenAccess.Write)
            Dim b() As Byte = S.m_albumAudio(0)
            FilePut(1, b, , False, False)
            FileClose(1)
            b = Nothing
            GC.Collect()
        End If
    End Sub

    Private Sub SlideShowMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The wait cursor covers only the screen measurement and path check. The slow album load
        ' happens later, in the Shown handler.
        Cursor = Cursors.WaitCursor
        showWidth = Screen.PrimaryScreen.Bounds.Width
        showHeight = Screen.PrimaryScreen.Bounds.Height
        If Not IO.Directory.Exists(unPackPath) Then
            unPackPath = "C:\"
        End If
        modTranslate.ProgramLanguage = Language.English
        Cursor = Cursors.Arrow
        WindowState = FormWindowState.Maximized
    End Sub

    Private Sub SlideShowMain_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Lets the maximized window paint before LoadSettings blocks on extraction and import.
        Application.DoEvents()
        LoadSettings()
        ' The extension picks the interface language, for example ".ger" or ".GER" both select
        ' German. An unlisted extension keeps the English set in the Load handler.
        Dim sExt As String = GetFileExt()
        If sExt = ".ENG" Then
            modTranslate.ProgramLanguage = Language.English
        ElseIf sExt = ".FLM" Then
            modTranslate.ProgramLanguage = Language.Flemish
        ElseIf sExt = ".FRN" Then
            modTranslate.ProgramLanguage = Language.French
        ElseIf sExt = ".GER" Then
            modTranslate.ProgramLanguage = Language.German
        ElseIf sExt = ".HEB" Then
            modTranslate.ProgramLanguage = Language.Hebrew
        ElseIf sExt = ".CHN" Then
            modTranslate.ProgramLanguage = Language.China
        ElseIf sExt = ".TUR" Then
            modTranslate.ProgramLanguage = Language.Turkish
        ElseIf sExt = ".SPN" Then
            modTranslate.ProgramLanguage = Language.Spanish
        ElseIf sExt = ".PRT" Then
            modTranslate.ProgramLanguage = Language.Portuguese
        ElseIf sExt = ".GRK" Then
            modTranslate.ProgramLanguage = Language.Greek
        ElseIf sExt = ".RUS" Then
            modTranslate.ProgramLanguage = Language.Russian
        ElseIf sExt = ".ITA" Then
            modTranslate.ProgramLanguage = Language.Italian
        End If

        BackColor = Color.FromArgb(S.m_albumBackColor)
        lblHeader.Text = S.m_albumHeader
        lblHeader.TextAlign = S.m_albumHeaderAlignment
        lblFooter.Text = S.m_albumFooter
        lblFooter.TextAlign = S.m_albumFooterAlignment

        repeatPlay = S.m_albumRepeat
        soundPlay = S.m_albumAudioFileName.Length > 0
        isSoundPlay = soundPlay
        place = 0
        pnlWait.Visible = False

        ' CalcShowSize has to size the picture boxes before ShowImage, because single-slide
        ' scaling reads pctShow1's size.
        CalcShowSize()
        ShowImage()

        dMenu.Owner = Me
        dMenu.Left = 100
        dMenu.Top = 100
        ' Here the menu starts in the stopped state, showing a five-second delay and the slide
        ' count. The timer's own interval is not changed here.
        dMenu.InitMenu(soundPlay, isSoundPlay, BackColor, place, repeatPlay, False, 5, S.m_fileData.Count)
        dMenu.Show()
    End Sub

    Private Sub SlideShowMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Maps the current language back to the same extension the Shown handler recognises, so
        ' the matching temp file can be deleted.
        Dim sExt As String = "ENG"
        Select Case ProgramLanguage
            Case Language.Flemish
                sExt = "FLM"
            Case Language.French
                sExt = "FRN"
            Case Language.German
                sExt = "GER"
            Case Language.Hebrew
                sExt = "HEB"
            Case Language.China
                sExt = "CHN"
            Case Language.Turkish
                sExt = "TUR"
            Case Language.Spanish
                sExt = "SPN"
            Case Language.Portuguese
                sExt = "PRT"
            Case Language.Greek
                sExt = "GRK"
            Case Language.Russian
                sExt = "RUS"
            Case Language.Italian
                sExt = "ITA"
        End Select

        Try
            If IO.File.Exists(unPackPath + "\temp." + sExt) Then
                IO.File.Delete(unPackPath + "\temp." + sExt)
            End If

            ' Music is stopped before the soundtrack file is deleted, since the file is still open
            ' while it plays. Any error during cleanup is ignored so closing always goes ahead.
            If IO.File.Exists(unPackPath + S.m_albumAudioFileName) Then
                stopMusic()
                IO.File.Delete(unPackPath + S.m_albumAudioFileName)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SlideShowMain_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub SlideShowMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctShow2.MouseDown, pctShow1.MouseDown, Me.MouseDown
        ' If the user has closed the menu, any click on the show rebuilds it at its old position.
        ' It is given the current playing state, delay in seconds and position.
        If dMenu.IsDisposed Then
            Dim pl As Point = dMenu.Location
            dMenu = New MenuBar
            dMenu.Owner = Me
            dMenu.Location = pl
            dMenu.InitMenu(soundPlay, isSoundPlay, BackColor, place, repeatPlay, TimerShow.Enabled, TimerShow.Interval \ 1000, S.m_fileData.Count)
            dMenu.Show()
        End If
    End Sub


    Private Sub CMMainSingleDoubleSlide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMMainSingleDoubleSlide.Click
        showSingleSlide = Not showSingleSlide
        If Not showSingleSlide Then
            ' Going to double mode rounds an odd place up to the next pair, for example slide 3
            ' becomes place 4, showing images 3 and 4.
            place += place Mod 2
        Else
            ' Place = Count (the last page alone in double mode) becomes that page's own index.
            place = Math.Min(place, S.m_fileData.Count - 1)
        End If
        CalcShowSize()
        ShowImage()
    End Sub

    ''' <summary>
    ''' Scales the image to fit inside pctShow1 while keeping its aspect ratio. For a 1600x900 image
    ''' in an 800x600 box the width ratio, 2, beats the height ratio, 1.5, so the result is 800 wide
    ''' and 800/1.78 = 450 high.
    ''' </summary>
    Private Function CalculateThumbnailSize(ByVal ImgF As Image) As Image
        Dim ScalX As Integer
        Dim ScalY As Integer
        Dim fScal As Single
        Dim srcImgWidth As Integer = pctShow1.Width
        Dim srcImgHeigth As Integer = pctShow1.Height
        If (ImgF.Width / srcImgWidth) > (ImgF.Height / srcImgHeigth) Then
            fScal = ImgF.Width / ImgF.Height
            ScalX = ImgF.Width / (ImgF.Width / srcImgWidth)
            ScalY = ScalX / fScal
        Else
            fScal = ImgF.Height / ImgF.Width
            ScalY = ImgF.Height / (ImgF.Height / srcImgHeigth)
            ScalX = ScalY / fScal
        End If
        Return New Bitmap(ImgF, ScalX, ScalY)
    End Function

    Public Sub CalcShowSize()
        If showSingleSlide Then
            pctShow1.Width = showWidth
            pctShow1.Height = showHeight
            pctShow1.Left = (Width - pctShow1.Width) / 2
            pctShow1.Top = (Height - pctShow1.Height) / 2
        Else
            ' In double mode each page is half the show width, and its height follows the album's
            ' height-to-weight ratio. For example, a width of 1920 with a 3:4 album gives two
            ' 960x720 boxes placed side by side, with the pair centred on the form.
            pctShow1.Width = showWidth / 2
            pctShow1.Height = pctShow1.Width * (S.m_albumHeight / S.m_albumWeight)
            pctShow2.Width = pctShow1.Width
            pctShow2.Height = pctShow1.Height
            pctShow1.Left = (Width - showWidth) / 2
            pctShow1.Top = (Height - pctShow1.Height) / 2
            pctShow2.Left = pctShow1.Left + pctShow1.Width
            pctShow2.Top = pctShow1.Top
        End If
    End Sub

    ''' <summary>
    ''' In single mode the slide is scaled to fit, but in double mode the images are assigned
    ''' unscaled. In a right-to-left album the two boxes swap roles, so the earlier page sits on the
    ''' right.
    ''' </summary>
    Public Sub ShowImage()
        If showSingleSlide Then
            pctShow1.Visible = True
            pctShow2.Visible = False
            pctShow1.Image = Nothing
            pctShow1.Image = CalculateThumbnailSize(S.Images(place))
            Exit Sub
        End If
        pctShow1.Visible = True
        pctShow2.Visible = True
        If place = 0 Then
            If S.m_albumDirection = AlbumDir.LeftToRight Then
                pctShow1.Image = Nothing
                pctShow2.Image = S.Images(place)
            Else
                pctShow2.Image = Nothing
                pctShow1.Image = S.Images(place)
            End If
        ElseIf place < S.m_fileData.Count Then
            If S.m_albumDirection = AlbumDir.LeftToRight Then
                pctShow1.Image = S.Images(place - 1)
                pctShow2.Image = S.Images(place)
            Else
                pctShow2.Image = S.Images(place - 1)
                pctShow1.Image = S.Images(place)
            End If
        Else
            If S.m_albumDirection = AlbumDir.LeftToRight Then
                pctShow1.Image = S.Images(place - 1)
                pctShow2.Image = Nothing
            Else
                pctShow2.Image = S.Images(place - 1)
                pctShow1.Image = Nothing
            End If
        End If
    End Sub

    Private Sub TimerShow_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerShow.Tick
        ' Advances while place is below the last index. With 5 images in double mode it stops at
        ' place 4, showing images 3 and 4. It then either wraps to 0 if repeat is on, or stops the
        ' timer and resets the menu to the stopped state.
        If place < (S.m_fileData.Count - 1) Then
            If showSingleSlide Then
                place += 1
            Else
                place += 2
            End If
            ShowImage()
            repeatMusic()
        ElseIf repeatPlay Then
            place = 0
            ShowImage()
            repeatMusic()
        Else
            TimerShow.Enabled = False
            dMenu.InitMenu(soundPlay, isSoundPlay, BackColor, place, repeatPlay, False, TimerShow.Interval \ 1000, S.m_fileData.Count)
        End If
        dMenu.UpdateSlide(place)
    End Sub

    ''' <summary>
    ''' The menu is created with the form, and is replaced by the MouseDown handler if the user
    ''' closes it. WithEvents keeps the Handles clauses below attached to whichever instance is
    ''' current.
    ''' </summary>
    Private WithEvents dMenu As New MenuBar

    Private Sub dMenu_BackgroundColor(ByVal c As System.Drawing.Color) _
      Handles dMenu.BackgroundColor
        BackColor = c
    End Sub

    Private Sub dMenu_GoToSlide(ByVal p As System.Int32) _
      Handles dMenu.GoToSlide
        ' p is a 1-based slide number, and out-of-range values are ignored. In double mode slide 4
        ' becomes p=3, then place 4, showing images 3 and 4, while slide 3 becomes place 2,
        ' showing images 1 and 2.
        If p <= S.m_fileData.Count And p > 0 Then
            p -= 1
            If showSingleSlide Then
                place = p
            Else
                place = p + (p Mod 2)
            End If
            dMenu.UpdateSlide(place)
            ShowImage()
        End If
    End Sub

    Private Sub dMenu_PageFirst() Handles dMenu.PageFirst
        ' In a right-to-left album the page buttons are mirrored, so First jumps to the highest
        ' valid place. That is Count-1 in single mode, or Count rounded down to even in double
        ' mode, for example 4 for both 4 and 5 images.
        If S.m_albumDirection = AlbumDir.LeftToRight Then
            place = 0
        ElseIf showSingleSlide Then
            place = S.m_fileData.Count - 1
        Else
            place = S.m_fileData.Count - S.m_fileData.Count Mod 2
        End If
        dMenu.UpdateSlide(place)
        ShowImage()
    End Sub

    ''' <summary>
    ''' Mirror of PageFirst: in a left-to-right album it goes to the highest valid place, and in a
    ''' right-to-left album it goes to 0.
    ''' </summary>
    Private Sub dMenu_PageLast() Handles dMenu.PageLast
        If S.m_albumDirection = AlbumDir.LeftToRight Then
            If showSingleSlide Then
                place = S.m_fileData.Count - 1
            Else
                place = S.m_fileData.Count - S.m_fileData.Count Mod 2
            End If
        Else
            place = 0
        End If
        dMenu.UpdateSlide(place)
        ShowImage()
    End Sub

    Private Sub dMenu_PageNext() Handles dMenu.PageNext
        ' Next moves forward in left-to-right albums and backward in right-to-left ones, by one
        ' slide or one pair. At either end place is left unchanged, but the menu is still updated.
        If S.m_albumDirection = AlbumDir.LeftToRight Then
            If place < (S.m_fileData.Count - 1) Then
                If showSingleSlide Then
                    place += 1
                Else
                    place += 2
                End If
                ShowImage()
            End If
        Else
            If place > 0 Then
                If showSingleSlide Then
                    place -= 1
                Else
                    place -= 2
                End If
                ShowImage()
            End If
        End If
        dMenu.UpdateSlide(place)
    End Sub

    Private Sub dMenu_PagePrevious() Handles dMenu.PagePrevious
        ' Mirror of PageNext: Previous moves backward in left-to-right albums and forward in
        ' right-to-left ones.
        If S.m_albumDirection = AlbumDir.LeftToRight Then
            If place > 0 Then
                If showSingleSlide Then
                    place -= 1
                Else
                    place -= 2
                End If
                ShowImage()
            End If
        Else
            If place < (S.m_fileData.Count - 1) Then
                If showSingleSlide Then
                    place += 1
                Else
                    place += 2
                End If
                ShowImage()
            End If
        End If
        dMenu.UpdateSlide(place)
    End Sub

    ''' <summary>
    ''' Pausing stops the timer and pauses the music, whatever the sound switch is set to.
    ''' </summary>
    Private Sub dMenu_Pause() Handles dMenu.Pause
        TimerShow.Enabled = False
        pauseMusic()
    End Sub

    Private Sub dMenu_Play() Handles dMenu.Play
        TimerShow.Enabled = True
        ' Music is started only while the sound switch is on. The repeat flag is passed along so
        ' the soundtrack loops together with the slides.
        If soundPlay Then
            playMusic(unPackPath + S.m_albumAudioFileName, repeatPlay)
        End If
    End Sub

    Private Sub dMenu_RepeatShow(ByVal f As Boolean) _
      Handles dMenu.RepeatShow
        repeatPlay = f
    End Sub

    Private Sub dMenu_SlideDelay(ByVal delaySeconds As Int32) _
      Handles dMenu.SlideDelay
        ' The menu gives the delay in seconds and the timer uses milliseconds, so 5 becomes 5000.
        TimerShow.Interval = delaySeconds * 1000
    End Sub

    ''' <summary>
    ''' Turning sound back on resumes the music from where it was paused, rather than starting it
    ''' from the beginning.
    ''' </summary>
    Private Sub dMenu_Sound(ByVal f As Boolean) Handles dMenu.Sound
        soundPlay = f
        If soundPlay Then
            resumeMusic()
        Else
            pauseMusic()
        End If
    End Sub
End Class
