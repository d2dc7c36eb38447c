Public Class RotateDlg
    Private path As String = ""

    Public Sub New(ByVal _path As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        path = _path
        iliMain.NotTools()
    End Sub

    Private Sub RotateDlg_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Loading in Shown lets the window appear before the images fill in.
        iliMain.AddFromFiles(path, False, 100)
    End Sub
End Class
