''' <summary>
''' One job of the BackgroundRunner queue: the album form it works on, its task and its progress.
''' BackgroundProcessItem is the row that shows it.
''' </summary>
Public Class BackgroundRunnerItem
    Private ReadOnly _runTask As Task

    Public ReadOnly Property BaseForm As BaseFrm
    Public ReadOnly Property AlbumName As String
    Public ReadOnly Property ActionName As String
    Public ReadOnly Property ActionType As BackgroundRunner.RunActionType
    Public Property IsStarted As Boolean
    Public Property IsCanceled As Boolean
    Public Property IsCompleted As Boolean
    Public Property CompletedStatus As String = String.Empty
    Public Property ProgressMessage As String = String.Empty
    Public Property TotalCount As Integer
    Public Property ProgressValue As Integer

    Public Sub New(ByVal baseForm As BaseFrm, ByVal albumName As String, ByVal actionName As String, ByVal actionType As BackgroundRunner.RunActionType, ByVal runTask As Task)
        Me.BaseForm = baseForm
        Me.AlbumName = albumName
        Me.ActionName = actionName
        Me.ActionType = actionType
        _runTask = runTask
    End Sub

    ''' <summary>
    ''' Starts the job's task once.
    ''' </summary>
    Public Sub Run()
        If IsStarted Then Return
        IsStarted = True
        _runTask.Start()
    End Sub

    Public Sub IncrementProgress()
        ProgressValue += 1
    End Sub
End Class
