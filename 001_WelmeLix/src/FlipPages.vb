' Holds the state of FlipPages, a PictureBox subclass. That state covers the events it offers
' listeners, the current page and page count, the template, background and foreground image lists,
' the Cut/Copy buffer, timer and progress fields, and flags for export, PDF and slide-show runs.
' Every member here is a declaration with no initializer except the constants, so each field
' starts from its VB default (0, False or Nothing) until assigned. Option Strict Off lets a Double
' go into an Integer without CInt, rounding ties to even (2.5 becomes 2), and allows late-bound
' calls on Object. The designer block declares the context-menu items WithEvents so their Click
' events can be bound by Handles clauses.
Option Strict Off
Option Explicit On
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox

#Region " Declarations "
#Region "Constants"
    ''' <summary>
    ''' These intervals are in seconds as Double, while a Windows Forms Timer Interval is an Integer
    ''' in milliseconds, so a value must be scaled by 1000 before use: 1.1 becomes 1100 and 0.5
    ''' becomes 500.
    ''' </summary>
    Private Const DOUBLE_REFRESH_TIMER_INTERVAL_SEC As Double = 1.1
    Private Const LONG_REFRESH_TIMER_INTERVAL_SEC As Double = 2.0
    Private Const MID_REFRESH_TIMER_INTERVAL_SEC As Double = 1.0
    ''' <summary>
    ''' Ordered by length they run SHORT 0.5, MID 1.0, DOUBLE 1.1, LONG 2.0, so DOUBLE is not twice
    ''' MID but only 0.1 seconds longer.
    ''' </summary>
    Private Const SHORT_REFRESH_TIMER_INTERVAL_SEC As Double = 0.5
#End Region
#Region "CurrentPageChanged event"
    ''' <summary>
    ''' A handler added by AddHandler or a Handles clause must match the
    ''' CurrentPageChangedEventHandler delegate, and raising the event with no subscribers does
    ''' nothing.
    ''' </summary>
    Public Event CurrentPageChanged As CurrentPageChangedEventHandler
#End Region
#Region "InitProgressEvent event"
    ''' <summary>
    ''' InitProgressEvent, DoProgressEvent and UpdateProgressEvent are three separate events, so a
    ''' listener must subscribe to each one it needs; subscribing to one attaches nothing to the
    ''' others.
    ''' </summary>
    Public Event InitProgressEvent As InitProgressEventEventHandler
#End Region
#Region "DoProgressEvent event"
    Public Event DoProgressEvent As DoProgressEventEventHandler
#End Region
#Region "UpdateProgressEvent event"
    Public Event UpdateProgressEvent As UpdateProgressEventEventHandler
#End Region
#Region "ImageWasEditted event"
    ''' <summary>
    ''' Handles clauses and AddHandler must use the exact spelling ImageWasEditted, or they will not
    ''' bind.
    ''' </summary>
    Public Event ImageWasEditted As ImageWasEdittedEventHandler
#End Region
#Region "Variables"

#End Region

    Private albumMain As AlbumProperty
    Private pagesSet As HT.HTPageSet
    ''' <summary>
    ''' The page and the element that Cut or Copy keeps for Paste.
    ''' </summary>
    Private dropPage As PageProperty
    Private dropTemplate As TemplateProperty

    ''' <summary>
    ''' Integer fields start at 0, so before any assignment m_curentPage and m_pageCount both read
    ''' 0.
    ''' </summary>
    Private m_curentPage As Integer
    Private m_pageCount As Integer
    ''' <summary>
    ''' Templates, foregrounds, my templates, my foregrounds and my backgrounds each pair a list
    ''' with a Dbl twin, and m_backgroundsList is the only list here without one; a change to one
    ''' field of a pair does not assign the other.
    ''' </summary>
    Private m_templatesList As ImageLstTempl
    Private m_templatesListDbl As ImageLstTempl
    Private m_backgroundsList As ImageLstUserBack
    Private m_foregroundsList As ImageLst
    Private m_foregroundsListDbl As ImageLst
    Private m_myTemplatesList As ImageLstTempl
    Private m_myTemplatesListDbl As ImageLstTempl
    Private m_myForegroundsList As ImageLst
    Private m_myForegroundsListDbl As ImageLst
    Private m_myBackgroundsList As ImageLstUserBack
    Private m_myBackgroundsListDbl As ImageLstUserBack

    ''' <summary>
    ''' Starts False, since VB initializes Boolean fields to False.
    ''' </summary>
    Private m_IsSaved As Boolean

#End Region

#Region " Right click menu "
        ''' <summary>
        ''' Dim at class level declares a Private field, so these coordinates are reachable only
        ''' inside FlipPages, and both start at 0.
        ''' </summary>
        Dim templateContextMenuPosX As Integer
        Dim templateContextMenuPosY As Integer

    Private m_SB As StatusStrip

    ''' <summary>
    ''' WithEvents lets methods bind Click through Handles clauses; assigning a new Button to the
    ''' field moves those bindings to the new instance and drops them from the old one.
    ''' </summary>
    Friend WithEvents btnLeftAddPage As System.Windows.Forms.Button
    Friend WithEvents btnRightAddPage As System.Windows.Forms.Button


    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind its Tick event; a handler has to
    ''' be attached with AddHandler instead.
    ''' </summary>
    Private _refreshTimer As Timer
    Private _vertSelectImage As Integer
    Private _horizSelectImage As Integer

    Private _totalProgressCount As Integer
    ''' <summary>
    ''' Kept as Double so fractional percentages survive; under Option Strict Off, storing 33.5 in
    ''' an Integer would silently give 34, and 32.5 would give 32.
    ''' </summary>
    Private _percentageValue As Double
    Private _progressDlg As ProgressDialog
    ''' <summary>
    ''' Starts False until assigned.
    ''' </summary>
    Private _isRefreshing As Boolean

    Private _slipInDesigner As SlipInDesigner
#End Region

    ''' <summary>
    ''' Auto-implemented properties get a hidden backing field named with a leading underscore, such
    ''' as _IsExalbImported, so no other member of this class may use that name. The Boolean ones
    ''' start False, and ImportEpanPath starts as Nothing.
    ''' </summary>
    Public Property IsExalbImported As Boolean
    Public Property ImportEpanPath As String
    Public Property IsExportBackgroundRun As Boolean
    Public Property IsCreatePdfBackgroundRun As Boolean
    Public Property IsExportSlideShowBackgroundRun As Boolean

    ''' <summary>
    ''' Each task has its own running flag above and its own exit flag here, six separate Booleans
    ''' in all, so setting one for export leaves the PDF and slide-show flags unchanged.
    ''' </summary>
    Public Property IsExportExitProgress As Boolean
    Public Property IsCreatePdfExitProgress As Boolean
    Public Property IsExportSlideShowExitProgress As Boolean

#Region "Component Designer generated code "
    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer
    
    ''' <summary>
    ''' Menu items and separators declared WithEvents, so each can be bound with a Handles clause;
    ''' separators only divide groups and raise no command.
    ''' </summary>
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplate3D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateSuperGloss As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateOpenPaint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateToolsSaveInMyForegrounds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplatePaint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplatePrevImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateNextImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblRightNPage As System.Windows.Forms.Label
    Friend WithEvents CMTemplateGlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateImageFlipNone As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripTextBox items put editable text inside the menu, and their Text is a String, so a
    ''' number typed there has to be parsed and may arrive empty or non-numeric.
    ''' </summary>
    Friend WithEvents CMTemplateTemplateProportionCustom As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CMTemplateTemplateRotateArbitrary As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CMTemplateImageShadowBottomLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateColorGray As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' As a ContextMenuStrip it appears only when assigned to a control's ContextMenuStrip property
    ''' or opened by calling Show.
    ''' </summary>
    Friend WithEvents CMTemplate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMTemplateUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateUnselectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateAddTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateAddText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateAddSets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateSepDeletePage As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplatePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplatePageCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplatePageCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplatePagePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplatePageShowGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplatePageShowRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplatePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateOrder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateOrderBringToFront As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateOrderSendToBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateOrderBringForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateOrderSendBackward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlign As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignRights As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignLefts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatAlignTops As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignBottoms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInPageRights As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInPageCenters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInPageLefts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatAlignInPageTops As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInPageMiddles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInPageBottoms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatAlignInPageMidst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldRights As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldCenters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldLefts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldTops As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldMiddles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldBottoms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatAlignInCenterfoldMidst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatMakeSameSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatMakeSameSizeWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatMakeSameSizeHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatMakeSameSizeBoth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatMakeSameSizeFill As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacingMakeEqual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacingIncrease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacingDecrease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatHorizontalSpacingRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacingMakeEqual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacingIncrease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacingDecrease As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateFormatVerticalSpacingRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportionLockSide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportionLockCenter As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' pageIndex starts at 0 and img at Nothing until assigned.
    ''' </summary>
    Private pageIndex As Integer
    Private img As Image

    ''' <summary>
    ''' Keys is a flags enumeration: a key code combines with modifiers by Or, as in Keys.Control Or
    ''' Keys.C, and this field starts as Keys.None, whose value is 0. A stored value that includes
    ''' modifiers will not equal a bare key code, so masking with Keys.KeyCode is needed to isolate
    ''' the key.
    ''' </summary>
    Private keyMainData As Keys

#End Region
End Class
