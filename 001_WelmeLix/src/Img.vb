' Shows one image file as a thumbnail tile with a caption strip, a selection frame and a
' right-click zoom preview, and lets the host drag it, rotate it and track its use. Setting FName,
' or the Load event, runs loadImage, which splits the path into folder, name and extension.
' OnPaint then reads the bitmap on first need, preferring a copy in a LOWRESRESIZE subfolder, and
' draws it into the rectangle RefreshImageSize computes. Related files added by AddImage become
' context-menu items whose Tag holds the path; GetImageFileName and InUse treat index 0 as the
' main file and index n as menu item n-1. Because of Option Compare Text, string comparisons such
' as the "ZoomTemp" tag checks ignore case.
Option Compare Text
Imports System.IO
Imports WelmeLix.Module1


Public Class Img
    Private m_selected As Boolean
    Private m_showExtension As Boolean
    Private m_size As Integer
    Private m_ImgIndex As Long
    ''' <summary>
    ''' Full path of the main image; loadImage resets it to an empty string when the file does not
    ''' exist, and OnPaint then draws nothing of its own.
    ''' </summary>
    Private m_fName As String = ""
    ''' <summary>
    ''' When True, loadImage sets the tooltip to the full path.
    ''' </summary>
    Private m_tooltip As Boolean = False
    ''' <summary>
    ''' When False, the tile's mouse-down handler and the menu items' mouse-down handler return at
    ''' once, so there is no selection toggle, preview or item drag.
    ''' </summary>
    Private m_zoom As Boolean = True

    ''' <summary>
    ''' Shared, so one handler receives removal requests from every tile; the argument carries the
    ''' main file path.
    ''' </summary>
    Public Shared Event RemoveForegroundEvent(ByVal sender As Object, ByVal e As TextEventArgs)
    Private m_fileName As String
    Private m_filePath As String
    Private m_fileExtension As String
    ''' <summary>
    ''' Set just before each DoDragDrop to the path being dragged (main file or menu item Tag),
    ''' since the drag data is the tile itself.
    ''' </summary>
    Public ActiveFileName As String = ""
    Private m_DblPage As Boolean = False

    Public PageData As PageProperty
    Public PageDataLeft As PageProperty
    Public PageDataRight As PageProperty


    Public Event ImgKeyDown(ByVal ImgIndex As Long, ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event ImgKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Event ImgMouseUp(ByVal ImgIndex As Long, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event ImgMouseMove(ByVal fName As String)
    Public Event UnSelectAll()
    Public Event ImgCM(ByVal fName As String)
    ''' <summary>
    ''' Cached bitmap; Nothing means OnPaint reloads it from disk on the next paint.
    ''' </summary>
    Dim bmp As Bitmap = Nothing
    ''' <summary>
    ''' Crop fields hold the fitted image rectangle relative to the 2-pixel inner margin, written
    ''' only by RefreshImageSize.
    ''' </summary>
    Dim mCropX As Single
    Dim mCropY As Single
    Dim mCropWidth As Single
    Dim mCropHeight As Single
    ''' <summary>
    ''' Caption colour: blue normally, red when InUse marks the main file, green when CheckOriginal
    ''' finds only a menu item in use.
    ''' </summary>
    Dim fontColor As New SolidBrush(Color.Blue)
    Dim selectColor As New SolidBrush(Color.Silver)
    ''' <summary>
    ''' Caption text: the file name without extension after loadImage, or any text passed to
    ''' SetCapation.
    ''' </summary>
    Private capation As String = ""


    Public Sub New(_fName As String, _ImgIndex As Integer, _size As Integer, _w As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Unlike the other constructors, the height is taken as given, so the image area is _size
        ' minus 26 pixels.
        Me.Height = _size
        Me.Width = _w

        m_size = 0
        m_ImgIndex = _ImgIndex
        m_fName = _fName
        TranslateAllComponents(Me, ToolTip)
        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Public Sub New(_fName As String, _showExtension As Boolean, buttonColor As Color, _ImgIndex As Long, Optional _size As Integer = 112, Optional _x As Integer = 0, Optional _y As Integer = 0, Optional _tooltip As Boolean = True, Optional _zoom As Boolean = True)

        ' Options are stored before InitializeComponent; the height gets 2 extra pixels over the
        ' width.
        m_size = _size
        m_showExtension = _showExtension
        m_tooltip = _tooltip
        m_zoom = _zoom


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Height = m_size + 2
        Me.Width = m_size
        m_ImgIndex = _ImgIndex
        m_fName = _fName
        TranslateAllComponents(Me, ToolTip)


        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Builds an empty tile with no file; tooltip and zoom keep their field defaults (off and on).
    ''' </summary>
    Public Sub New(_ImgIndex As Long, _size As Integer, Optional _x As Integer = 0, Optional _y As Integer = 0)


        m_size = _size

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Height = m_size + 2
        Me.Width = m_size
        m_ImgIndex = _ImgIndex
        m_fName = ""
        m_showExtension = False

        ' Add any initialization after the InitializeComponent() call.
        TranslateAllComponents(Me, ToolTip)
    End Sub

    ''' <summary>
    ''' Brush for the caption strip; OnPaint replaces it with SystemBrushes.Info when it is Nothing
    ''' or the album option is Advanced.
    ''' </summary>
    Public Property BackgroundColor As SolidBrush
#Region "Paint"

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        ' Call the OnPaint method of the base class.
        MyBase.OnPaint(pe)
        If System.IO.File.Exists(m_fName) Then
            If bmp Is Nothing Then
                Dim bmp1 As Bitmap
                ' m_filePath comes from loadImage, so the LOWRESRESIZE lookup depends on loadImage
                ' having run for the current m_fName.
                If System.IO.File.Exists(m_filePath & "\LOWRESRESIZE\" & System.IO.Path.GetFileName(m_fName)) Then
                    ReadImage(bmp1, m_filePath & "\LOWRESRESIZE\" & System.IO.Path.GetFileName(m_fName))
                Else
                    ReadImage(bmp1, m_fName)
                End If
                ' The Bitmap constructor makes an independent copy, so the image from ReadImage
                ' can be disposed at once.
                bmp = New Bitmap(bmp1)
                bmp1.Dispose()
                bmp1 = Nothing
                ' Recomputes the fit rectangle for the newly loaded dimensions before drawing.
                RefreshImageSize()
            End If


            ' Get the graphics object.
            Dim g As Graphics = pe.Graphics
            Dim text As String = capation
            Dim format As New StringFormat()
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Center
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap

            If m_showExtension Then
                text += m_fileExtension
            End If

            ' The whole tile is filled first; the 2-pixel margin left around the inner areas shows
            ' as a blue frame when selected and a silver one otherwise.
            If m_selected Then
                g.FillRectangle(Brushes.DeepSkyBlue, 0, 0, Me.Width, Me.Height)
            Else
                g.FillRectangle(Brushes.Silver, 0, 0, Me.Width, Me.Height)
            End If
            ' Image area: 2 pixels in from the left, top and right, with height Height-26; for
            ' Height 114 it spans y 2 to 90, and the 20-pixel caption strip starts at y 92.
            g.FillRectangle(Brushes.DarkGray, 2, 2, Me.Width - 4, Me.Height - 2 - 2 - 2 - 20)
            g.DrawImage(bmp, 2 + mCropX, 2 + mCropY, mCropWidth, mCropHeight)

            If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Advanced OrElse BackgroundColor Is Nothing Then BackgroundColor = SystemBrushes.Info

            g.FillRectangle(BackgroundColor, 2, Me.Height - 20 - 2, Me.Width - 4, 20)

            Using capFont As New Font("Microsoft Sans Serif", 7)
                g.DrawString(text, capFont, fontColor, New Rectangle(2, Me.Height - 20 - 2, Me.Width - 4, 20), format)
            End Using
            format.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Fits the bitmap inside the image area, keeping its aspect ratio, and centres it; the factor
    ''' 3 cancels out in every ratio. Example: a 300x200 bitmap in a 112x114 tile gives destW 108
    ''' and destH 88. 900/108=8.33 exceeds 600/88=6.82, so width is the limit: ratio 1.5, width 108,
    ''' height 72, mCropX 0, mCropY (88-72)/2=8.
    ''' </summary>
    Public Sub RefreshImageSize()
        If bmp Is Nothing Then
            Exit Sub
        End If

        Dim mCropMaxX As Single = bmp.Width * 3
        Dim mCropMaxY As Single = bmp.Height * 3
        Dim mDestW As Single = Me.Width - 4
        Dim mDestH As Single = (Me.Height - 2 - 2 - 2 - 20)
        Dim mRatio As Single
        ' The side with the larger source-to-destination scale factor limits the fit.
        If mCropMaxX / mDestW > mCropMaxY / mDestH Then
            mRatio = mCropMaxX / mCropMaxY
            mCropWidth = mCropMaxX / (mCropMaxX / mDestW)
            mCropHeight = mCropWidth / mRatio
        Else
            mRatio = mCropMaxY / mCropMaxX
            mCropHeight = mCropMaxY / (mCropMaxY / mDestH)
            mCropWidth = mCropHeight / mRatio
        End If
        ' Offsets centre the image in the area; OnPaint adds the 2-pixel margin.
        mCropX = (mDestW - mCropWidth) / 2
        mCropY = (mDestH - mCropHeight) / 2
    End Sub
    ''' <summary>
    ''' Returns the cached bitmap itself, which is Nothing before the first paint and after
    ''' loadImage or RotateImage.
    ''' </summary>
    Public Function GetImage() As Bitmap
        Return bmp
    End Function

    ''' <summary>
    ''' Acts only on a selected tile. It asks before rotating an image already used on the form,
    ''' drops the cached bitmap, rotates the file copies on disk, then unselects and repaints, which
    ''' reloads the rotated image.
    ''' </summary>
    Public Sub RotateImage(e As System.Drawing.Imaging.EncoderValue)

        If Not m_selected Then Exit Sub
        Dim txt As String

        ' Shows the prompt in Hebrew or English depending on ProgramLanguage; answering No returns
        ' before any file is touched.
        If IsImageUsing(Me.ParentForm, Me.FName) Then
            If ProgramLanguage = Language.Hebrew Then
                txt = vbTab & m_fileName & vbCrLf & _
"סיבוב התמונה ישפיע גם על התמונה המופיעה באלבום." & vbCrLf & _
"האם להמשיך?"
                If MessageBox.Show(txt, "Photo Room designer", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            Else
                txt = vbTab & m_fileName & vbCrLf & _
    "This image is already used in the album, rotating it will affect the album as well." & vbCrLf & _
    "Do you wish to continue?"
                If MessageBox.Show(txt, "Photo Room designer", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
        End If
        If bmp IsNot Nothing Then
            bmp.Dispose()
            bmp = Nothing
        End If
        Try
            ' The Replace maps a file inside a LOWRES folder to the same name in its parent
            ' folder; the third call targets the LOWRESRESIZE copy.
            RotateImage(FName.Replace("\LOWRES\", "\"), e)
            RotateImage(FName, e)
            RotateImage(m_filePath & "\LOWRESRESIZE\" & System.IO.Path.GetFileName(m_fName), e)
            ' The private overload catches its own exceptions, so a failure on one file does not
            ' stop the other rotations or the unselect.
            UnSelected()
        Catch ex As Exception
            Dim aaa As String = "111"
        End Try
        Refresh()
    End Sub

    ''' <summary>
    ''' Rotates one file on disk: it reads the file, rotates it in memory, writes it to the same
    ''' path with "1" appended, deletes the original and renames the new file into place. For
    ''' example, a.jpg is written as a.jpg1 and then moved back to a.jpg.
    ''' </summary>
    Private Sub RotateImage(fName As String, ByVal a As System.Drawing.Imaging.EncoderValue)
        Dim bmp As Bitmap
        Try


            ReadImage(bmp, fName)

            Dim jgpEncoder1 As System.Drawing.Imaging.ImageCodecInfo()


            Dim ext As String = System.IO.Path.GetExtension(fName).ToLower
            ' TransformRotate90 turns the image clockwise; any other value turns it 270 degrees,
            ' that is, counter-clockwise.
            If a = System.Drawing.Imaging.EncoderValue.TransformRotate90 Then
                bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Else
                bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End If
            ' The extension was lowered above; JPEG output is re-encoded with the quality
            ' parameter set to 95.
            If ext = ".jpg" OrElse ext = ".jpeg" Then
                jgpEncoder1 = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

                Dim myEncoderParameters1 As New System.Drawing.Imaging.EncoderParameters(1)
                myEncoderParameters1.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 95L)

                ' The Replace turns backslashes into the platform's directory separator for the
                ' temporary path.
                bmp.Save((fName & 1).Replace("\", IO.Path.DirectorySeparatorChar), jgpEncoder1(1), myEncoderParameters1)
                myEncoderParameters1.Dispose()
            ElseIf ext = ".bmp" Then
                bmp.Save((fName & 1).Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Bmp)
            ElseIf ext = ".gif" Then
                bmp.Save((fName & 1).Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Gif)
            ElseIf ext = ".tif" OrElse ext = ".tiff" Then
                bmp.Save((fName & 1).Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Tiff)
            ElseIf ext = ".png" OrElse ext = ".pfx" Then
                bmp.Save((fName & 1).Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Png)
            End If
            bmp.Dispose()
            bmp = Nothing

            ' Delete-then-Move swaps the rotated temporary file in under the original name.
            File.Delete(fName)
            File.Move(fName & 1, fName)
        Catch ex As Exception
            Dim aaa As String = "111"
        End Try
    End Sub

#End Region

    Public Property DblPage() As Boolean
        Get
            Return m_DblPage
        End Get
        Set(ByVal value As Boolean)
            m_DblPage = value
        End Set
    End Property
#Region "Load Image"
    ''' <summary>
    ''' Drops the cached bitmap so the next paint reloads it, and derives folder, name and extension
    ''' from m_fName. If the file is missing, all of them become empty and the tile turns silver.
    ''' The caption is then reset to the file name without its extension.
    ''' </summary>
    Public Sub loadImage()
        If bmp IsNot Nothing Then
            bmp.Dispose()
            bmp = Nothing
        End If
        If System.IO.File.Exists(m_fName) Then
            m_filePath = System.IO.Path.GetDirectoryName(m_fName)
            m_fileName = System.IO.Path.GetFileNameWithoutExtension(m_fName)
            m_fileExtension = System.IO.Path.GetExtension(m_fName)
        Else
            m_fName = ""
            m_filePath = ""
            m_fileName = ""
            m_fileExtension = ""
            Me.BackColor = Color.Silver
        End If
        capation = m_fileName
        If m_tooltip Then
            ToolTip.SetToolTip(Me, m_fName)
        End If
    End Sub
#End Region

#Region "ContextMenuStrip"
    ''' <summary>
    ''' Adds a menu item labelled with the file name and keeps the full path in its Tag. Its
    ''' thumbnail, at most 50x50, is read from the LOWRESRESIZE folder under the main file's
    ''' directory; if that file is missing, the item has no image. pctChild is shown to signal that
    ''' alternates exist.
    ''' </summary>
    Public Sub AddImage(fName As String)

        Dim R As New ToolStripMenuItem(Path.GetFileName(fName), CalculateThumbnailSize(System.IO.Path.GetDirectoryName(m_fName) & "\LOWRESRESIZE\" & Path.GetFileName(fName), 50, 50))


        R.ImageScaling = ToolStripItemImageScaling.None
        AddHandler R.MouseDown, AddressOf CMMouseDown
        R.Tag = fName
        CM.Items.Add(R)
        pctChild.Visible = True
    End Sub
    ''' <summary>
    ''' Counts only the menu items; the main file is not included.
    ''' </summary>
    Public Function GetImageCount() As Integer
        Return CM.Items.Count
    End Function
    Public Function GetImageFileName(ByVal index As Integer) As String
        If index = 0 Then
            Return FName
        End If
        ' Index n maps to menu item n-1; for example, index 2 returns CM.Items(1).Tag.
        Return CM.Items.Item(index - 1).Tag
    End Function

    ''' <summary>
    ''' Cancels the close when an item is clicked, so the menu stays open while items are dragged or
    ''' previewed. For any other close reason it removes the first zoom preview found on the parent
    ''' form.
    ''' </summary>
    Private Sub CMClosing_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles CM.Closing
        Try
            If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
                e.Cancel = True
            Else
                Dim i As Integer
                For i = 0 To Me.ParentForm.Controls.Count - 1
                    If Me.ParentForm.Controls.Item(i).Tag = "ZoomTemp" Then
                        Me.ParentForm.Controls.Item(i).Dispose()
                        Exit For
                    End If
                Next
                CM.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This handles each alternate's MouseDown.
    ''' </summary>
    Private Sub CMMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not m_zoom Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Left button: drags the tile but records the item's path, so drop targets read
            ' ActiveFileName to learn which file was chosen.
            ActiveFileName = sender.Tag
            sender.DoDragDrop(Me, DragDropEffects.Move Or DragDropEffects.Copy Or DragDropEffects.Link)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Dim myImg As New PictureBox
            Dim i As Integer
            Dim fName As String = sender.Tag
            myImg.Tag = "ZoomTemp"
            myImg.SizeMode = PictureBoxSizeMode.Zoom
            ' WaitOnLoad makes the PictureBox load the image synchronously when ImageLocation is
            ' set.
            myImg.WaitOnLoad = True
            myImg.Size = New Size(600, 600)
            ' Centres the 600x600 preview; for a parent form 1000 wide, x is 200.
            myImg.Location = New Point((Me.ParentForm.Width - myImg.Width) / 2, (Me.ParentForm.Height - myImg.Height) / 2)
            myImg.BackColor = Color.Black
            myImg.ImageLocation = fName.Replace("\", IO.Path.DirectorySeparatorChar)
            AddHandler myImg.Click, AddressOf BigZoomClick
            AddHandler myImg.MouseUp, AddressOf BigZoomMouse
            AddHandler myImg.MouseDown, AddressOf BigZoomMouse


            ' Disposing the existing preview removes it from the form, so only one preview is
            ' shown at a time.
            For i = 0 To Me.ParentForm.Controls.Count - 1
                If Me.ParentForm.Controls.Item(i).Tag = "ZoomTemp" Then
                    Me.ParentForm.Controls.Item(i).Dispose()
                    Exit For
                End If
            Next


            Me.ParentForm.Controls.Add(myImg)
            myImg.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Returns a copy of the image scaled to fit within MaxWidth x MaxHeight with its aspect ratio
    ''' kept, or Nothing when the file is missing. Example: 200x100 into 50x50 gives 4 &gt; 2, so
    ''' the width is the limit and the result is 50x25.
    ''' </summary>
    Private Function CalculateThumbnailSize(ByVal ImgF As String, ByVal MaxWidth As Integer, ByVal MaxHeight As Integer) As Drawing.Image
        If Not System.IO.File.Exists(ImgF) Then
            Return Nothing
        End If
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        Dim FS As IO.FileStream
        FS = New IO.FileStream(ImgF, IO.FileMode.Open, IO.FileAccess.Read)
        Dim mTB As Drawing.Image
        mTB = Drawing.Image.FromStream(FS)

        Dim txtimg As Drawing.Image
        Dim OriginalWidth As Long = mTB.Width
        Dim OriginalHeight As Long = mTB.Height
        Dim RatioX As Single
        Dim RatioY As Single
        If OriginalWidth / MaxWidth > OriginalHeight / MaxHeight Then
            RatioX = OriginalWidth / OriginalHeight
            NewWidth = OriginalWidth / (OriginalWidth / MaxWidth)
            NewHeight = NewWidth / RatioX
        Else
            RatioY = OriginalHeight / OriginalWidth
            NewHeight = OriginalHeight / (OriginalHeight / MaxHeight)
            NewWidth = NewHeight / RatioY
        End If
        ' The scaled copy is made before the stream is closed and the source disposed, so the
        ' returned image does not depend on the file.
        txtimg = New Drawing.Bitmap(mTB, NewWidth, NewHeight)
        FS.Close()
        FS = Nothing
        mTB.Dispose()
        mTB = Nothing
        Return txtimg
    End Function
#End Region


    ''' <summary>
    ''' Refresh repaints at once, so the frame colour changes immediately.
    ''' </summary>
    Public Sub UnSelected()
        m_selected = False
        Me.Refresh()
    End Sub

    Public Sub Selected()

        m_selected = True
        Me.Refresh()
    End Sub

    Public Function IsSelected() As Boolean
        Return m_selected
    End Function
    ''' <summary>
    ''' Square images count as vertical; bmp must already be loaded by a paint.
    ''' </summary>
    Public Function IsVertical() As Boolean
        Return bmp.Height >= bmp.Width
    End Function


    Public Property Zoom() As Boolean
        Get
            Return m_zoom
        End Get
        Set(ByVal value As Boolean)
            m_zoom = value
        End Set
    End Property

    Public Property FName() As String
        Get
            Return m_fName
        End Get
        Set(ByVal value As String)
            ' Only the path parts are reloaded here; the bitmap itself is read on the next paint.
            m_fName = value
            loadImage()
        End Set
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return m_fileName
        End Get
    End Property
    Public ReadOnly Property FilePath() As String
        Get
            Return m_filePath
        End Get
    End Property

    Public Property ImgIndex() As Long
        Get
            Return m_ImgIndex
        End Get
        Set(ByVal value As Long)
            m_ImgIndex = value
        End Set
    End Property

    Public Sub SetCapation(_capation As String, setFName As String)
        ' setFName is converted to Boolean; when it is True, the caption text also becomes the
        ' stored path and file name.
        If setFName Then
            m_fName = _capation
            m_fileName = _capation

        End If
        capation = _capation
        Me.Refresh()
    End Sub

    Public Function GetCapation() As String
        Return capation
    End Function

    ''' <summary>
    ''' Index 0 colours the tile caption; index n colours menu item n-1, red when in use and blue
    ''' otherwise.
    ''' </summary>
    Public WriteOnly Property InUse(index As Integer) As Boolean
        Set(value As Boolean)
            If index = 0 Then
                If value Then
                    fontColor.Color = Color.Red
                Else
                    fontColor.Color = Color.Blue
                End If
            Else
                If value Then
                    CM.Items(index - 1).ForeColor = Color.Red
                Else
                    CM.Items(index - 1).ForeColor = Color.Blue
                End If
            End If
            Me.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' When the main file is not marked in use but at least one alternate is, the caption turns
    ''' green to show that only an alternate is in use.
    ''' </summary>
    Public Sub CheckOriginal()
        If CM.Items.Count > 0 Then
            Dim i As Integer
            If Not fontColor.Color.Equals(Color.Red) Then
                For i = 0 To CM.Items.Count - 1
                    If CM.Items(i).ForeColor.Equals(Color.Red) Then
                        fontColor.Color = Color.Green
                        Me.Refresh()
                        Exit Sub
                    End If
                Next
            End If
            Me.Refresh()
        End If
    End Sub

#Region "BuildAlbum"
    ''' <summary>
    ''' True only when the template's foreground count minus one equals the requested total, and
    ''' entries 1 to that total split into the requested portrait and landscape counts. Entry 0 is
    ''' skipped. Example: 2 vertical and 1 horizontal need a count of 4, and items 1 to 3 are
    ''' checked.
    ''' </summary>
    Public Function IsMathProportion(vertSelectImage As Integer, horizSelectImage As Integer) As Boolean
        Dim MyPageData As PageProperty = PageData
        Dim I As Integer
        Dim vertCount As Integer = 0
        Dim horizCount As Integer = 0
        Dim rInt As Integer
        Dim myImg As Object
        rInt = vertSelectImage + horizSelectImage
        If MyPageData.TemplateForegroundCount - 1 = rInt Then
            For I = 1 To rInt
                myImg = MyPageData.TemplateForegroundList.Item(I)
                ' Height >= Width counts as portrait, the same rule IsVertical uses.
                If myImg.Height >= myImg.Width Then
                    vertCount += 1
                Else
                    horizCount += 1
                End If
            Next
            If vertCount = vertSelectImage AndAlso horizCount = horizSelectImage Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Function IsMathCount(countSelectImage As Integer) As Boolean
        Dim MyPageData As PageProperty = PageData
        ' Uses the same count-minus-one rule as IsMathProportion, without checking orientation.
        If MyPageData.TemplateForegroundCount - 1 = countSelectImage Then Return True
        Return False
    End Function


#End Region

#Region "Events"
    Private Sub Img_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        RefreshImageSize()
    End Sub
    Private Sub Img_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        loadImage()


    End Sub

    ''' <summary>
    ''' Releasing the right button removes the preview opened on mouse-down, so the preview stays
    ''' only while the button is held. A left release raises ImgMouseUp.
    ''' </summary>
    Private Sub Img_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim i As Integer
            For i = 0 To Me.ParentForm.Controls.Count - 1
                If Me.ParentForm.Controls.Item(i).Tag = "ZoomTemp" Then
                    Me.ParentForm.Controls.Item(i).Dispose()
                    Exit For
                End If
            Next
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            RaiseEvent ImgMouseUp(m_ImgIndex, sender, e)
        End If

    End Sub

    Private Sub Img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Not m_zoom Then Exit Sub
        ' ModifierKeys must equal Shift alone; Shift combined with another modifier takes neither
        ' right-button branch.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso Not Control.ModifierKeys = Keys.Shift Then
            Dim myImg As New PictureBox
            Dim i As Integer
            myImg.Tag = "ZoomTemp"
            myImg.BackColor = Color.Silver
            myImg.SizeMode = PictureBoxSizeMode.Zoom
            myImg.WaitOnLoad = True
            myImg.Size = New Size(600, 600)
            myImg.Location = New Point((Me.ParentForm.Width - myImg.Width) / 2, (Me.ParentForm.Height - myImg.Height) / 2)
            myImg.ImageLocation = m_fName.Replace("\", IO.Path.DirectorySeparatorChar)
            AddHandler myImg.Click, AddressOf BigZoomClick
            AddHandler myImg.MouseUp, AddressOf BigZoomMouse
            AddHandler myImg.MouseDown, AddressOf BigZoomMouse
            For i = 0 To Me.ParentForm.Controls.Count - 1
                If Me.ParentForm.Controls.Item(i).Tag = "ZoomTemp" Then
                    Me.ParentForm.Controls.Item(i).Dispose()
                    Exit For
                End If
            Next
            Me.ParentForm.Controls.Add(myImg)
            myImg.BringToFront()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right AndAlso Control.ModifierKeys = Keys.Shift Then
            ' The Shift+right-click menu opens only for paths containing \MyForegrounds\Foreg.
            If Not String.IsNullOrWhiteSpace(m_fName) AndAlso m_fName.Contains("\MyForegrounds\Foreg") Then
                CM.Show(MousePosition)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If m_selected Then
                UnSelected()
            Else
                Selected()
            End If
            ' A left click raises ImgMouseUp here on press and again from Img_MouseUp on release.
            RaiseEvent ImgMouseUp(m_ImgIndex, sender, e)
        End If
        Try
            ' Late-bound assignment of this tile to the parent's member o; any failure, such as a
            ' parent without that member, is ignored.
            CObj(Me.Parent).o = Me
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Img_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Shift+left-drag does nothing here; any other move resets the cursor, and a left-button
        ' move starts a drag of the main file.
        If Control.ModifierKeys = Keys.Shift AndAlso
                e.Button = Windows.Forms.MouseButtons.Left Then
        Else
            Me.Cursor = Cursors.Arrow
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ActiveFileName = FName
                Me.DoDragDrop(Me, DragDropEffects.Move Or DragDropEffects.Copy Or DragDropEffects.Link)
            End If
        End If
        ' Raised on every mouse move, dragging or not.
        RaiseEvent ImgMouseMove(FName)
    End Sub

    ''' <summary>
    ''' The preview disposes itself on a click or any mouse button press or release.
    ''' </summary>
    Private Sub BigZoomClick(sender As Object, e As System.EventArgs)
        Dim myImg As PictureBox = sender
        myImg.Dispose()
        myImg = Nothing
    End Sub
    Private Sub BigZoomMouse(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim myImg As PictureBox = sender
        myImg.Dispose()
        myImg = Nothing
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        ' Hides the menu after asking the shared handler to remove the main file.
        RaiseEvent RemoveForegroundEvent(Me, New TextEventArgs(m_fName))
        CM.Hide()
    End Sub

    Private Sub Img_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        RaiseEvent ImgKeyDown(m_ImgIndex, sender, e)
    End Sub
    ''' <summary>
    ''' Key-up is forwarded through ImgKeyDown as well, with the same tile index.
    ''' </summary>
    Private Sub Img_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        RaiseEvent ImgKeyDown(m_ImgIndex, sender, e)
    End Sub
    ''' <summary>
    ''' KeyPress is what raises ImgKeyUp.
    ''' </summary>
    Private Sub Img_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        RaiseEvent ImgKeyUp(sender, e)
    End Sub
    ''' <summary>
    ''' Clicking the alternates indicator opens the same menu as Shift+right-click, without the
    ''' folder check.
    ''' </summary>
    Private Sub pctChild_Click(sender As Object, e As EventArgs) Handles pctChild.Click
        CM.Show(MousePosition)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            ' Escape raises UnSelectAll and is then still passed to normal key processing.
            Case Keys.Escape
                RaiseEvent UnSelectAll()
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#End Region

End Class
