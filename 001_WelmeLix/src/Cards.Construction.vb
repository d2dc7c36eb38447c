' Holds the PictureBox-derived card control's toolbar, effect and thumbnail fields and its
' constructor, which sets the card album type, left page side, drop support and focusability
' before page flipping loads.
Partial Public Class Cards
    Inherits System.Windows.Forms.PictureBox

#Region "variables"


    'thumbnail
    Private WithEvents m_thumbList As ImageLst
    Private WithEvents m_myEffectList As EffectsTable

    'Components
    Private WithEvents ttb As TemplateToolBar
    Private WithEvents textTB As TextToolbarForm
    Private WithEvents paintTB As PaintToolForm
    Private WithEvents templProp As TemplateProperties
    Private WithEvents Doc As New Drawing.Printing.PrintDocument

    Private pL As Pen = New Pen(Color.Red, 3)
    Private pR As Pen = New Pen(Color.White)

    'Ruler
    Private pRuler As New ImageClasses.PageRuler

#End Region

    Public Sub New()
        InitializeComponent()
        albumMain.AlbumID = ProductTypeID.Card1
        AllowDrop = True
        pgeLeft.PageType = PageControl.PageSideType.Left
        BasicMode(Module1.flagBasicMode)
        Me.Controls.Add(pctLeftNPage)
        Me.Controls.Add(lblLeftNPage)
        ' Selectable lets the control take focus, and UpdateStyles applies the changed style bits
        ' at once.
        Me.SetStyle(System.Windows.Forms.ControlStyles.Selectable, True)
        Me.UpdateStyles()
        FlipPages_Load()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Components are released only on an explicit Dispose call, when disposing is true,
            ' and not from the finalizer.
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class 'class
