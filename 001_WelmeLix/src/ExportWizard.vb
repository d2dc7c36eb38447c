' Runs a two-step export dialog. When first shown, it passes its progress and log controls to the
' object given to the constructor for a check of the album data, and the result decides whether
' Next is enabled. The second step collects a destination folder and a transfer name. Options are
' read from the registry on Load and written back only on Finish. CheckControl rebuilds the
' panels, the buttons and the Next tag from index, and btnNext_Click relies on that tag. Option
' Compare Text makes the string comparisons below case-insensitive.
Option Compare Text
Imports System.IO
Public Class ExportWizard
    Public Property TransferName As String
    Public Property TransferLocation As String
    Public Property TransferOrder As Hashtable = Nothing
    Public Property Range As String
    Public Property IsEpan As Boolean
    Public Property IsRunInBackground As Boolean
    Public Property IsFitImagesToPrint As Boolean
    ''' <summary>
    ''' Typed as Object, so CheckAlbumData is resolved late-bound at run time.
    ''' </summary>
    Dim fp As Object = Nothing
    Public Sub New(ByVal _fp As Object)
        InitializeComponent()
        TranslateAllComponents(Me, Nothing)
        fp = _fp
    End Sub
    Private Sub ExportWizard_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        btnNext.Enabled = False
        ' Load has already run CheckControl, which disabled Next at index 0, so the Boolean result
        ' of this check alone decides whether the user can continue.
        btnNext.Enabled = fp.CheckAlbumData(prgLogProgress, lvwLogError, lvwLogWarning, lblTotalFiles)
        ' The save button is shown only when at least one error or warning was logged.
        btnSaveError.Visible = lvwLogError.Items.Count > 0 OrElse lvwLogWarning.Items.Count > 0
    End Sub

    Private Sub ExportWizard_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        btnNext.Tag = ""
        txtTransferName.Text = TransferName
        txtTransferBrowse.Text = GetSetting("CalvezaPro", "Config", "TransferLocation", "")
        ' A missing key returns an empty string, so this option is off unless "True" was stored.
        IsEpan = GetSetting("CalvezaPro", "Config", "IsEpan", "") = "True"
        rbnEpan.Checked = IsEpan
        IsRunInBackground = GetSetting("CalvezaPro", "Config", "IsRunInBackground", "") = "True"
        chbRunInBackground.Checked = IsRunInBackground
        ' This option is on by default: only a stored "False" turns it off.
        IsFitImagesToPrint = GetSetting("CalvezaPro", "Config", "IsFitImagesToPrint", "") <> "False"
        rbFitImagesToPrint.Checked = IsFitImagesToPrint
        rbFitImagesForBackup.Checked = Not IsFitImagesToPrint
        index = 0
        CheckControl()
    End Sub
    Private Sub ExportWizardKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, txtTransferBrowse.KeyDown, txtTransferName.KeyDown, lvwLogError.KeyDown, lvwLogWarning.KeyDown
        ' Enter works as Next only while the button is enabled; Ctrl+Shift+Alt+R calls the handler
        ' without that check.
        If e.KeyCode = Keys.Return AndAlso btnNext.Enabled Then
            btnNext_Click(sender, e)
        ElseIf e.Control AndAlso e.Shift AndAlso e.Alt AndAlso e.KeyCode = Keys.R Then
            btnNext_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' 0 shows the initialize panel, 1 shows the transfer step, and 2 is reached after Finish.
    ''' </summary>
    Dim index As Integer
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        index -= 1
        CheckControl()
    End Sub
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        ' The "End" tag is set by CheckControl only at index 1. Answering No returns early and
        ' leaves the dialog on that step.
        If btnNext.Tag = "End" Then
            If Directory.Exists(txtTransferBrowse.Text & "\" & txtTransferName.Text) Then
                If MsgBox(TRE("This folder already contains a folder named") & " '" & txtTransferName.Text & "'" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & TRE("Would you like to replace the existing folder?"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Photo Room designer") = MsgBoxResult.No Then
                    Return
                End If
            End If
            TransferLocation = txtTransferBrowse.Text
            ' For example, "D:\Export" becomes "D:\Export\".
            If Not TransferLocation.EndsWith("\") Then TransferLocation &= "\"
            Range = ""
            SaveSettings()
            ' Setting DialogResult closes a modal dialog. Index still advances to 2, which hides
            ' both panels.
            DialogResult = Windows.Forms.DialogResult.OK
        End If
        index += 1
        CheckControl()
    End Sub
    Private Sub CheckControl()
        ' Back is enabled only when index is greater than 1.
        btnBack.Enabled = index > 1
        ' On step 1, Next needs an existing folder and a name that is not blank.
        btnNext.Enabled = index = 1 AndAlso Directory.Exists(txtTransferBrowse.Text) AndAlso txtTransferName.Text.Trim.Length > 0
        pnlInitialize.Visible = index = 0
        pnlTransferStep1.Visible = index = 1
        btnNext.Text = TRE("Next>")
        btnNext.Tag = ""
        If index = 1 Then
            btnNext.Text = TRE("Finish")
            btnNext.Tag = "End"
        End If
    End Sub
    Private Sub SaveSettings()
        SaveSetting("CalvezaPro", "Config", "TransferLocation", TransferLocation)
        ' Booleans are stored as "True" or "False", which the comparisons in Load read back.
        SaveSetting("CalvezaPro", "Config", "IsEpan", IsEpan)
        SaveSetting("CalvezaPro", "Config", "IsRunInBackground", IsRunInBackground)
        SaveSetting("CalvezaPro", "Config", "IsFitImagesToPrint", IsFitImagesToPrint)
    End Sub
    Private Sub txtTransferName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTransferName.TextChanged
        ' The property holds the trimmed name, while the folder check in btnNext_Click uses the
        ' raw text.
        TransferName = txtTransferName.Text.Trim
        CheckControl()
    End Sub

    Private Sub txtBrowse_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTransferBrowse.TextChanged
        CheckControl()
    End Sub

    Private Sub btnTransferBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTransferBrowse.Click
        FBD.SelectedPath = txtTransferBrowse.Text
        If FBD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' An empty selection leaves the current path unchanged.
            If FBD.SelectedPath = "" Then Return
            txtTransferBrowse.Text = FBD.SelectedPath
        End If
        CheckControl()
    End Sub
    Private Sub btnSaveError_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveError.Click
        SFD.Filter = "Text File|*.txt"
        SFD.Title = TRE("Save...")
        If SFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Opens the file with False, so it is overwritten rather than appended, and writes it
            ' as UTF-16 text. Errors are written first, then warnings, one item per line.
            Dim tw As New StreamWriter(SFD.FileName, False, System.Text.Encoding.Unicode)
            Dim i As Integer
            For i = 0 To lvwLogError.Items.Count - 1
                tw.WriteLine(lvwLogError.Items(i))
            Next
            For i = 0 To lvwLogWarning.Items.Count - 1
                tw.WriteLine(lvwLogWarning.Items(i))
            Next
            tw.Close()
        End If
    End Sub
    Private Sub rbnEpan_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnEpan.CheckedChanged
        IsEpan = rbnEpan.Checked
    End Sub
    Private Sub chbRunInBackground_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chbRunInBackground.CheckedChanged
        IsRunInBackground = chbRunInBackground.Checked
    End Sub
    ''' <summary>
    ''' Both radio buttons share this handler. Reading rbFitImagesToPrint gives the right value
    ''' whichever button raised the event.
    ''' </summary>
    Private Sub rbFitImagesForBackup_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbFitImagesToPrint.CheckedChanged, rbFitImagesForBackup.CheckedChanged
        IsFitImagesToPrint = rbFitImagesToPrint.Checked
    End Sub
End Class
