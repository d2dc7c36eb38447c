''' <summary>
''' A thumbnail tile that shows an image in a square picture box above a caption panel, and applies
''' an effect to that image. Each constructor sizes the tile from a side length, and the Resize
''' handler lays it out again from the current height. A left click toggles selection, which is
''' stored only as the back color, then raises EffectMouseDown with the stored index. RefreshEffect
''' passes the given image through MakeEffect with the stored effect type before showing it.
''' InitEffect disposes the shown image.
''' </summary>
Public Class EffectItem
    Public Event EffectMouseDown(ByVal ImgIndex As Integer)

    Private m_size As Integer
    Private m_ImgIndex As Long
    Private m_effectType As Integer
    Private m_effectName As String

    Public Sub New(ByVal _fName As String, ByVal _showExtension As Boolean, ByVal buttonColor As Color, ByVal _ImgIndex As Long, Optional ByVal _size As Integer = 112, Optional ByVal _x As Integer = 0, Optional ByVal _y As Integer = 0, Optional ByVal _tooltip As Boolean = True, Optional ByVal _zoom As Boolean = True, Optional ByVal _threadload As Boolean = True)
        m_size = _size

        InitializeComponent()

        Me.Height = m_size + 2
        ' Panel1's designer height is subtracted so the tile is narrower than tall; with the
        ' default 112 the height becomes 114.
        Me.Width = m_size - Panel1.Height

        Me.picPhoto.Height = m_size - Panel1.Height - 4
        Me.picPhoto.Width = m_size - Panel1.Height - 4
        Me.picPhoto.BackColor = buttonColor

        Panel1.Left = 2
        Panel1.Top = picPhoto.Height + 4
        Panel1.Width = picPhoto.Width
        m_ImgIndex = _ImgIndex
    End Sub
    Public Sub New(ByVal _ImgIndex As Long, ByVal _size As Integer, Optional ByVal _x As Integer = 0, Optional ByVal _y As Integer = 0)
        m_size = _size


        InitializeComponent()
        Me.Height = m_size + 2
        Me.Width = m_size - Panel1.Height

        Me.picPhoto.Height = m_size - Panel1.Height - 4
        Me.picPhoto.Width = m_size - Panel1.Height - 4

        Panel1.Left = 2
        Panel1.Top = picPhoto.Height + 4
        Panel1.Width = picPhoto.Width

        m_ImgIndex = _ImgIndex
    End Sub

    Public Sub New()
        m_size = 112

        InitializeComponent()
        Me.Height = m_size + 2
        Me.Width = m_size - Panel1.Height

        Me.picPhoto.Height = m_size - Panel1.Height - 4
        Me.picPhoto.Width = m_size - Panel1.Height - 4

        Panel1.Left = 2
        Panel1.Top = picPhoto.Height + 4
        Panel1.Width = picPhoto.Width
        m_ImgIndex = 0
    End Sub
    Public Sub UnSelected()
        Me.BackColor = Color.DarkGray
    End Sub

    Public Sub Selected()
        Me.BackColor = Color.Tomato
    End Sub

    Public Function IsSelected() As Boolean
        ' Selection lives only in BackColor, so any other code that sets BackColor to Tomato also
        ' makes the tile count as selected.
        Return Me.BackColor.Equals(Color.Tomato)
    End Function

    Public Sub InitEffect()
        If Me.picPhoto.Image IsNot Nothing Then
            ' The picture box's old image is disposed before the reference is cleared, which frees
            ' its resources at once.
            Me.picPhoto.Image.Dispose()
            Me.picPhoto.Image = Nothing
        End If
    End Sub

    Public Sub RefreshEffect(ByVal img As Image)
        ' Hidden tiles skip the effect work and keep their previous image.
        If Me.Visible = False Then Exit Sub

        Dim view As Bitmap = img
        MakeEffect(view, m_effectType)
        ' img takes whatever view refers to after MakeEffect, so the picture box shows the image
        ' MakeEffect leaves in view.
        img = view

        Me.picPhoto.Image = img
    End Sub

    Public Property EffectType As TemplateEffectsType
        Get
            Return m_effectType
        End Get
        Set(ByVal value As TemplateEffectsType)
            m_effectType = value
        End Set
    End Property

    Public Property EffectName As String
        Get
            Return m_effectName
        End Get
        Set(ByVal value As String)
            m_effectName = value
            lblFileName.Text = m_effectName
            ' The Double result is rounded to an Integer, using banker's rounding: a 100-pixel
            ' panel and a 45-pixel label give 27.5, which becomes 28.
            lblFileName.Left = (Panel1.Width - lblFileName.Width) / 2
        End Set
    End Property


    Public Property ImgIndex As Long
        Get
            Return m_ImgIndex
        End Get
        Set(ByVal value As Long)
            m_ImgIndex = value
        End Set
    End Property


    Private Sub Img_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim nSize As Integer
        ' Unless m_size is -1, the current Height drives the layout, so changing the height
        ' rescales the square picture.
        If m_size <> -1 Then
            nSize = Me.Height
        Else
            nSize = m_size
        End If


        ' Three 2-pixel margins are subtracted, for the top, the gap and the bottom. With a Height
        ' of 114 and a 20-pixel panel, this gives an 88-pixel picture and a panel top of 92.
        picPhoto.Height = nSize - 2 - 2 - Panel1.Height - 2
        picPhoto.Width = picPhoto.Height

        Panel1.Left = 2
        Panel1.Top = 2 + picPhoto.Height + 2
        Panel1.Width = picPhoto.Width

        lblFileName.Left = (Panel1.Width - lblFileName.Width) / 2

        ' Setting Width raises Resize again, but the height is unchanged, so the second pass
        ' computes the same values and stops.
        Me.Width = 2 + picPhoto.Width + 2
    End Sub

    Private Sub picPhoto_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPhoto.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If IsSelected() Then
                UnSelected()
            Else
                Selected()
            End If
            ' The event fires after the toggle, so handlers calling IsSelected see the new state.
            RaiseEvent EffectMouseDown(m_ImgIndex)
        End If
    End Sub

    Private Sub EffectItem_FontChanged(sender As Object, e As EventArgs) Handles MyBase.FontChanged
        lblFileName.Font = Me.Font
    End Sub

End Class
