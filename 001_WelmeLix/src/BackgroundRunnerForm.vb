''' <summary>
''' Shows a list of background jobs, one BackgroundProcessItem per job, and lets callers drive each
''' job's progress and completion by its position in that list. The private list and the panel's
''' controls are kept in step: AddItem appends to both, while RemoveItem removes from both and
''' disposes the item. A cancel request from any item is re-raised as this form's CancelEvent. The
''' clear-completed link only raises ClearCompletedEvent and leaves the actual removal to the
''' listener. The link is visible whenever at least one item is completed.
''' </summary>
Public Class BackgroundRunnerForm
    Public Event CancelEvent(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ClearCompletedEvent(ByVal sender As Object, ByVal e As System.EventArgs)

    Private _backgroundProcessCollection As List(Of BackgroundProcessItem)

    Public Sub New()
        InitializeComponent()
        _backgroundProcessCollection = New List(Of BackgroundProcessItem)
    End Sub

    Public Sub AddItem(ByVal albumName As String, ByVal actionName As String, ByVal totalCount As Integer, ByVal progressValue As Integer, ByVal progressMessage As String, ByVal isCompleted As Boolean, ByVal completedStatus As String)

        ' Only the newest item carries IsLastItem, so the previous tail loses the flag before the
        ' new item is appended and flagged.
        If _backgroundProcessCollection.Count > 0 Then
            _backgroundProcessCollection.LastOrDefault().IsLastItem = False
        End If

        ' The item gets its list position at creation; with three items already present it is
        ' built with the number 3.
        Dim backgroundProcessItem As New BackgroundProcessItem(_backgroundProcessCollection.Count, albumName, actionName, totalCount, progressValue, progressMessage, isCompleted, completedStatus)
        backgroundProcessItem.Width = pnlBackgroundProcessCollection.Width - 20
        _backgroundProcessCollection.Add(backgroundProcessItem)

        ' The lambda passes on the item's own sender, so a CancelEvent handler can tell which item
        ' asked to cancel.
        AddHandler backgroundProcessItem.CancelEvent, Sub(sender, e) RaiseEvent CancelEvent(sender, e)


        backgroundProcessItem.Parent = pnlBackgroundProcessCollection
        Me.ActiveControl = backgroundProcessItem
        pnlBackgroundProcessCollection.Controls.Add(backgroundProcessItem)
        backgroundProcessItem.IsLastItem = True

        UpdateLinkClearCompletedVisible()

    End Sub

    Public Sub RemoveItem(ByVal index As Integer)
        If _backgroundProcessCollection IsNot Nothing AndAlso _backgroundProcessCollection.Count > index Then
            Dim backgroundProcessItem As BackgroundProcessItem = _backgroundProcessCollection(index)
            pnlBackgroundProcessCollection.Controls.Remove(backgroundProcessItem)
            ' Indices are list positions, so a removal shifts every later item down by one. After
            ' removing index 0 of three items, the former index 2 is reached with index 1.
            _backgroundProcessCollection.RemoveAt(index)
            backgroundProcessItem.Dispose()
            UpdateLinkClearCompletedVisible()
        End If
    End Sub

    Public Sub Completed(ByVal index As Integer, ByVal completedStatus As String)
        ' An index at or beyond Count is ignored without error, just as in the other index-based
        ' methods.
        If _backgroundProcessCollection IsNot Nothing AndAlso _backgroundProcessCollection.Count > index Then
            _backgroundProcessCollection(index).IsCompleted = True
            _backgroundProcessCollection(index).CompletedStatus = completedStatus
        End If
        ' Runs even when the index was ignored, so the link always reflects the current list.
        UpdateLinkClearCompletedVisible()

    End Sub

    Public Sub InitProgress(ByVal index As Integer, ByVal total As Integer)
        If _backgroundProcessCollection IsNot Nothing AndAlso _backgroundProcessCollection.Count > index Then
            _backgroundProcessCollection(index).TotalProgressCount = total
        End If
    End Sub

    Public Sub IncrementProgress(ByVal index As Integer)
        If _backgroundProcessCollection IsNot Nothing AndAlso _backgroundProcessCollection.Count > index Then
            _backgroundProcessCollection(index).IncrementProgress()
        End If
    End Sub

    Public Sub UpdateProgressMessage(ByVal index As Integer, ByVal message As String)
        If _backgroundProcessCollection IsNot Nothing AndAlso _backgroundProcessCollection.Count > index Then
            _backgroundProcessCollection(index).ProgressText = message
        End If
    End Sub

    Private Sub linkClearCompleted_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkClearCompleted.LinkClicked
        RaiseEvent ClearCompletedEvent(Me, New EventArgs)
    End Sub

    Private Sub UpdateLinkClearCompletedVisible()

        ' False for an empty list; otherwise true as soon as any item is completed.
        linkClearCompleted.Visible = If(_backgroundProcessCollection IsNot Nothing AndAlso _backgroundProcessCollection.Count > 0, _backgroundProcessCollection.Any(Function(x) x.IsCompleted), False)

    End Sub
End Class
