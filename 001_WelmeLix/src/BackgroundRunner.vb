' Runs album export, PDF and slide show jobs in the background for the FlipPages object behind a
' BaseFrm, and shows their progress in a modal BackgroundRunnerForm. RunNewAction sets the
' FlipPages run flags, builds an unstarted Task with a continuation on the caller's
' synchronization context, queues a BackgroundRunnerItem and a matching form row, starts the first
' unstarted item, then shows the window. FlipPages progress events and the form's cancel and clear
' events are mapped to rows through GetIndex. The item list and the form rows are kept in the same
' order, so one index addresses both. Because of Option Compare Text, string equality such as the
' album and action name match in GetBackgroundRunnerItem ignores case.
Option Compare Text

Imports System.Linq
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class BackgroundRunner
#Region " Class Properties & Variables "
    ''' <summary>
    ''' Cleared when the window closes, so the next ShowWindow builds a fresh form and replays every
    ''' item into it.
    ''' </summary>
    Private _wasInitialized As Boolean

    ''' <summary>
    ''' Kept in the same order as the form's rows, so an index from GetIndex addresses both the row
    ''' and its item; every add and remove touches both together.
    ''' </summary>
    Private _backgroundRunnerItemList As List(Of BackgroundRunnerItem)

    Private _backgroundRunnerForm As BackgroundRunnerForm
#End Region

#Region " Constructor "
    Public Sub New()
        _backgroundRunnerForm = New BackgroundRunnerForm
        _backgroundRunnerItemList = New List(Of BackgroundRunnerItem)
        InitBackgroundProcessWindow()
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Disposes any existing form, ignoring errors from Dispose, and builds a new one wired to this
    ''' runner's closing, cancel and clear-completed handlers. The new form starts empty, so callers
    ''' that already hold items must re-add them.
    ''' </summary>
    Private Sub InitBackgroundProcessWindow()
        If _backgroundRunnerForm IsNot Nothing Then
            Try
                _backgroundRunnerForm.Dispose()
                _backgroundRunnerForm = Nothing
            Catch ex As Exception

            End Try
        End If
        _backgroundRunnerForm = New BackgroundRunnerForm
        AddHandler _backgroundRunnerForm.FormClosing, AddressOf BackgroundProcessWindowClosing
        AddHandler _backgroundRunnerForm.CancelEvent, Sub(o, e) Cancel(o)
        AddHandler _backgroundRunnerForm.ClearCompletedEvent, Sub(o, e) ClearCompleted()
        _wasInitialized = True
    End Sub

    Public Sub Close()
    End Sub

    Public Sub ExportTransferAlbumAsync(baseForm As BaseFrm, savePath As String, isFitImagesToPrint As Boolean)
        RunNewAction(RunActionType.ExportTransferAlbum, baseForm, savePath, isFitImagesToPrint)
    End Sub

    Public Sub CreatePdfAlbumAsync(baseForm As BaseFrm, savePath As String, quality As Enums.PreviewQuality)
        RunNewAction(RunActionType.CreatePdfAlbum, baseForm, savePath, , quality)
    End Sub

    Public Sub ExportSlideShowAlbumAsync(baseForm As BaseFrm, savePath As String, albumHeader As String, albumFooter As String, albumHeaderAlignment As String, albumFooterAlignment As String, albumAudio As String, albumBackColor As Integer, albumRepeat As Boolean, quality As Enums.PreviewQuality)
        RunNewAction(RunActionType.ExportSlideShow, baseForm, savePath, , quality, albumHeader, albumFooter, albumHeaderAlignment, albumFooterAlignment, albumAudio, albumBackColor, albumRepeat)
    End Sub

    ''' <summary>
    ''' Rebuilds the form only after it has been closed, replaying each item's totals, progress,
    ''' message and status, so row indexes match the list again. A canceled item is passed as
    ''' finished, just like a completed one. ShowDialog blocks the caller until the window is
    ''' closed.
    ''' </summary>
    Public Sub ShowWindow()
        If Not _wasInitialized Then
            InitBackgroundProcessWindow()
            If _backgroundRunnerItemList IsNot Nothing AndAlso _backgroundRunnerItemList.Count > 0 Then
                For Each item As BackgroundRunnerItem In _backgroundRunnerItemList
                    _backgroundRunnerForm.AddItem(item.AlbumName, item.ActionName, item.TotalCount, item.ProgressValue, item.ProgressMessage, item.IsCompleted OrElse item.IsCanceled, item.CompletedStatus)
                Next
            End If
        End If
        _backgroundRunnerForm.ShowDialog()
    End Sub
#End Region

#Region " Private Click&Key Methods "
    ''' <summary>
    ''' Does nothing unless the form's ActiveObject is a FlipPages. Only the optional arguments that
    ''' belong to the chosen action are used: isFitImagesToPrint for export, quality for PDF and
    ''' slide show, and the album header through repeat values for slide show.
    ''' </summary>
    Private Sub RunNewAction(runAction As RunActionType, baseForm As BaseFrm, savePath As String, Optional isFitImagesToPrint As Boolean = False, Optional quality As Enums.PreviewQuality = Enums.PreviewQuality.Medium,
                             Optional albumHeader As String = "", Optional albumFooter As String = "", Optional albumHeaderAlignment As String = "", Optional albumFooterAlignment As String = "", Optional albumAudio As String = "",
                             Optional albumBackColor As Integer = 0, Optional albumRepeat As Boolean = False)
        ' Setting the background-run flag and clearing the exit flag come first, so a cancel left
        ' over from an earlier run of the same action does not apply to this one.
        If baseForm IsNot Nothing AndAlso baseForm.ActiveObject IsNot Nothing AndAlso TypeOf baseForm.ActiveObject Is FlipPages Then
            Select Case runAction
                Case RunActionType.ExportTransferAlbum
                    CType(baseForm.ActiveObject, FlipPages).IsExportBackgroundRun = True
                    CType(baseForm.ActiveObject, FlipPages).IsExportExitProgress = False
                Case RunActionType.CreatePdfAlbum
                    CType(baseForm.ActiveObject, FlipPages).IsCreatePdfBackgroundRun = True
                    CType(baseForm.ActiveObject, FlipPages).IsCreatePdfExitProgress = False
                Case RunActionType.ExportSlideShow
                    CType(baseForm.ActiveObject, FlipPages).IsExportSlideShowBackgroundRun = True
                    CType(baseForm.ActiveObject, FlipPages).IsExportSlideShowExitProgress = False
            End Select
            ' The task is created but not started here; RunNextTaskInQueue starts it through its
            ' BackgroundRunnerItem.
            Dim runTask As New Task(Sub()
                                        If runAction = RunActionType.ExportTransferAlbum Then
                                            CType(baseForm.ActiveObject, FlipPages).ExportTransferAlbum(savePath, String.Empty, isFitImagesToPrint, 90)
                                        ElseIf runAction = RunActionType.CreatePdfAlbum Then
                                            CType(baseForm.ActiveObject, FlipPages).CreatePdfAlbum(savePath, quality)
                                        ElseIf runAction = RunActionType.ExportSlideShow Then
                                            CType(baseForm.ActiveObject, FlipPages).ExportSlideShowAlbum(savePath, albumHeader, albumFooter, albumHeaderAlignment, albumFooterAlignment, albumAudio, albumBackColor, albumRepeat, quality)
                                        End If
                                    End Sub)
            ' FromCurrentSynchronizationContext ties the continuation to the thread that called
            ' RunNewAction, so the form updates and the message box run there. The flags are reset
            ' before the outcome is handled. The next unstarted item is started whether this task
            ' succeeded or failed.
            runTask.ContinueWith(Sub(x)
                                     Select Case runAction
                                         Case RunActionType.ExportTransferAlbum
                                             CType(baseForm.ActiveObject, FlipPages).IsExportBackgroundRun = False
                                             CType(baseForm.ActiveObject, FlipPages).IsExportExitProgress = False
                                         Case RunActionType.CreatePdfAlbum
                                             CType(baseForm.ActiveObject, FlipPages).IsCreatePdfBackgroundRun = False
                                             CType(baseForm.ActiveObject, FlipPages).IsCreatePdfExitProgress = False
                                         Case RunActionType.ExportSlideShow
                                             CType(baseForm.ActiveObject, FlipPages).IsExportSlideShowBackgroundRun = False
                                             CType(baseForm.ActiveObject, FlipPages).IsExportSlideShowExitProgress = False
                                     End Select
                                     RunNextTaskInQueue()
                                     ' A failure on a canceled item shows no message, and its row
                                     ' keeps "Canceled". If no row is found (index -1), the error
                                     ' message is still shown, but no row is changed.
                                     If x.IsFaulted Then
                                         Dim failedIndex As Integer = GetIndex(baseForm.ActiveObject, runAction)
                                         If failedIndex < 0 OrElse Not _backgroundRunnerItemList.Item(failedIndex).IsCanceled Then
                                             If failedIndex >= 0 Then
                                                 _backgroundRunnerForm.Completed(failedIndex, "Failed")
                                                 _backgroundRunnerItemList.Item(failedIndex).IsCompleted = True
                                                 _backgroundRunnerItemList.Item(failedIndex).CompletedStatus = "Failed"
                                             End If
                                             MessageBox.Show(x.Exception.GetBaseException().Message, GetActionNameByType(runAction))
                                         End If
                                     Else
                                         ' On success, Completed looks up the row again by
                                         ' FlipPages and action, because earlier rows may have
                                         ' been removed since the task was queued and the index
                                         ' can change.
                                         Completed(CType(baseForm.ActiveObject, FlipPages), runAction)
                                     End If
                                 End Sub, TaskScheduler.FromCurrentSynchronizationContext())
            ' The row and item are added before RunNextTaskInQueue so the new item is there to be
            ' found and started.
            AddBaseForm(baseForm, runAction, runTask)
            RunNextTaskInQueue()
            ShowWindow()
        End If
    End Sub

    ''' <summary>
    ''' These names label the rows, title the error box, and serve as the key
    ''' GetBackgroundRunnerItem matches on, so each action type needs a distinct name. An unknown
    ''' type yields an empty string.
    ''' </summary>
    Private Function GetActionNameByType(runAction As RunActionType) As String
        Select Case runAction
            Case RunActionType.ExportTransferAlbum
                Return "Export"
            Case RunActionType.CreatePdfAlbum
                Return "PDF Preview"
            Case RunActionType.ExportSlideShow
                Return "Slide Show Preview"
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Queuing the same action again for the same form replaces the earlier row instead of adding a
    ''' second one.
    ''' </summary>
    Private Sub AddBaseForm(baseForm As BaseFrm, runAction As RunActionType, runTask As Task)
        Dim backgroundRunnerItem As BackgroundRunnerItem = _backgroundRunnerItemList. _
                                                                                FirstOrDefault(Function(x) x.BaseForm Is baseForm AndAlso Equals(x.ActionType, runAction))
        If backgroundRunnerItem IsNot Nothing Then
            RemoveBaseForm(backgroundRunnerItem.BaseForm, runAction)
        End If

        ' Progress handlers are attached once per FlipPages. A second subscription for another
        ' action on the same object would raise each handler twice per event. This check runs
        ' after any replaced row is removed, because that removal may have detached the handlers.
        If Not _backgroundRunnerItemList.Any(Function(x) x.BaseForm.ActiveObject Is baseForm.ActiveObject) Then
            AddHandlers(baseForm)
        End If

        ' The row label is the window title with directory and extension removed, e.g. a title of
        ' "C:\Albums\Trip.alb" gives "Trip"; a blank title is used as it is.
        Dim albumName As String = baseForm.Text
        If Not String.IsNullOrWhiteSpace(albumName) Then
            albumName = IO.Path.GetFileNameWithoutExtension(albumName)
        End If
        Dim actionName As String = GetActionNameByType(runAction)
        _backgroundRunnerForm.AddItem(albumName, actionName, 0, 0, String.Empty, False, String.Empty)
        _backgroundRunnerItemList.Add(New BackgroundRunnerItem(baseForm, albumName, actionName, runAction, runTask))
    End Sub

    ''' <summary>
    ''' Removes the row and item for this FlipPages and action. Handlers are detached only when no
    ''' item for a different action remains on the same FlipPages, since they are shared across that
    ''' object's actions.
    ''' </summary>
    Private Sub RemoveBaseForm(baseForm As BaseFrm, runAction As RunActionType)
        Dim backgroundRunnerIndex As Integer = GetIndex(CType(baseForm.ActiveObject, FlipPages), runAction)
        _backgroundRunnerForm.RemoveItem(backgroundRunnerIndex)
        If Not _backgroundRunnerItemList.Any(Function(x) x.BaseForm.ActiveObject Is baseForm.ActiveObject AndAlso Not Equals(x.ActionType, runAction)) Then
            RemoveHandlers(baseForm)
        End If

        ' When no item matched, the index is -1 and the exception from RemoveAt is swallowed.
        Try
            _backgroundRunnerItemList.RemoveAt(backgroundRunnerIndex)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AddHandlers(baseForm As BaseFrm)
        AddHandler CType(baseForm.ActiveObject, FlipPages).InitProgressEvent, AddressOf FlipPages_InitProgressEvent
        AddHandler CType(baseForm.ActiveObject, FlipPages).DoProgressEvent, AddressOf FlipPages_DoProgressEvent
        AddHandler CType(baseForm.ActiveObject, FlipPages).UpdateProgressEvent, AddressOf FlipPages_UpdateProgressEvent
    End Sub

    Private Sub RemoveHandlers(baseForm As BaseFrm)
        RemoveHandler CType(baseForm.ActiveObject, FlipPages).InitProgressEvent, AddressOf FlipPages_InitProgressEvent
        RemoveHandler CType(baseForm.ActiveObject, FlipPages).DoProgressEvent, AddressOf FlipPages_DoProgressEvent
        RemoveHandler CType(baseForm.ActiveObject, FlipPages).UpdateProgressEvent, AddressOf FlipPages_UpdateProgressEvent
    End Sub

    ''' <summary>
    ''' Returns the position of the item whose FlipPages is the sender and whose action matches, or
    ''' -1 for a sender that is not a FlipPages or has no item. The same position is the form row.
    ''' </summary>
    Private Function GetIndex(sender As Object, actionType As RunActionType) As Integer
        Dim backgroundRunnerIndex As Integer = -1
        If TypeOf sender Is FlipPages Then
            Dim backgroundRunnerItem As BackgroundRunnerItem = _backgroundRunnerItemList. _
                                                                                    FirstOrDefault(Function(x) x.BaseForm.ActiveObject Is sender AndAlso Equals(x.ActionType, actionType))
            If backgroundRunnerItem IsNot Nothing Then
                backgroundRunnerIndex = _backgroundRunnerItemList.IndexOf(backgroundRunnerItem)
            End If
        End If
        Return backgroundRunnerIndex
    End Function

    ''' <summary>
    ''' Items are matched by the label text the form row holds, not by reference, so two albums with
    ''' the same file name and action resolve to the first one. Errors during the search give
    ''' Nothing.
    ''' </summary>
    Private Function GetBackgroundRunnerItem(sender As BackgroundProcessItem) As BackgroundRunnerItem
        Dim backgroundRunnerItem As BackgroundRunnerItem = Nothing
        Try
            backgroundRunnerItem = _backgroundRunnerItemList. _
                                                FirstOrDefault(Function(x) x.AlbumName = sender.AlbumName _
                                                AndAlso x.ActionName = sender.ActionName)
        Catch ex As Exception

        End Try
        Return backgroundRunnerItem
    End Function

    ''' <summary>
    ''' After the user confirms, sets the action's exit flag on the FlipPages and marks the row and
    ''' item "Canceled" at once. The task is not waited on here. When it ends, its continuation sees
    ''' IsCanceled and leaves the status alone.
    ''' </summary>
    Private Sub Cancel(sender As Object)
        If TypeOf sender Is BackgroundProcessItem Then
            Dim backgroundRunnerItem As BackgroundRunnerItem = GetBackgroundRunnerItem(CType(sender, BackgroundProcessItem))
            If backgroundRunnerItem IsNot Nothing Then
                Dim dlgRes As DialogResult = MessageBox.Show("Are you sure you want to cancel?", "", MessageBoxButtons.YesNo)
                If dlgRes = DialogResult.Yes Then
                    Select Case backgroundRunnerItem.ActionType
                        Case RunActionType.ExportTransferAlbum
                            CType(backgroundRunnerItem.BaseForm.ActiveObject, FlipPages).IsExportExitProgress = True
                        Case RunActionType.CreatePdfAlbum
                            CType(backgroundRunnerItem.BaseForm.ActiveObject, FlipPages).IsCreatePdfExitProgress = True
                        Case RunActionType.ExportSlideShow
                            CType(backgroundRunnerItem.BaseForm.ActiveObject, FlipPages).IsExportSlideShowExitProgress = True
                    End Select
                    Dim backgroundRunnerIndex As Integer = GetIndex(CType(backgroundRunnerItem.BaseForm.ActiveObject, FlipPages), backgroundRunnerItem.ActionType)
                    If backgroundRunnerIndex >= 0 Then
                        _backgroundRunnerForm.Completed(backgroundRunnerIndex, "Canceled")
                        Try
                            _backgroundRunnerItemList.Item(backgroundRunnerIndex).IsCanceled = True
                            _backgroundRunnerItemList.Item(backgroundRunnerIndex).CompletedStatus = "Canceled"
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Skips canceled items so a job that ends after its cancel still shows "Canceled" and not
    ''' "Completed".
    ''' </summary>
    Private Sub Completed(flpPages As FlipPages, runAction As RunActionType)
        Dim backgroundRunnerIndex As Integer = GetIndex(flpPages, runAction)
        If backgroundRunnerIndex >= 0 Then
            If Not _backgroundRunnerItemList.Item(backgroundRunnerIndex).IsCanceled Then
                _backgroundRunnerForm.Completed(backgroundRunnerIndex, "Completed")
                Try
                    _backgroundRunnerItemList.Item(backgroundRunnerIndex).IsCompleted = True
                    _backgroundRunnerItemList.Item(backgroundRunnerIndex).CompletedStatus = "Completed"
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts the first item whose IsStarted is false, in list order. It is called after each add
    ''' and from every continuation, so each call starts at most one item.
    ''' </summary>
    Private Sub RunNextTaskInQueue()
        If _backgroundRunnerItemList IsNot Nothing AndAlso _backgroundRunnerItemList.Count > 0 Then
            Dim backgroundRunnerItem As BackgroundRunnerItem = _backgroundRunnerItemList.FirstOrDefault(Function(x) Not x.IsStarted)
            If backgroundRunnerItem IsNot Nothing Then
                backgroundRunnerItem.Run()
            End If
        End If
    End Sub

    Private Sub ClearCompleted()
        If _backgroundRunnerItemList IsNot Nothing AndAlso _backgroundRunnerItemList.Count > 0 Then
            ' Walks backwards because RemoveBaseForm deletes from the list; a forward loop would
            ' skip the item that slides into the removed slot.
            For i As Integer = _backgroundRunnerItemList.Count - 1 To 0 Step -1
                Dim backgroundRunnerItem As BackgroundRunnerItem = _backgroundRunnerItemList.Item(i)
                If backgroundRunnerItem.IsCompleted OrElse backgroundRunnerItem.IsCanceled Then
                    RemoveBaseForm(backgroundRunnerItem.BaseForm, backgroundRunnerItem.ActionType)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only marks the form for rebuilding. Items and running tasks stay as they are and are shown
    ''' again by the next ShowWindow.
    ''' </summary>
    Private Sub BackgroundProcessWindowClosing(sender As Object, e As CancelEventArgs)
        _wasInitialized = False
    End Sub

    ''' <summary>
    ''' Each progress handler finds the row from the sender and the action type carried by the
    ''' event. It updates the form and also the item, so a rebuilt window can replay the same state.
    ''' An event with no matching row is ignored.
    ''' </summary>
    Private Sub FlipPages_InitProgressEvent(sender As Object, totalCount As Integer, actionType As RunActionType)
        Dim backgroundRunnerIndex As Integer = GetIndex(sender, actionType)
        If backgroundRunnerIndex >= 0 Then
            Try
                _backgroundRunnerForm.InitProgress(backgroundRunnerIndex, totalCount)
            Catch ex As Exception

            End Try
            Try
                _backgroundRunnerItemList.Item(backgroundRunnerIndex).TotalCount = totalCount
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub FlipPages_DoProgressEvent(sender As Object, e As EventArgs, actionType As RunActionType)
        Dim backgroundRunnerIndex As Integer = GetIndex(sender, actionType)
        If backgroundRunnerIndex >= 0 Then
            Try
                _backgroundRunnerForm.IncrementProgress(backgroundRunnerIndex)
            Catch ex As Exception

            End Try
            Try
                _backgroundRunnerItemList.Item(backgroundRunnerIndex).IncrementProgress()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub FlipPages_UpdateProgressEvent(sender As Object, message As String, actionType As RunActionType)
        Dim backgroundRunnerIndex As Integer = GetIndex(sender, actionType)
        If backgroundRunnerIndex >= 0 Then
            Try
                ' The "Processing " prefix goes only to the form; the item stores the message
                ' without it.
                _backgroundRunnerForm.UpdateProgressMessage(backgroundRunnerIndex, "Processing " + message)
            Catch ex As Exception

            End Try
            Try
                _backgroundRunnerItemList.Item(backgroundRunnerIndex).ProgressMessage = message
            Catch ex As Exception

            End Try
        End If
    End Sub
#End Region

#Region " Enums "
    ''' <summary>
    ''' Stored with each item and passed back by the FlipPages progress events, so one FlipPages can
    ''' run several actions whose rows stay apart.
    ''' </summary>
    Public Enum RunActionType
        ExportTransferAlbum
        CreatePdfAlbum
        ExportSlideShow
    End Enum
#End Region

End Class
