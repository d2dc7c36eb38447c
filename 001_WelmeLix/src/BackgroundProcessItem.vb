''' <summary>
''' Displays one background command for an album as a row with album and action labels, a progress
''' bar, a progress message and a cancel button. The constructor stores the count and value, fills
''' the labels and bar, and only then applies the completed flag and status, whose setters decide
''' which controls show. Callers then move the bar through IncrementProgress or TotalProgressCount
''' and learn of cancellation through CancelEvent.
''' </summary>
Public Class BackgroundProcessItem

    ''' <summary>
    ''' Raised only from the cancel button click, with this item as sender; the owner decides what
    ''' cancelling does.
    ''' </summary>
    Public Event CancelEvent(ByVal sender As Object, ByVal e As EventArgs)

    Private _index As Integer
    ' the total process count
    Private _totalProgressCount As Integer
    ' the value
    Private _progressValue As Integer
    ' associated album name
    Private _albumName As String
    ' current action name
    Private _actionName As String
    Private _completedStatus As String
    Private _progressText As String
    Private _isCompleted As Boolean
    Private _isLastItem As Boolean

    ' sets whether command is completed
    Public Property IsCompleted As Boolean
        Get
            Return _isCompleted
        End Get
        Set(value As Boolean)
            _isCompleted = value
            ' Completed and in-progress views share one spot: true shows the status label and a
            ' light blue bar, false shows the progress text and cancel button with a lime green
            ' bar.
            lblCompletedStatus.Visible = _isCompleted
            lblProgressText.Visible = Not _isCompleted
            btnCancelCommand.Visible = Not _isCompleted
            prgProgress.DrawingColor = If(_isCompleted, Color.LightBlue, Color.LimeGreen)
        End Set
    End Property

    Public Property CompletedStatus As String
        Get
            Return _completedStatus
        End Get
        Set(value As String)
            _completedStatus = value
            lblCompletedStatus.Text = _completedStatus
        End Set
    End Property

    Public Property TotalProgressCount As Integer
        Get
            Return _totalProgressCount
        End Get
        Set(value As Integer)
            _totalProgressCount = value
            ' Recomputes the percentage against the new total; the stored value is kept as it is
            ' and is not clamped here.
            UpdateProgressBarValue()
        End Set
    End Property

    Public Property ProgressText As String
        Get
            Return _progressText
        End Get
        Set(value As String)
            _progressText = value
            lblProgressText.Text = _progressText
        End Set
    End Property

    Public Property IsLastItem As Boolean
        Get
            Return _isLastItem
        End Get
        Set(value As Boolean)
            _isLastItem = value
            pnlSeparator.Visible = Not _isLastItem
        End Set
    End Property

    Public ReadOnly Property AlbumName As String
        Get
            Return _albumName
        End Get
    End Property

    Public ReadOnly Property ActionName As String
        Get
            Return _actionName
        End Get
    End Property

    Public Sub New(ByVal index As Integer, ByVal albumName As String, ByVal actionName As String, ByVal totalCount As Integer, ByVal progressValue As Integer, ByVal progressMessage As String, ByVal isCompleted As Boolean, ByVal completedStatus As String)

        InitializeComponent()

        _index = index
        _albumName = albumName
        _actionName = actionName
        _totalProgressCount = totalCount
        _progressValue = progressValue
        ' Assigned through the property so the label text is set too.
        ProgressText = progressMessage

        ' initialize controls
        InitControls()

        UpdateProgressBarValue()

        ' if command is completed
        Me.IsCompleted = isCompleted
        Me.CompletedStatus = completedStatus

    End Sub

    ' control initialization
    Private Sub InitControls()
        lblAlbumName.Text = _albumName
        lblActionName.Text = _actionName
        ' place lblCompletedStatus at lblProgressText location
        lblCompletedStatus.Left = lblProgressText.Left
    End Sub

    Private Sub InitProgressVisibleTimer()
        ' One-shot delay: the first tick after 3000 ms stops the timer and shows the progress bar.
        Dim t As New System.Windows.Forms.Timer() With {
            .Interval = 3000
        }
        AddHandler t.Tick, Sub(o, e)
                               t.[Stop]()
                               prgProgress.Visible = True
                           End Sub
        t.Start()
    End Sub

    Public Sub IncrementProgress()
        ' Clamped so calls past the end hold at 100 percent: with a total of 4 and a value of 4,
        ' another call gives 5, which is set back to 4.
        _progressValue += 1
        If _progressValue > _totalProgressCount Then
            _progressValue = _totalProgressCount
        End If

        UpdateProgressBarValue()
    End Sub

    Private Sub UpdateProgressBarValue()
        ' update value
        prgProgress.Value = If(_totalProgressCount > 0, CInt(100 * (_progressValue / _totalProgressCount)), 0)
    End Sub

    Private Sub btnCancelCommand_Click(sender As Object, e As EventArgs) Handles btnCancelCommand.Click
        RaiseEvent CancelEvent(Me, New EventArgs())
    End Sub
End Class
