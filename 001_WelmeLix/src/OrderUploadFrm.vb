' Runs an order upload behind a progress form. Once the form is shown, it waits one second,
' exports the current album into a fresh temporary folder, and then runs OrderUpload.UploadOrder
' on a BackgroundWorker. Progress events raised by OrderUpload become worker progress reports,
' which drive the progress bar. The completion handler shows a success or failure message and sets
' DialogResult to OK or Cancel. The fields _tempUploadDirPath and _uploadResult carry data between
' the UI thread and the worker.
Imports System.IO
Imports System.Threading.Tasks

Public Class OrderUploadFrm
    Private _backWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Only the worker sets this. It is reset to False before each run, so a run that throws inside
    ''' UploadOrder still reads as a failure.
    ''' </summary>
    Private _uploadResult As Boolean
    Private _tempUploadDirPath As String
    ''' <summary>
    ''' OrderUpload must be assigned before the form is shown; without it StartUploading shows the
    ''' failure message. FlipPages is used for the album export.
    ''' </summary>
    Public Property OrderUpload As Order.OrderUpload
    Public Property FlipPages As FlipPages

    Public Sub New()
        InitializeComponent()
        InitBackgroundWorker()
    End Sub

    Private Sub InitBackgroundWorker()
        _backWorker = New System.ComponentModel.BackgroundWorker
        ' Needed for ReportProgress, which otherwise throws InvalidOperationException when
        ' UpdateProgressValueEvent calls it.
        _backWorker.WorkerReportsProgress = True
        AddHandler _backWorker.DoWork, AddressOf BackgroundWorkerDoWorkEventHandler
        ' ProgressChanged is raised on the thread that started the worker, here the UI thread, so
        ' the bar can be set directly.
        AddHandler _backWorker.ProgressChanged, Sub(o, e)
                                                    prgUploadProgress.Value = e.ProgressPercentage
                                                End Sub
        AddHandler _backWorker.RunWorkerCompleted, AddressOf BackgroundWorkerCompletedEventHandler
    End Sub

    Private Sub OrderUploadFrm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        InitOrderUpload()
        StartUploading()
    End Sub

    Private Sub InitOrderUpload()
        If OrderUpload IsNot Nothing Then
            ' Removing first keeps this form subscribed at most once, even if the handler was
            ' already attached.
            RemoveHandler OrderUpload.UpdateProgressValueEvent, AddressOf UpdateProgressValueEvent
            AddHandler OrderUpload.UpdateProgressValueEvent, AddressOf UpdateProgressValueEvent
        End If
    End Sub

    Private Sub UpdateProgressValueEvent(sender As Object, e As EventArgs)
        ' ProgressValue is scaled to a percentage, so 0.42 is reported as 42. ReportProgress
        ' passes it to the UI thread whichever thread raised the event.
        _backWorker.ReportProgress(OrderUpload.ProgressValue * 100)
    End Sub

    Private Sub StartUploading()
        prgUploadProgress.Value = 0
        pnlWaiting.Visible = True
        _uploadResult = False
        ' The one-second pause runs on the thread pool. The continuation is scheduled on the UI
        ' synchronization context, so it can touch controls and start the worker from the UI
        ' thread.
        Task.Factory.StartNew(Sub() Threading.Thread.Sleep(TimeSpan.FromSeconds(1))).ContinueWith(Sub(t)
                                                                                                      _tempUploadDirPath = CreateTempUploadDir()
                                                                                                      If Not String.IsNullOrWhiteSpace(_tempUploadDirPath) AndAlso OrderUpload IsNot Nothing Then
                                                                                                          _backWorker.RunWorkerAsync()
                                                                                                      Else
                                                                                                          pnlWaiting.Visible = False
                                                                                                          MessageBox.Show("Order uploading has failed", "Upload failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                                                                          Me.DialogResult = Windows.Forms.DialogResult.Cancel
                                                                                                      End If
                                                                                                  End Sub, Threading.Tasks.TaskScheduler.FromCurrentSynchronizationContext)
    End Sub

    ''' <summary>
    ''' Returns the export folder path, or an empty string after any exception, which StartUploading
    ''' treats as failure.
    ''' </summary>
    Private Function CreateTempUploadDir() As String
        Dim tempDirPath As String = String.Empty
        Try
            Dim path = IO.Path.Combine(CommonUtil.GetSaveAppDir(), "TempUploadDir")
            ' Deleting recursively first means files left by an earlier upload never mix with the
            ' new export.
            If Directory.Exists(path) Then Directory.Delete(path, True)
            Directory.CreateDirectory(path)
            Dim name = MainDataManager.AlbumMainProperty.Name
            If String.IsNullOrWhiteSpace(name) Then name = "NewAlbum"
            Me.FlipPages.ExportTransferAlbum(IO.Path.Combine(path, name & ".epan"), String.Empty, False, 90)
            ' The returned path is the folder named after the album, not the .epan file just
            ' written. For album "Trip" the export goes to TempUploadDir\Trip.epan and
            ' TempUploadDir\Trip is returned.
            tempDirPath = IO.Path.Combine(path, name)
        Catch ex As Exception

        End Try
        Return tempDirPath
    End Function

    Private Sub BackgroundWorkerDoWorkEventHandler(o As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on a pool thread, so nothing reached from here may touch controls.
        _uploadResult = OrderUpload.UploadOrder(_tempUploadDirPath)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends, including when DoWork threw. e.Error is not
    ''' inspected; only _uploadResult decides the message.
    ''' </summary>
    Private Sub BackgroundWorkerCompletedEventHandler(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        pnlWaiting.Visible = False
        If _uploadResult Then
            MessageBox.Show("Order uploading was successfully done", "Upload succeeded", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Order uploading has failed", "Upload failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

End Class
