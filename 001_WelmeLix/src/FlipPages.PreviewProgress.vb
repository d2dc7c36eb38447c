' Renders every two-page spread of the album to numbered PNG preview files and reports progress
' and cancellation while doing so. CreatePreviewImages first saves the pages open in the left and
' right editors back into the page set. For each spread, it then gathers the drawable objects of
' both pages, in layer order, into one list. Two ImageFunctions calls turn that list into a single
' image per spread. The ProgressDlg helpers send each report either to events, when a background
' run for the same action type is active, or to the progress dialog.
Option Compare Text

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms
Imports WelmeLix.Tools
Imports System.Management
Imports WelmeLix.Table_Classes

Partial Public Class FlipPages
    Inherits PictureBox


    'BackgroundWorker  Export

    Public Delegate Sub CurrentPageChangedEventHandler(sender As Object, e As EventArgs)
    ''' <summary>
    ''' These signatures match the progress events raised below when a background run for the given
    ''' action type is active.
    ''' </summary>
    Public Delegate Sub DoProgressEventEventHandler(sender As Object, e As EventArgs, actionType As BackgroundRunner.RunActionType)
    Public Delegate Sub ImageWasEdittedEventHandler(sender As Object, imagePath As String)
    Public Delegate Sub InitProgressEventEventHandler(sender As Object, totalCount As Integer, actionType As BackgroundRunner.RunActionType)
    Public Delegate Sub UpdateProgressEventEventHandler(sender As Object, message As String, actionType As BackgroundRunner.RunActionType)

    ''' <summary>
    ''' Pairs a page number with that page's data table so that a page state can be kept and later
    ''' restored.
    ''' </summary>
    Private Structure HistoryData
        Public pageIndex As Integer
        Public pageData As Hashtable
    End Structure

#Region "Export Stuff"


    ''' <summary>
    ''' Writes one PNG per spread, named img001.png, img002.png and so on, into a freshly emptied
    ''' temp folder. The quality setting picks the compression level, and the loop stops early if
    ''' the run is cancelled.
    ''' </summary>
    Private Sub CreatePreviewImages(ByVal quality As Enums.PreviewQuality)
        Dim arrPg0 As New ArrayList
        Dim arrPg1 As New ArrayList
        Dim arrPg00 As New ArrayList
        Dim arrPg11 As New ArrayList
        Dim arrList As New ArrayList
        Dim i As Integer, pn As Integer, nObject As Integer, leftPg As Integer
        Dim top As Integer, obj As Object
        Dim cnt As Integer
        Dim point0 As New PointF
        Dim bkg As Color = Color.FromArgb(0, 0, 0)
        ' Each page number is checked to be between 1 and m_pageCount before use, because an
        ' editor may be showing a cover or an empty slot.
        If CurentRightPage > 0 Then
            If CurentRightPage <= m_pageCount Then pgeRight.SetForeground()
        End If
        If CurentLeftPage > 0 Then
            If CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()
        End If

        ' The pages being edited are stored back into pagesSet first, so that the render reads
        ' current edits rather than the last saved state.
        If CurentRightPage > 0 Then
            If CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData
        End If
        If CurentLeftPage > 0 Then
            If CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If
        Call InitEffects()


        ' The total is the page count, while each spread below reports two steps. With 10 pages, i
        ' runs 0, 2, … 10, giving 6 spreads and 12 steps.
        _totalProgressCount = PageCount

        ProgressDlgInitProgress(TRE("Processing Page No.") & ": ", BackgroundRunner.RunActionType.CreatePdfAlbum)
        ' The folder is deleted and recreated, so files from an earlier run cannot be mixed into
        ' this one.
        Dim tempDir As String = Path.Combine(CommonUtil.GetTempDir, "CH")
        If Directory.Exists(tempDir) Then Directory.Delete(tempDir, True)
        Directory.CreateDirectory(tempDir)
        Dim count As Integer = 1

        ' The index i runs up to PageCount inclusive, so the last spread is rendered even when it
        ' has only one real page.
        For i = 0 To PageCount Step 2
            If ProgressDlgIsExit(BackgroundRunner.RunActionType.CreatePdfAlbum) Then
                Exit For
            End If

            ' The list is rebuilt for each spread. DoEvents lets the window repaint and handle a
            ' cancel click between spreads.
            arrList.Clear()
            Application.DoEvents()


            ' The two page backgrounds come first, at slots 0 and 1. A page number out of range
            ' adds Nothing, which keeps each background at its fixed slot.
            For top = 0 To 1
                leftPg = LeftPage(i + top)

                If leftPg >= 1 AndAlso leftPg <= PageCount Then
                    obj = pagesSet.GetTemplateData(leftPg, 0)
                    If Not File.Exists(obj.FileName) Then obj.FileName = ""
                    ' A fully transparent background with no usable image would render as nothing,
                    ' so it is drawn gray instead.
                    If obj.BackColor.Equals(Color.FromArgb(0, 0, 0, 0)) AndAlso obj.FileName.Length = 0 Then obj.BackColor = Color.Gray
                    ' The right-hand page is drawn on a canvas two pages wide, so its objects are
                    ' shifted right by one page width.
                    If top = 1 Then obj.X += PageWidth

                    arrList.Add(obj)
                Else
                    arrList.Add(Nothing)
                End If
            Next

            'Image
            For top = 0 To 1
                leftPg = LeftPage(i + top)
                If leftPg >= 1 AndAlso leftPg <= PageCount Then
                    nObject = pagesSet.GetTemplateCount(leftPg)
                    For pn = 1 To nObject
                        obj = pagesSet.GetTemplateData(leftPg, pn)
                        If top = 1 Then obj.X += PageWidth
                        ' Image paths that no longer exist are blanked so the renderer treats them
                        ' as empty rather than trying to load them.
                        If Not File.Exists(obj.FileName) Then obj.FileName = ""

                        arrList.Add(obj)
                    Next
                End If


            Next

            For top = 0 To 1
                leftPg = LeftPage(i + top)
                If leftPg >= 1 AndAlso leftPg <= PageCount Then
                    cnt = pagesSet.GetTemplateForegroundCount(leftPg)
                    For nObject = 1 To cnt
                        obj = pagesSet.GetTemplateForegroundData(leftPg, nObject)
                        If top = 1 Then obj.X += PageWidth
                        If Not File.Exists(obj.FileName) Then obj.FileName = ""

                        arrList.Add(obj)
                    Next
                End If


            Next


            For top = 0 To 1
                leftPg = LeftPage(i + top)
                If leftPg >= 1 AndAlso leftPg <= PageCount Then
                    cnt = pagesSet.GetTemplateTextCount(leftPg)
                    For pn = 1 To cnt
                        obj = pagesSet.GetTemplateTextData(leftPg, pn)
                        If top = 1 Then obj.X += PageWidth
                        arrList.Add(obj)
                    Next
                End If
            Next


            ' Any paint overlay saved for this page index is added last. It covers the whole
            ' spread from 0,0 and crops to its full size, so it is drawn above everything else.
            For top = 0 To 1
                If System.IO.File.Exists(Me.projectDir & "Paint" & (i + top) & ".pfx") Then
                    obj = New TemplateProperty()
                    obj.ImageView = TemplatesImageView.Crop
                    obj.RotateAngle = 0
                    obj.Flip = TemplatesImageFlip.None
                    obj.BackColor = Color.FromArgb(0, 0, 0, 0)
                    obj.ShapeType = TemplatesShape.Rectangle
                    obj.ShadowType = TemplatesShadow.None
                    obj.ShadowColor = Color.Black
                    obj.GlowColor = Color.FromArgb(0, 0, 0, 0)
                    obj.GlowFrame = Color.FromArgb(0, 0, 0, 0)
                    obj.FrameColor = Color.FromArgb(0, 0, 0, 0)
                    obj.FrameSize = 0
                    obj.LockType = TemplatesLock.None
                    obj.X = 0
                    obj.Y = 0
                    obj.Width = (Me.PageWidth * 2)
                    obj.Height = Me.PageHeight
                    obj.CropX = 0
                    obj.CropY = 0
                    obj.CropWidth = obj.Width
                    obj.CropHeight = obj.Height
                    obj.FileName = Me.projectDir & "Paint" & (i + top) & ".pfx"
                    arrList.Add(obj)
                End If
            Next

            ' Two steps are reported for each spread, which matches the arithmetic in the total
            ' above. The message shows the spread's starting index.
            ProgressDlgDoProgress(BackgroundRunner.RunActionType.CreatePdfAlbum)

            ProgressDlgDoProgress(BackgroundRunner.RunActionType.CreatePdfAlbum)
            ProgressDlgUpdateProgress(CStr(i), BackgroundRunner.RunActionType.CreatePdfAlbum)
            ' The two page images are written under their page numbers, while the combined result
            ' gets the running three-digit counter.
            Dim imageFn1 As String = Path.Combine(tempDir, "CH" & LeftPage(i) & ".png")
            Dim imageFn2 As String = Path.Combine(tempDir, "CH" & Me(i + 1) & ".png")
            Dim imageFn3 As String = Path.Combine(tempDir, "img" & count.ToString("000") & ".png")
            Dim mm As Single = 2.0
            ImageFunctions.DoublePagePaste(imageFn1, imageFn2, arrList, mm, 0, False, Color.Gray, Color.Gray, 0, "", "", "", False, 0)

            ' Quality is 95 for High and 15 for Low. Every other setting uses 50.
            Dim nQuaility As Integer = 50
            If quality = Enums.PreviewQuality.High Then
                nQuaility = 95
            ElseIf quality = Enums.PreviewQuality.Low Then
                nQuaility = 15
            End If
            ' The first spread and, when the page count is even, the last spread are flagged for
            ' the combine step.
            Dim isNewBook As Boolean = i = 0 OrElse i = Me.PageCount
            ImageFunctions.UniteTwoPictures(imageFn1, imageFn2, imageFn3, isNewBook, nQuaility)
            count += 1

        Next
        ' The list is released and a collection is forced after the loop, because each spread may
        ' have loaded many large images.
        arrList.Clear()
        arrList = Nothing
        GC.Collect()
    End Sub

#End Region


    ''' --------------------------------------------------
    ''' <summary>
    ''' Fires the event, tests for null first and updates the progress dialog
    ''' </summary>
    Private Sub ProgressDlgInitProgress(caption As String, actionType As BackgroundRunner.RunActionType)
        ' A report goes to the event only when the flag for its own action type is set. Otherwise
        ' it goes to the dialog, and it is dropped when there is no dialog.
        If (IsExportBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.ExportTransferAlbum)) OrElse (IsCreatePdfBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.CreatePdfAlbum)) OrElse (IsExportSlideShowBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.ExportSlideShow)) Then
            RaiseEvent InitProgressEvent(Me, _totalProgressCount, actionType)
        Else
            If _progressDlg IsNot Nothing Then
                _progressDlg.InitProgress(_totalProgressCount, caption)
            End If
        End If
    End Sub

    ''' --------------------------------------------------
    ''' <summary>
    ''' Fires the event, tests for null first and updates the progress dialog
    ''' </summary>
    Private Sub ProgressDlgDoProgress(actionType As BackgroundRunner.RunActionType)
        If (IsExportBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.ExportTransferAlbum)) OrElse (IsCreatePdfBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.CreatePdfAlbum)) OrElse (IsExportSlideShowBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.ExportSlideShow)) Then
            RaiseEvent DoProgressEvent(Me, New EventArgs, actionType)
        Else
            If _progressDlg IsNot Nothing Then
                _progressDlg.DoProgress()
            End If
        End If
    End Sub

    ''' --------------------------------------------------
    ''' <summary>
    ''' Fires the event, tests for null first and updates the progress dialog
    ''' </summary>
    ''' <param name="message">message to display</param>
    Private Sub ProgressDlgUpdateProgress(message As String, actionType As BackgroundRunner.RunActionType)
        If (IsExportBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.ExportTransferAlbum)) OrElse (IsCreatePdfBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.CreatePdfAlbum)) OrElse (IsExportSlideShowBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.ExportSlideShow)) Then
            RaiseEvent UpdateProgressEvent(Me, message, actionType)
        Else
            If _progressDlg IsNot Nothing Then
                _progressDlg.UpdateProgress(message)
            End If
        End If
    End Sub
    ''' --------------------------------------------------
    ''' <summary>
    ''' Tells whether the running action or the progress dialog was cancelled
    ''' </summary>
    Private Function ProgressDlgIsExit(actionType As BackgroundRunner.RunActionType) As Boolean
        ' When a background run is active, the per-action exit flag answers. Otherwise the
        ' dialog's IsExit does, and without a dialog the answer is False.
        If (IsExportBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.ExportTransferAlbum)) OrElse (IsCreatePdfBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.CreatePdfAlbum)) OrElse (IsExportSlideShowBackgroundRun AndAlso (actionType = BackgroundRunner.RunActionType.ExportSlideShow)) Then
            Select Case actionType
                Case BackgroundRunner.RunActionType.ExportTransferAlbum
                    Return IsExportExitProgress
                Case BackgroundRunner.RunActionType.CreatePdfAlbum
                    Return IsCreatePdfExitProgress
                Case BackgroundRunner.RunActionType.ExportSlideShow
                    Return IsExportSlideShowExitProgress
            End Select
        Else
            If _progressDlg IsNot Nothing Then
                Return _progressDlg.IsExit
            Else
                Return False
            End If
        End If
        ' This is reached only when a routed action type matches no case, and then it reports that
        ' the run is not cancelled.
        Return False
    End Function

    ''' <summary>
    ''' One step is reported for each hundredth of progress gained since the last call. Going from
    ''' 0.25 to 0.30 gives CInt(5) = 5 steps, and a drop in percentage gives none. The new value is
    ''' stored as the baseline for the next call.
    ''' </summary>
    Private Sub ProgressPercentageChanged(percentage As Double)
        ProgressDlgUpdateProgress(String.Empty, BackgroundRunner.RunActionType.ExportTransferAlbum)
        Dim intCount As Integer = CInt(((percentage - _percentageValue) * 100))
        _percentageValue = percentage
        For i As Integer = 0 To intCount - 1
            If Not ProgressDlgIsExit(BackgroundRunner.RunActionType.ExportTransferAlbum) Then
                ProgressDlgDoProgress(BackgroundRunner.RunActionType.ExportTransferAlbum)
            Else
                Try
                    ' On cancel, the image routine's own progress form is told to stop. Any error
                    ' while reaching it is ignored, so the loop can finish.
                    ImageFunctions.mProgressForm.isStop = True
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' The repaint is requested after the designer refresh, so it shows the refreshed state.
    ''' </summary>
    Private Sub RefreshDesignerView()
        DesignerRefresh()
        Me.Invalidate()
    End Sub

    Private Sub RefreshTemplatesView()
        RefreshTemplatesAllTemplates()
    End Sub
End Class
