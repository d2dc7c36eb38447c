' Declares the instance state of Cards, a PictureBox subclass split across partial files. The
' state covers page dimensions in millimetres, paths and image lists for templates, foregrounds
' and backgrounds, held-element and list fields, editing and save flags, and the menu, timer,
' label and picture box the control hosts. Every member here is a field, so behaviour lives in the
' other parts of the class, which share these values through the one instance. The imports bring
' zip, MySQL, service-model and printing types into scope for this file.
Imports Ionic.Zip
Imports MySql.Data.MySqlClient
Imports System.ServiceModel
Imports System.Drawing.Printing

Partial Public Class Cards
    Inherits PictureBox

    ''' <summary>
    ''' 381 by 304.8 mm is exactly 15 by 12 inches at 25.4 mm each, a width-to-height ratio of 1.25.
    ''' Single stores 304.8 only approximately, so equality tests against it can fail.
    ''' </summary>
    Private m_pageWidth As Single = 381 'in mm
    Private m_pageHeight As Single = 304.8 'in mm
    Private m_albumDirection As ProductDir
    ''' <summary>
    ''' Templates, foregrounds and backgrounds each keep a plain path and a Dbl path, mirrored
    ''' further down by plain and Dbl lists of the same types.
    ''' </summary>
    Private myTemplateFile As String
    Private myTemplateFileDbl As String
    Private myForegroundPath As String
    Private myForegroundPathDbl As String
    Private myBackgroundPath As String
    Private myBackgroundPathDbl As String

    Private albumMain As AlbumProperty
    Private pagesSet As HT.HTPageSet
    ''' <summary>
    ''' The page and the element that Cut or Copy keeps for Paste.
    ''' </summary>
    Private dropPage As PageProperty
    Private dropTemplate As TemplateProperty
    ''' <summary>
    ''' Page widths across the control: the spread shows two pages side by side.
    ''' </summary>
    Private Dpi As Single = 2
    Private thumbPath As String
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string operations on it need no null
    ''' check.
    ''' </summary>
    Private autoSaveFName As String = ""
    ''' <summary>
    ''' Both lists are created per instance and hold untyped Object items, so code reading them must
    ''' cast; indexHistory starts at 0.
    ''' </summary>
    Private foldingList As New ArrayList
    Private indexHistory As Integer
    Private dataHistory As New ArrayList
    ''' <summary>
    ''' These default to False and 0 until other members of the class set them.
    ''' </summary>
    Private m_editing As Boolean
    Private m_curentPage As Integer
    Private m_pageCount As Integer

    Private m_imgList As ImageLstImages

    Private m_templatesList As ImageLstTempl
    Private m_backgroundsList As ImageLstUserBack
    Private m_myTemplatesList As ImageLstTempl
    Private m_myTemplatesListDbl As ImageLstTempl
    Private m_myForegroundsList As ImageLst
    Private m_myForegroundsListDbl As ImageLst

    Private m_myBackgroundsList As ImageLstUserBack
    Private m_myBackgroundsListDbl As ImageLstUserBack

    Private m_fileName As String
    ''' <summary>
    ''' Evaluated as each instance is constructed, so it copies projectPath's value at that moment;
    ''' later assignments to projectPath don't reach this field.
    ''' </summary>
    Private projectDir As String = projectPath
    Private m_bleed As BaseFrm.BleedType
    Private m_bleedSize As Single

    Private m_IsSaved As Boolean

    ''' <summary>
    ''' Created along with each Cards instance, so it is never Nothing unless reassigned.
    ''' </summary>
    Private pgeLeft As New PageControl

    ''' <summary>
    ''' Dim at class level makes these fields Private.
    ''' </summary>
    Dim templateContextMenuPosX As Integer
    Dim templateContextMenuPosY As Integer
    Dim m_SB As StatusStrip

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of the class bind to these objects, and
    ''' assigning a new object to one of these fields moves its handlers to that object. Friend
    ''' exposes them to the rest of the assembly.
    ''' </summary>
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents CMTemplate3D As ToolStripMenuItem
    Friend WithEvents CMTemplateSuperGloss As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenPaint As ToolStripMenuItem
    Friend WithEvents CMTemplateToolsSaveInMyForegrounds As ToolStripMenuItem
    Friend WithEvents CMTemplatePaint As ToolStripMenuItem
    Friend WithEvents CMTemplatePrevImage As ToolStripMenuItem
    Friend WithEvents CMTemplateNextImage As ToolStripMenuItem
    Friend WithEvents lblLeftNPage As Label
    Friend WithEvents CMTemplateGlow As ToolStripMenuItem
    Friend WithEvents CMTemplateImageFlipNone As ToolStripMenuItem
    Friend WithEvents CMTemplateTemplateProportionCustom As ToolStripTextBox
    Friend WithEvents CMTemplateTemplateRotateArbitrary As ToolStripTextBox
    Friend WithEvents CMTemplateImageShadowBottomLeft As ToolStripMenuItem
    Friend WithEvents CMTemplateColorGray As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents CMTemplate As ContextMenuStrip
    Friend WithEvents CMTemplateUndo As ToolStripMenuItem
    Friend WithEvents CMTemplateRedo As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents CMTemplateSelectAll As ToolStripMenuItem
    Friend WithEvents CMTemplateUnselectAll As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents CMTemplateAdd As ToolStripMenuItem
    Friend WithEvents CMTemplateAddTemplate As ToolStripMenuItem
    Friend WithEvents CMTemplateColorWhite As ToolStripMenuItem
    Friend WithEvents CMTemplateShapes As ToolStripMenuItem
    Friend WithEvents CMTemplateShapesRectangle As ToolStripMenuItem
    Friend WithEvents CMTemplateShapesOval As ToolStripMenuItem
    Friend WithEvents CMTemplateShapesRoundedRectangle As ToolStripMenuItem
    Friend WithEvents CMTemplateShapesHeart As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripSeparator
    Friend WithEvents CMTemplateOpen As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenContainingFolder As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenAddText As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenCrop As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenSplit As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenRotate As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenFrame As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenMask As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenColor As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenEffects As ToolStripMenuItem
    Friend WithEvents CMTemplateOpenPhotoshop As ToolStripMenuItem
    Friend WithEvents CMTemplateTools As ToolStripMenuItem
    Friend WithEvents CMTemplateToolsOpenContainingFolder As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As ToolStripSeparator
    Friend WithEvents CMTemplateToolsSaveInMyTemplates As ToolStripMenuItem
    Friend WithEvents CMTemplateToolsSaveInMyBackgrounds As ToolStripMenuItem
    Friend WithEvents CMTemplateToolsSaveInMyLayouts As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As ToolStripSeparator
    Friend WithEvents CMTemplateToolsProperties As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As ToolStripSeparator
    Friend WithEvents CMTemplateClearPage As ToolStripMenuItem
    Friend WithEvents TimerAutoSave As Timer
    Friend WithEvents pctLeftNPage As PictureBox
    Friend WithEvents ColorDlg As ColorDialog

    Private pageIndex As Integer
    Private img As Image
    Private indexMoveX As Integer
    Private indexMoveY As Integer
    ''' <summary>
    ''' Typed as Object so it can hold any kind of value; code reading it must check or cast to the
    ''' actual type.
    ''' </summary>
    Private tempActive As Object
    Private moveAction As Integer
    ''' <summary>
    ''' Keys is a flags enum, so this can hold a key code combined with modifier flags; it starts as
    ''' Keys.None.
    ''' </summary>
    Private keyMainData As Keys
End Class
