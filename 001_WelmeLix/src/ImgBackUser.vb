' Draws one thumbnail tile: a silver frame, a dark gray image area with the picture fitted and
' centered, and a 20-pixel caption strip showing the file name. The constructor only stores the
' path and size. The Load event sets the caption and tooltip through loadImage. The first paint
' then loads the bitmap, preferring a same-named file in a LOWRESRESIZE subfolder, and calls
' RefreshImageSize, which Resize also calls. A right-button press shows a 600-pixel preview on the
' parent form that goes away on release or click, and a left-button drag offers the tile itself as
' drag data. Option Compare Text makes the string tests here case-insensitive.
Option Compare Text
Imports WelmeLix.ImageFunctions
Public Class ImgBackUser
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' _size becomes the tile height and _w its width, and _ImgIndex is stored as given.
    ''' </summary>
    Public Sub New(ByVal _fName As String, ByVal _ImgIndex As Integer, ByVal _size As Integer, ByVal _w As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Height = _size
        Me.Width = _w
        m_size = 0
        m_ImgIndex = _ImgIndex
        m_fName = _fName
    End Sub
    Private m_size As Integer
    Private m_ImgIndex As Long

    Private m_fName As String = ""

    Private m_DblPage As Boolean = False
    Private bmp As System.Drawing.Bitmap = Nothing
    Private mCropX As Single
    Private mCropY As Single
    Private mCropWidth As Single
    Private mCropHeight As Single

    Private fontColor As New SolidBrush(Color.Blue)
    Private selectColor As New SolidBrush(Color.Silver)
    Private capation As String = ""

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' Call the OnPaint method of the base class. '
        MyBase.OnPaint(pe)

        ' A tile whose file is gone, including one whose path loadImage cleared, paints only the
        ' base background.
        If Not IO.File.Exists(m_fName) Then
            Return
        End If

        ' Call methods of the System.Drawing.Graphics object. '
        If bmp Is Nothing Then
            Dim img As Bitmap
            If IO.File.Exists(IO.Path.GetDirectoryName(m_fName) & "\LOWRESRESIZE\" & IO.Path.GetFileName(m_fName)) Then
                img = New Bitmap((IO.Path.GetDirectoryName(m_fName) & "\LOWRESRESIZE\" & IO.Path.GetFileName(m_fName)).Replace("\", IO.Path.DirectorySeparatorChar))
            Else
                img = New Bitmap(m_fName.Replace("\", IO.Path.DirectorySeparatorChar))
            End If

            ' Copying into a new Bitmap and disposing the one read from disk releases the lock
            ' GDI+ keeps on a file-backed Bitmap, so the file can change while the tile shows it.
            bmp = New Bitmap(img)
            img.Dispose()
            img = Nothing

            RefreshImageSize()
        End If

        Dim g As Graphics = pe.Graphics          'canvas for draw
        Dim sf As New System.Drawing.StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap

        g.FillRectangle(selectColor, 0, 0, Me.Width, Me.Height)

        ' The image area is inset 2 px and loses 26 px of height (three 2 px margins plus the 20
        ' px caption); e.g. a 54×100 tile gives 50×74.
        g.FillRectangle(Brushes.DarkGray, 2, 2, Me.Width - 4, Me.Height - 2 - 2 - 2 - 20)

        ' The fitted rectangle is relative to the image area, hence the 2 px offset.
        g.DrawImage(bmp, 2 + mCropX, 2 + mCropY, mCropWidth, mCropHeight)

        g.FillRectangle(SystemBrushes.Info, 2, Me.Height - 20 - 2, Me.Width - 4, 20)
        Using capFont As New Font("Microsoft Sans Serif", 7)
            g.DrawString(capation, capFont, fontColor, New Rectangle(2, Me.Height - 20 - 2, Me.Width - 4, 20), sf)
        End Using
        sf.Dispose()


    End Sub

    ''' <summary>
    ''' Fits the bitmap inside the image area, keeps its aspect ratio and centers it; the ×3 factor
    ''' cancels in every ratio. E.g. 300×200 into 50×74: 900/50 = 18 beats 600/74 ≈ 8.1, so width
    ''' fills 50, height is 50 / 1.5 ≈ 33.3 and the Y offset is (74 − 33.3) / 2 ≈ 20.3.
    ''' </summary>
    Public Sub RefreshImageSize()

        ' Resize can fire before the first paint has loaded bmp, so there may be nothing to
        ' measure yet.
        If bmp Is Nothing Then Return

        Dim imgWidth As Single = bmp.Width * 3
        Dim imgHeight As Single = bmp.Height * 3


        Dim controlWidth As Single = Me.Width - 4
        Dim controlHeight As Single = Me.Height - 2 - 2 - 2 - 20


        Dim scale As Single

        ' The larger ratio shows which side reaches the area's edge first.
        If imgWidth / controlWidth > imgHeight / controlHeight Then
            scale = imgWidth / imgHeight
            mCropWidth = imgWidth / (imgWidth / controlWidth)
            mCropHeight = mCropWidth / scale
        Else

            scale = imgHeight / imgWidth

            mCropHeight = imgHeight / (imgHeight / controlHeight)
            mCropWidth = mCropHeight / scale
        End If
        mCropX = (controlWidth - mCropWidth) / 2
        mCropY = (controlHeight - mCropHeight) / 2
    End Sub

    ''' <summary>
    ''' Returns Nothing before the first paint and after loadImage.
    ''' </summary>
    Public Function GetImage() As Bitmap
        Return bmp
    End Function

    ''' <summary>
    ''' Only stored; the drawing code never reads it.
    ''' </summary>
    Public Property DblPage As Boolean
        Get
            Return m_DblPage
        End Get
        Set(value As Boolean)
            m_DblPage = value
        End Set
    End Property


    ''' <summary>
    ''' Dropping the cached bitmap makes the next paint reload it. For a missing file the path is
    ''' cleared, so OnPaint returns early and fName returns an empty string.
    ''' </summary>
    Public Sub loadImage()
        If bmp IsNot Nothing Then
            bmp.Dispose()
            bmp = Nothing
        End If
        If IO.File.Exists(m_fName) Then
            capation = IO.Path.GetFileNameWithoutExtension(m_fName)
        Else
            m_fName = ""
            capation = ""
            Me.BackColor = Color.Silver
        End If
        ToolTip.SetToolTip(Me, m_fName)
    End Sub

    Public Property ImgIndex() As Integer
        Get
            Return m_ImgIndex
        End Get
        Set(value As Integer)
            m_ImgIndex = value
        End Set
    End Property
    ReadOnly Property fName() As String
        Get
            Return m_fName
        End Get
    End Property

    Private Sub Img_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        RefreshImageSize()
    End Sub


    Private Sub Img_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadImage()
    End Sub

    ''' <summary>
    ''' The tile holds the mouse capture during a press, so the release arrives here and removes the
    ''' first ZoomTemp preview found. The preview therefore lasts only while the button is held.
    ''' </summary>
    Private Sub ImgBackUser_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Me.Cursor = Cursors.Arrow
        For i As Integer = 0 To Me.ParentForm.Controls.Count - 1
            If Me.ParentForm.Controls(i).Tag = "ZoomTemp" Then
                Me.ParentForm.Controls(i).Dispose()
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' The preview is built from the full-size file, not the LOWRESRESIZE thumbnail.
    ''' </summary>
    Private Sub ImgBackUser_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Not IO.File.Exists(m_fName) Then Return
            Dim p As New PictureBox
            p.Tag = "ZoomTemp"
            p.SizeMode = PictureBoxSizeMode.CenterImage
            p.WaitOnLoad = True
            p.BackColor = Color.Silver
            p.Size = New Size(600, 600)
            p.Location = New Point((Me.ParentForm.Width - p.Width) / 2, (Me.ParentForm.Height - p.Height) / 2)
            Dim oldBmp As New Bitmap(m_fName.Replace("\", IO.Path.DirectorySeparatorChar))
            ' Scales so the longer side becomes 600 px; e.g. 1200×800 gives 600×400 and 800×1200
            ' gives 400×600. CenterImage then centers it in the 600×600 box.
            If oldBmp.Width > oldBmp.Height Then
                p.Image = New Bitmap(oldBmp, oldBmp.Width * (600 / oldBmp.Width), oldBmp.Height * (600 / oldBmp.Width))
            Else
                p.Image = New Bitmap(oldBmp, oldBmp.Width * (600 / oldBmp.Height), oldBmp.Height * (600 / oldBmp.Height))
            End If
            oldBmp.Dispose()
            oldBmp = Nothing

            Dim capation As String = IO.Path.GetFileName(m_fName)
            Dim f As Integer
            ' The caption and its yellow backing are painted into the preview bitmap itself, at
            ' the lower left.
            Dim grid As Graphics = Graphics.FromImage(p.Image)
            Using previewFont As New Font("Arial", 10)
                Dim upTextSize As SizeF = grid.MeasureString(capation, previewFont)
                grid.FillRectangle(Brushes.Yellow, 2, p.Image.Height - upTextSize.Height - 2, upTextSize.Width - 2, upTextSize.Height)
                grid.DrawString(capation, previewFont, Brushes.Black, 2, p.Image.Height - upTextSize.Height - 2)
            End Using
            grid.Dispose()
            grid = Nothing
            ' Any click or press on the preview also closes it, and Disposed frees its bitmap.
            AddHandler p.Click, AddressOf BigZoomClick
            AddHandler p.MouseUp, AddressOf BigZoomMouse
            AddHandler p.MouseDown, AddressOf BigZoomMouse
            AddHandler p.Disposed, AddressOf BigZoomDisposed

            ' The first earlier preview found is removed before the new one is added.
            For f = 0 To Me.ParentForm.Controls.Count - 1
                If Me.ParentForm.Controls(f).Tag = "ZoomTemp" Then
                    Me.ParentForm.Controls(f).Dispose()
                    Exit For
                End If
            Next

            Me.ParentForm.Controls.Add(p)

            p.BringToFront()
        End If
    End Sub
    Private Sub ImgBackUser_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then


            ' A Shift+left drag does nothing. Without Shift, the tile object is the drag data, so
            ' a drop target can read its fName or GetImage.
            If ModifierKeys = Keys.Shift Then
            ElseIf MouseButtons = Windows.Forms.MouseButtons.Left AndAlso ModifierKeys <> Keys.Shift Then
                DoDragDrop(Me, DragDropEffects.Copy Or DragDropEffects.Move Or DragDropEffects.Link)
            End If
        End If
    End Sub

    Private Sub BigZoomClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim p As PictureBox = CType(sender, PictureBox)
        p.Dispose()
        p = Nothing
    End Sub

    Private Sub BigZoomMouse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim p As PictureBox = CType(sender, PictureBox)
        p.Dispose()
        p = Nothing
    End Sub

    ''' <summary>
    ''' The PictureBox does not dispose its Image, so the preview bitmap is released here, however
    ''' the box was closed.
    ''' </summary>
    Private Sub BigZoomDisposed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim p As PictureBox = CType(sender, PictureBox)
        If p.Image IsNot Nothing Then
            p.Image.Dispose()
        End If
    End Sub
End Class
