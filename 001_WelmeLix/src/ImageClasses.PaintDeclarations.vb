' Declares the state of a painting tool bound to a PictureBox, along with the constructor that
' prepares it for drawing. The fields hold events for angle and progress reporting, the pen, the
' brush mask, erase, spray and cursor bitmaps, and the scaling coefficients between the on-screen
' picture and the saved image size. The constructor builds the scaled erase bitmap and the default
' pen first. It then measures the picture box, and either loads a previously saved mask from the
' given path or sizes a fresh mask from the save dimensions. Finally it swaps the caller's
' background bitmap into the picture box, keeping a clone of any image that was already shown.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module ImageClasses
#Region "Base image classes"

#Region "Paint"
    Partial Public Class Paint

#Region "Events"
        Public Event UpdateAngle As UpdateAngleEventHandler

#Region "Progress"
        Public Event SetProgressVisible As SetProgressVisibleEventHandler
        Public Event IncreaseProgressBar As IncreaseProgressBarEventHandler
        Public Event SetProgressUnvisible As SetProgressUnvisibleEventHandler
#End Region

#End Region

#Region "Paint Declaration"
        ''' <summary>
        ''' WithEvents lets methods of this class handle the picture box's events with Handles
        ''' clauses.
        ''' </summary>
        Private WithEvents mPaintPicture As PictureBox
#Region "Standart instrument objects and variables"
        Public myColorDialog As New ColorDialog
#End Region
#Region "Standart picture properties"
        ''' <summary>
        ''' Picture box size captured in the constructor; it is the denominator of WCoef and HCoef
        ''' when no saved mask exists.
        ''' </summary>
        Private bckW As Integer
        Private bckH As Integer
        Private prv_X As Long
        Private prv_Y As Long
        Private cur_X As Long
        Private cur_Y As Long
        Public Visible As Boolean
        Public isMouseDown As Boolean
        Public isMouseMove As Boolean
        Public isMayShowWaitCusor As Boolean
        Public isWasImg As Boolean
#End Region
#Region "Standart drawing variables and objects"
        Private DrawMode As DrawingMode
        Private BrushForm As BrushStyle = BrushStyle.Round
        Private SelectInfo As AreaSelectInfo = Nothing
        Private SclEffectMatrix As Single(,)
        Private FillCoef As Integer = 100
        ''' <summary>
        ''' Starts at 3 and is overwritten by the constructor with saveW / bckW only when no saved
        ''' mask file is found.
        ''' </summary>
        Private WCoef As Single = 3 'multiplicity of base layer width and scaled pen width
        Private HCoef As Single = WCoef 'multiplicity of base layer width and scaled pen height
        Private FeatherCoef As Integer = 3
        Public PressCoef As Single = 1 'press coefficient
        Public AltitudeCoef As Single 'brush altitude from vertical
        Public AzimuthAngle As Integer = 0 'brush azimuth angle from 0 to 360 (right basic direction, now)
        Private MaskBMP As Bitmap = Nothing
        Private SclMaskBMP As Bitmap = Nothing 'scaled changed MaskBMP to
        Private PrevSclMaskBMP As Bitmap = Nothing 'scaled saved previous mask
        Private SclSprayMaskBMP As Bitmap = Nothing
        Private SavedBckGrnd As Bitmap = Nothing
        Private _savedBitmap As Bitmap = Nothing
        Public isDrawn As Boolean = False
        Public isWasErase As Boolean = False '--true if this object erase something on the brush mask
        Private EraseBMP As Bitmap = Nothing
        Private SclEraseBMP As Bitmap = Nothing
#End Region
#Region "Drawing variables for aligned --non automatic-- strokes"
        Private SclEraseMaskBMP As Bitmap = Nothing 'scaled changed SclMaskBMP to
        Private PrevSclEraseMaskBMP As Bitmap = Nothing 'scaled saved previous erase mask
        Private mErsBMPPen As Pen = Nothing
        Private mSclErsBMPPen As Pen = Nothing
        Private SprayBMP As Bitmap = Nothing
        Public PaintColor As Color
        Public LineWidth As Single
        Private mPen As Pen = Nothing, mSclPen As Pen = Nothing
        Private PaintCursor As Cursor
        Private DeleteCursor As Cursor
        Private EraseCursor As Cursor
        Private FillCursor As Cursor
        Private PaintCursorBMP As Bitmap
        Private DeleteCursorBMP As Bitmap
        Private EraseCursorBMP As Bitmap
        Private FillCursorBMP As Bitmap
        ''' <summary>
        ''' startX, stopX, saveW and saveH are copied unchanged from the constructor arguments.
        ''' </summary>
        Private startX As Integer 'Limits for scales images
        Private stopX As Integer
        Private saveW As Integer
        Private saveH As Integer
#End Region
#End Region

#Region "Declaration of constructors"

#Region "1st overload Constuctor"
        ''' <summary>
        ''' Order matters: the erase bitmap is scaled before WCoef and HCoef are recomputed, so that
        ''' step uses their initial value of 3.
        ''' </summary>
        Public Sub New(ByRef _PaintPicture As PictureBox, ByVal _BckGrndBMP As Bitmap, ByVal _SavePath As String, ByVal _startX As Integer, ByVal _stopX As Integer, ByVal _savingW As Integer, ByVal _savingH As Integer)
            If EraseBMP IsNot Nothing Then
                EraseBMP.Dispose()
                EraseBMP = Nothing
            End If
            ' The erase source is always a new Bitmap copied from the resource, so the resource
            ' object itself is never disposed here.
            EraseBMP = New Bitmap(My.Resources.TranspBckGrd)
            If SclEraseBMP IsNot Nothing Then
                SclEraseBMP.Dispose()
                SclEraseBMP = Nothing
            End If
            ' Target size is the erase bitmap's size times the current coefficients, e.g. a 40x40
            ' resource gives 120x120 with the initial 3.
            ImageFunctions.Reduce(SclEraseBMP, EraseBMP, CInt(EraseBMP.Width * WCoef), CInt(EraseBMP.Height * HCoef))
            SetPen(Color.Black, 10, True)
            isWasErase = False
            isDrawn = False
            mPaintPicture = _PaintPicture
            bckW = mPaintPicture.Width
            bckH = mPaintPicture.Height
            startX = _startX
            stopX = _stopX
            saveW = _savingW
            saveH = _savingH
            ' An existing save file takes precedence, and the coefficients and mask are then left
            ' to LoadPrevMaskBMP.
            If System.IO.File.Exists(_SavePath) Then
                LoadPrevMaskBMP(_SavePath)
            Else
                ' VB's / yields a Double, so fractions survive: saving 1000 px wide from a 400 px
                ' box gives WCoef 2.5.
                WCoef = saveW / bckW
                HCoef = saveH / bckH
                If SclMaskBMP Is Nothing Then
                    ' The mask is created at the full save size in premultiplied 32-bit ARGB, not
                    ' at the on-screen size.
                    SclMaskBMP = New Bitmap(saveW, saveH, Imaging.PixelFormat.Format32bppPArgb)
                End If
            End If
            If SavedBckGrnd IsNot Nothing Then
                SavedBckGrnd.Dispose()
                SavedBckGrnd = Nothing
            End If
            isWasImg = False
            ' isWasImg records whether the box showed an image before this tool took over, whether
            ' or not a background is supplied.
            If mPaintPicture.Image IsNot Nothing Then
                isWasImg = True
            End If
            If _BckGrndBMP IsNot Nothing Then
                If isWasImg Then
                    ' The previous image is cloned before being disposed so it can be restored
                    ' later; without a new background the box keeps its image untouched.
                    SavedBckGrnd = CType(mPaintPicture.Image.Clone, Bitmap)
                    mPaintPicture.Image.Dispose()
                    mPaintPicture.Image = Nothing
                End If
                ' The caller's bitmap itself is assigned, so the picture box and the caller share
                ' one object.
                mPaintPicture.Image = _BckGrndBMP
            End If
            ' Forces a collection right after bitmaps are disposed, to release their memory
            ' promptly.
            GC.Collect()
        End Sub
#End Region

#End Region
    End Class
#End Region

#End Region

End Module
