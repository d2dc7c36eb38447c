' Sets up a page-flipping editor control that extends PictureBox, holding its shared fields and
' its constructor. The constructor fixes the album type and the left and right page sides, applies
' basic mode, then hides the add-page buttons and puts them, with the next-page pictures and
' labels, into the control's child collection. It makes the control selectable, then runs
' FlipPages_Load and InitRefreshTimer in that order. Fields hold page size, bleed, template and
' image paths, a history list and move indices.
Option Explicit On 
Imports System.Collections
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Threading.Thread
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox

#Region "Declarations"

    Dim WithEvents m_imgList As ImageLstImages = Nothing
    Dim WithEvents m_thumbList As ImageLst = Nothing
    Dim WithEvents m_myEffectList As EffectsTable = Nothing
    Dim m_fileName As String = ""
    Public projectDir As String = projectPath
    Public m_bleed As BaseFrm.BleedType = BaseFrm.BleedType.NotSet
    Public m_bleedSize As Single = 0
    Public pgeRight As New PageControl
    Public pgeLeft As New PageControl
    Private WithEvents templTB As TemplateToolBar = Nothing
    Private WithEvents textTB As TextToolbarForm = Nothing
    Private WithEvents paintTB As PaintToolForm = Nothing
    Private WithEvents templProp As TemplateProperties = Nothing
    Private WithEvents Doc As New System.Drawing.Printing.PrintDocument
    Public Property SlipInDesigner As SlipInDesigner
        Get
            Return _slipInDesigner
        End Get
        Set(value As SlipInDesigner)
            ' Only the first assignment takes effect, so DesignerRefresh is hooked once; assigning
            ' Nothing while still unset leaves the property open to a later value.
            If _slipInDesigner Is Nothing Then
                _slipInDesigner = value
                If _slipInDesigner IsNot Nothing Then AddHandler _slipInDesigner.DesignerRefresh, AddressOf DesignerRefresh
            End If
        End Set
    End Property
#End Region

#Region "Construction"
    Public Sub New()
        ' Deze aanroep voor is vereist voor de Windows Form Designer.
        InitializeComponent()

        ' Voeg initialisatie toe na de aanroep InitializeComponent()
        albumMain.AlbumID() = ProductTypeID.Horz1
        Me.AllowDrop = True
        Me.pgeLeft.PageType = PageControl.PageSideType.Left
        Me.pgeRight.PageType = PageControl.PageSideType.Right

        ' Runs before the add-page buttons are hidden, so the hiding below holds whatever
        ' BasicMode does to them.
        BasicMode(flagBasicMode)

        ' handle new page add button
        Me.btnRightAddPage.Visible = False
        Me.btnLeftAddPage.Visible = False

        ' These are added as children so they are drawn over the picture box's own image.
        Me.Controls.Add(Me.pctRightNPage)
        Me.Controls.Add(Me.pctLeftNPage)
        Me.Controls.Add(Me.lblRightNPage)
        Me.Controls.Add(Me.lblLeftNPage)
        Me.Controls.Add(Me.btnRightAddPage)
        Me.Controls.Add(Me.btnLeftAddPage)

        ' PictureBox is not selectable by default; UpdateStyles applies the new style at once.
        Me.SetStyle(ControlStyles.Selectable, True)
        Me.UpdateStyles()

        ' Called after the child controls exist so loading can use them; the refresh timer starts
        ' last.
        Me.FlipPages_Load()
        InitRefreshTimer()
    End Sub

    ' Dispose overschrijft de onderliggende klasse om de componentlijst op te schonen.
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on explicit disposal, not from the finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Variables"
    ''' <summary>
    ''' Default page is 381 by 304.8 mm, which is 15 by 12 inches.
    ''' </summary>
    Private m_pageWidth As Single = 381 'in mm
    Private m_pageHeight As Single = 304.8 'in mm
    Private m_albumDirection As ProductDir = ProductDir.English
    Private myTemplateFile As String = ""
    Private myTemplateFileDbl As String = ""
    Dim myForegroundPath As String = ""
    Dim myForegroundPathDbl As String = ""
    Dim myBackgroundPath As String = ""
    Dim myBackgroundPathDbl As String = ""
    Dim thumbPath As String = ""
    Dim autoSaveFName As String = ""
    ''' <summary>
    ''' Position within dataHistory, starting at 0 while the list is empty.
    ''' </summary>
    Private indexHistory As Integer = 0
    Private dataHistory As System.Collections.ArrayList = New System.Collections.ArrayList
    Private m_editing As Boolean = True
    Dim pL As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.White)
    Dim pR As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black)
    Dim pRuler As New ImageClasses.PageRuler
    ''' <summary>
    ''' Start at -1, outside any zero-based index.
    ''' </summary>
    Dim indexMoveX As Integer = -1
    Dim indexMoveY As Integer = -1
    Dim tempActive As Object = Nothing
    Dim moveAction As Integer = 0  'use in function MoveControl()
#End Region

End Class
