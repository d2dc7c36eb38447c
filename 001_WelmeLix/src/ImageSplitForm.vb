Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text

Partial Public Class ImageSplitForm

	Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, not when called with
        ' disposing False from a finalizer.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs in both cases so the base form always releases its own handle and resources.
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cpiUnDo As ComandPressImage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents pbPictureBckGrnd As Panel
    Friend WithEvents pbPicture As PictureBox
    Friend WithEvents grbZoom As GroupBox
    Friend WithEvents cpisZoomOut As ComandPressImageSquare
    Friend WithEvents cpisZoomIn As ComandPressImageSquare
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents grbZoomInOut As GroupBox
    Friend WithEvents cpiFitSize As ComandPressImage
    Friend WithEvents cpiFullSize As ComandPressImage
    Friend WithEvents grbOKCancel As GroupBox
    Friend WithEvents cbOK As Button
    Friend WithEvents cbCancel As Button
    Friend WithEvents pbTransparentBckGrd As PictureBox
    Friend WithEvents pbShapeMask As PictureBox
    Friend WithEvents ContextMenuSplitFrm As ContextMenu
    Friend WithEvents mnuSplitFrmReset As MenuItem
    Friend WithEvents mnuAllSplitReset As MenuItem
    Friend WithEvents grbSetTemplates As GroupBox
    Friend WithEvents grbDoSplit As GroupBox
    Friend WithEvents cpiDoSplit As ComandPressImage
    Friend WithEvents panlProgbar As Panel
    Friend WithEvents PrgrssBar As ProgressBar
    Friend WithEvents gbPrgressBar As GroupBox
    Friend WithEvents lblLoading As Label
    Friend WithEvents cpiSpaced As ComandPressImage
    Friend WithEvents cpiJoined As ComandPressImage
    Friend WithEvents gbProgressText As GroupBox
    Friend WithEvents lblPrgressNum As Label
    Friend WithEvents lblProgress As Label

    Public SavePathArray() As String    ' Пути сохранения вероятных сплит-файлов
    Private ifSpaced As Boolean      ' Индикатор пространственного расположения выделеных областей

    ''' <summary>
    ''' Starts as Nothing, not an empty array, so UBound or For Each on it throws until it is
    ''' assigned.
    ''' </summary>
    Private SplitFrm() As SplitFrame = Nothing        ' Выборки областей сплита изображение
    Private ifSplitImg As Boolean           ' Индикатор исполнения Выборки области Сплита
    Private SplitFrmNumber As Integer       ' Количество выборок областей Сплита
    Private DestNum As Integer              ' Количество подготовленных к выборке областей Сплита
    Private SplitFrmPointX As Integer       ' Размер внешней шкалы выборки Сплита по X
    Private SplitFrmPointY As Integer       ' Размер внешней шкалы выборки Сплита по Y
    ' Объявление переменных для сборки - разборки изображение
    Private SplitImageArray() As Bitmap ' Массив состоящий из сохраненных данных
    Private DestPathArray() As String   ' Массив состоящий из образцов путей назначения разнообразных сплит-файлов
    Private TemplateSize() As SizeF     ' Массив размеров сплит-шаблонов
    Private TemplateLocation() As PointF ' Массив положения сплит-шаблонов
    Private ifNotFreeTemplate() As Boolean ' Массив индикаторов невозможности спозиционирования сплит-шаблона на базовое - из-за конфликта с другим спозиционированным шаблоном
    ' Переменные определяющие габариты объединенной области выборок
    Private MinX_Array(200) As Integer, MinY_Array(200) As Integer, MaxX_Array(200) As Integer, MaxY_Array(200) As Integer
    ''' <summary>
    ''' These index the Min/Max arrays declared above. Each of those arrays holds 201 entries, 0 to
    ''' 200, so an index above 200 throws.
    ''' </summary>
    Private MinXIndex As Integer, MinYIndex As Integer, MaxXIndex As Integer, MaxYIndex As Integer
    Private MinFrameX As Integer, MinFrameY As Integer
    Private MaxFrameX As Integer, MaxFrameY As Integer

    Private SplitFrameProp As Double    ' Значение пропорции выборки границы Сплита
    Private SizeData As Size            ' Представление формата объединения границ Сплита
    Private BRPortion As SizeF      ' Размер копируемого в образец фрагмента сплит-пути
    Private TemplatesArray As ArrayList ' суммарная таблица переменных состояния объединения сплит-шаблона
    Private mTemplate As TemplateProperty ' объединенный сплит-шаблон

    Private mCaption As String = "Image Split Functions"  ' Заглавие окна
    Private mSrcPath As String  ' Источник изображения
    Private mDstPath As String  ' Сохраняемое изображение
    Private PictureBitMap As Bitmap = Nothing       ' Преображенное изображение
    Private OrigPictureBitMap As Bitmap = Nothing   ' Основное преображаемое изображение
    Private PrevPictureBitMap As Bitmap = Nothing
    Private isImageRead As Boolean = False          ' Признак того, что изображение исходного формата загружено
    Private isImageLoaded As Boolean = False        ' Признак того, что изображение преобразования загружено
    Private prev_X As Long      ' Начальная координата оси абсцисс
    Private prev_Y As Long      ' Начальная координата оси ординат

    ''' <summary>
    ''' Created by the field initializer, so mFrame exists before New runs. Being WithEvents, any
    ''' Handles mFrame handlers move to whatever object is later assigned here and stop firing for
    ''' the old one.
    ''' </summary>
    Private WithEvents mFrame As clsFrame = New clsFrame(0)

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because the controls must exist first. ToolTip1 is passed
        ' separately because tooltip texts live in that component, not in the controls.
        modTranslate.TranslateAllComponents(Me, ToolTip1)
    End Sub

End Class
