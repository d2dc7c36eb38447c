' A version dialog that checks for a newer installer on a background worker, then shows either an
' OK button or a Yes/No prompt offering to update. CheckForUpdate resets the form through
' ClearFields, runs SetupUpdater.CheckUpdate off the UI thread with a per-user folder built from
' the publisher and product names, and its completion handler sets the flags that btnYes_Click
' reads later. Choosing Yes runs BeginUpdate, which passes the same folder to SetupUpdater.Update
' and exits the application. Controls are re-centred whenever the label texts change or the form
' loads or resizes.
Imports System.ComponentModel
Imports System.IO

Public Class AppVersionUpdaterDialog
    Private _isVisible As Boolean
    Private _isChecking As Boolean
    Private _isUpdating As Boolean
    Private _isShowYesNo As Boolean
    ''' <summary>
    ''' These two flags choose what btnYes_Click does; ClearFields resets both, and while both are
    ''' False a click on Yes has no effect.
    ''' </summary>
    Private _isYesToUpdate As Boolean
    Private _isYesToRestart As Boolean
    Private _progressPercentage As Integer

    Public Property PublisherName As String
    Public Property ProductName As String

    Private Property TitleText As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    Private Property InfoText As String
        Get
            Return Me.lblInfoText.Text
        End Get
        Set(value As String)
            ' The label width feeds the centring in RelocateControls, so the layout is redone
            ' after each text change.
            Me.lblInfoText.Text = value
            RelocateControls()
        End Set
    End Property

    Private Property AskText As String
        Get
            Return Me.lblAskText.Text
        End Get
        Set(value As String)
            Me.lblAskText.Text = value
            RelocateControls()
        End Set
    End Property

    Private Property IsShowYesNo() As Boolean
        Get
            Return _isShowYesNo
        End Get
        Set(value As Boolean)
            _isShowYesNo = value
            ' Exactly one of the Yes/No and OK panels is visible at a time.
            pnlYesNo.Visible = value
            pnlOK.Visible = Not value
        End Set
    End Property

    Private Property IsUpdating As Boolean
        Get
            Return _isUpdating
        End Get
        Set(value As Boolean)
            _isUpdating = value
            pnlProgress.Visible = _isUpdating
            pnlInfo.Visible = Not _isUpdating
        End Set
    End Property

    Public Property ProgressPercentage As Integer
        Get
            Return _progressPercentage
        End Get
        Set(value As Integer)
            _progressPercentage = value
            ' ProgressBar.Value throws if the value lies outside the bar's Minimum to Maximum
            ' range, so callers must stay within it.
            progressBarUpdating.Value = _progressPercentage
            lblRecent.Text = _progressPercentage.ToString()
        End Set
    End Property

    Sub New(productName As String, publisherName As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.PublisherName = publisherName
        ' Both names must be set before CheckForUpdate, because GetLocalApplicationDataDirectory
        ' combines them into the folder path.
        Me.ProductName = productName

        ClearFields()
        CheckForUpdate()
        ' The handlers are attached after the check starts, so any text set before Load is centred
        ' once the form loads.
        AddHandler Me.Resize, AddressOf RelocateControls
        AddHandler Me.Load, AddressOf RelocateControls
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        ' _isYesToUpdate takes priority if both flags are set.
        If _isYesToUpdate Then
            BeginUpdate()
        ElseIf _isYesToRestart Then
            IsUpdating = False
            Application.Restart()
            ' Restart queues a new instance, and Exit then closes this one.
            Application.Exit()
        End If
    End Sub

    Private Sub btnNo_Click(sender As Object, e As EventArgs) Handles btnNo.Click
        Me.Close()
    End Sub

    Public Sub CheckForUpdate()
        ClearFields()
        Me.InfoText = "Checking for updates. This may take several minutes." + Environment.NewLine + "Meanwhile you can close the window and continue working."

        ' While SetupUpdater reports that a check is running, no second worker starts and the
        ' dialog shows only the checking message.
        If Not SetupUpdater.IsChecking Then
            Dim localAppDataPath = GetLocalApplicationDataDirectory()

            Dim bw As New BackgroundWorker
            Dim isForced = False
            AddHandler bw.DoWork, Sub(o As Object, e As DoWorkEventArgs) SetupUpdater.CheckUpdate(localAppDataPath, isForced)
            AddHandler bw.RunWorkerCompleted, Sub()
                                                  If SetupUpdater.IsNewVersionAvailable Then
                                                      IsShowYesNo = True
                                                      _isYesToUpdate = True
                                                      TitleText = "A new version is available"
                                                      InfoText = ProductName + " " + SetupUpdater.MsiVersion + " is available (you have " + Application.ProductVersion.ToString() + ")"
                                                      AskText = "Update the application now?"
                                                      ' If the user closed the dialog or it was never
                                                      ' shown, the completion handler opens it modally so
                                                      ' the offer still appears.
                                                      If Not Me.Visible Then
                                                          Me.ShowDialog()
                                                      End If
                                                  Else
                                                      ' A check that neither found a new version nor
                                                      ' confirmed the current one is reported as a
                                                      ' retrieval failure.
                                                      InfoText = If(SetupUpdater.IsUpToDate, "The application is up to date", "Could not retrieve new version")
                                                  End If
                                              End Sub
            bw.RunWorkerAsync()
        End If
    End Sub

    Private Sub BeginUpdate()
        IsUpdating = True

        If SetupUpdater.IsNewVersionAvailable Then
            ' IsUpdating has just hidden the info panel, so hiding the progress panel leaves both
            ' hidden until Update returns and the application exits.
            pnlProgress.Visible = False
            Dim localAppDataPath = GetLocalApplicationDataDirectory()
            SetupUpdater.Update(localAppDataPath)
            Application.Exit()
        End If
    End Sub

    Private Sub RelocateControls()
        pnlInfo.Width = Me.Width
        pnlInfo.Left = 0
        ' With the form 401 wide and the label 120 wide, (401-120)/2 = 140.5, which CInt rounds to
        ' the even 140.
        lblInfoText.Left = CInt((Me.Width - lblInfoText.Width) / 2)
        lblAskText.Left = CInt((Me.Width - lblAskText.Width) / 2)
        pnlProgress.Left = CInt((Me.Width - pnlProgress.Width) / 2)
        pnlOK.Left = CInt((Me.Width - pnlOK.Width) / 2)
        pnlYesNo.Left = CInt((Me.Width - pnlYesNo.Width) / 2)
    End Sub

    Private Sub ClearFields()
        Me.Text = "Version " + Application.ProductVersion.ToString()
        Me.IsUpdating = False
        Me.IsShowYesNo = False
        _isYesToUpdate = False
        _isYesToRestart = False
        Me.InfoText = String.Empty
        Me.AskText = String.Empty
    End Sub

    Private Function GetLocalApplicationDataDirectory() As String
        ' Gives LocalApplicationData\PublisherName\ProductName.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), Path.Combine(Me.PublisherName, Me.ProductName))
    End Function
End Class
