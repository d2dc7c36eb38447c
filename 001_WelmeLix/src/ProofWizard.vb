' Runs a three-step export dialog. It first checks the album data, then lets the user choose a
' slide-show executable or a PDF, then collects the options for that output and leaves them in
' public fields when it closes with OK. The step counter index drives CheckControl, which each
' navigation and input handler calls to show the matching panel, enable Back and Next, and mark
' the last step with the "End" tag. btnNext_Click reads that tag to copy control values into the
' album fields and SavePath. The run-in-background flag and the quality index persist between
' sessions through the VB settings store: SaveSettings writes them and Wizard_Load reads them.
' Option Compare Text makes the string = tests here ignore case, including the "End" tag and the
' stored "True".
Option Compare Text

Imports System.IO
Imports System.Drawing.Imaging

Public Class ProofWizard
    ''' <summary>
    ''' Export kind: 1 for the slide show, 4 for the PDF. Wizard_Load starts it at 4, and the two
    ''' radio handlers switch it.
    ''' </summary>
    Public albumExport As Integer
    ''' <summary>
    ''' Output folder. It gets a trailing backslash before the dialog returns OK, and it is set to
    ''' the temp folder unless the directory option is chosen.
    ''' </summary>
    Public transferLocation As String
    Public range As String = ""
    ''' <summary>
    ''' Mirrors cmbQuality.SelectedIndex; Quality_Changed keeps it updated.
    ''' </summary>
    Public quality As Integer = 0
    Public albumHeader As String
    Public albumFooter As String
    Public albumHeaderAlignment As String
    Public albumFooterAlignment As String
    Public albumAudio As String
    Public albumBackColor As Integer
    Public albumRepeat As Boolean
    Public Property SavePath() As String
    Public Property IsRunInBackground() As Boolean
    ''' <summary>
    ''' Late-bound, so CheckAlbumData and FileName are resolved at run time, and an object without
    ''' them throws at that point.
    ''' </summary>
    Dim fp As Object = Nothing

#Region "Variable"
    ''' <summary>
    ''' Current wizard step: 0 shows the check results, 1 the choice of output, 2 the settings for
    ''' that output.
    ''' </summary>
    Dim index As Integer
#End Region

#Region "Load"

    Public Sub New(_fp As Object)
        InitializeComponent()
        TranslateAllComponents(Me, Nothing)
        fp = _fp

        ' Wired here, before Load sets cmbQuality, so those assignments already refresh
        ' txtScaleCoef.
        AddHandler cmbQuality.SelectedIndexChanged, AddressOf Quality_Changed
        ' Lets through only control keys such as backspace, digits, and a dot when the text holds
        ' none yet. For example, with "1.7" a second "." is dropped.
        AddHandler txtScaleCoef.KeyPress, Sub(o As Object, e As KeyPressEventArgs)
                                              If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not (e.KeyChar = "."c) Then e.Handled = True
                                              If e.KeyChar = "."c AndAlso TryCast(o, TextBox).Text.IndexOf("."c) > -1 Then e.Handled = True
                                          End Sub
    End Sub

    Private Sub Quality_Changed(o As Object, e As EventArgs)
        ' Maps the preset to a scale factor: 0 gives 3, 1 gives 1.7, 2 gives 1. Any other index
        ' leaves the text as it was.
        quality = cmbQuality.SelectedIndex
        If quality = 0 Then
            txtScaleCoef.Text = 3
        ElseIf quality = 1 Then
            txtScaleCoef.Text = 1.7
        ElseIf quality = 2 Then
            txtScaleCoef.Text = 1
        End If
    End Sub

    Private Sub Wizard_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Next stays off while CheckAlbumData fills the progress bar and the error and warning
        ' lists, then takes its result. The new Label is never added to the form, so anything
        ' written to it is not seen.
        btnNext.Enabled = False
        btnNext.Enabled = fp.CheckAlbumData(prgLogProgress, lvwLogError, lvwLogWarning, New Label())
        ' Saving the error log is offered only when the check logged at least one error.
        btnSaveError.Visible = (lvwLogError.Items.Count > 0)
    End Sub

    Private Sub Wizard_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        btnNext.Tag = ""
        index = 0
        albumExport = 4
        cmbHeaderAlignment.SelectedIndex = 1
        cmbFooterAlignment.SelectedIndex = 1
        ' Default preset 2 (factor 1), replaced below by the stored index if there is one.
        cmbQuality.SelectedIndex = 2
        cmbSmoothingMode.SelectedIndex = 0

        IsRunInBackground = (GetSetting("CalvezaPro", "Config", "IsRunInBackground", "") = "True")
        chbRunInBackground.Checked = IsRunInBackground
        ' The stored value is "" on first run, which fails to convert to Integer, and a stored
        ' index may be out of range. In either case the default stays.
        Try
            cmbQuality.SelectedIndex = GetSetting("CalvezaPro", "Config", "QualitySelectedIndex", "")
        Catch ex As Exception
        End Try
        CheckControl()
    End Sub

#End Region

    Private Sub WizardKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown, rdbSlide.KeyDown,
            txtHeader.KeyDown, cmbHeaderAlignment.KeyDown, txtFooter.KeyDown, cmbFooterAlignment.KeyDown,
            txtSlideShowBrowse.KeyDown, rdbPdf.KeyDown, chkRepeat.KeyDown, txtContactBrowse.KeyDown, txtAudioFile.KeyDown,
            lvwLogError.KeyDown, lvwLogWarning.KeyDown

        ' Enter acts as Next from any of these controls, but only while Next is enabled, so it
        ' cannot pass a step that CheckControl has locked.
        If e.KeyCode = Keys.Enter AndAlso btnNext.Enabled Then
            btnNext_Click(sender, e)
        End If
    End Sub

#Region "Button Click"

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        index -= 1
        CheckControl()
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        ' Stops any preview started with Play. Closing an alias that is not open does nothing
        ' harmful.
        ' Under Mono there is no winmm, and the call throws; as in playMusic, that is ignored.
        Try
            mciSendString("close song", 0, 0, 0)
        Catch ex As Exception
        End Try
        ' Slide show only: copies header, footer, alignment, audio, colour and repeat into the
        ' public fields. The alignment index picks a code: left (0) gives "16", centre (1) gives
        ' "32", right (2) gives "64".
        If btnNext.Tag = "End" AndAlso albumExport = 1 Then
            Dim sQua() As String = {"16", "32", "64"}
            albumHeader = txtHeader.Text
            albumFooter = txtFooter.Text
            albumHeaderAlignment = sQua(cmbHeaderAlignment.SelectedIndex)
            albumFooterAlignment = sQua(cmbFooterAlignment.SelectedIndex)
            albumAudio = txtAudioFile.Text
            albumBackColor = btnColor.BackColor.ToArgb
            albumRepeat = chkRepeat.Checked
            transferLocation = txtSlideShowBrowse.Text
            If Not transferLocation.EndsWith("\") Then transferLocation &= "\"

            ' A missing audio file clears albumAudio. An existing one is copied to Audio0 in the
            ' temp folder, overwriting any earlier copy.
            If IO.File.Exists(albumAudio) Then
                File.Copy(albumAudio, IO.Path.GetTempPath & "\Audio0", True)
            Else
                albumAudio = ""
            End If
            SaveSettings()
        End If
        If (btnNext.Tag = "End" AndAlso (albumExport = 4 OrElse albumExport = 1)) Then
            ' Without a save path the step does not advance and the dialog stays open.
            If String.IsNullOrWhiteSpace(txtSaveBrowse.Text) Then
                If rdbPdf.Checked Then
                    MessageBox.Show("Choose the path to save the PDF file")
                Else
                    MessageBox.Show("Choose the path to save the result")
                End If
                Exit Sub
            End If
            If Not transferLocation.EndsWith("\") Then transferLocation &= "\"
            ' The PDF takes its background from the contact colour button rather than btnColor.
            If albumExport = 4 Then albumBackColor = btnContactColor.BackColor.ToArgb

            SavePath = txtSaveBrowse.Text
            SaveSettings()
            ' Setting DialogResult closes the modal dialog, but the step increment below still
            ' runs before it does.
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If

        index += 1
        CheckControl()
    End Sub

    Private Sub CheckControl()
        ' Back is off on steps 0 and 1, so the check page cannot be revisited.
        btnBack.Enabled = (index > 1)
        ' Next is on at step 0, and at step 1 once a kind is chosen. Otherwise it is on only when
        ' the folder for the chosen kind exists; for example, PDF with transferLocation set to an
        ' existing temp folder enables it.
        btnNext.Enabled = (index = 0 OrElse
                           (index = 1 AndAlso albumExport > 0) OrElse
                           (albumExport = 1 AndAlso Directory.Exists(txtSlideShowBrowse.Text)) OrElse
                           (albumExport = 4 AndAlso Directory.Exists(transferLocation)))

        pnlInitialize.Visible = (index = 0)
        pnlMainStep.Visible = (index = 1)
        pnlSlideStep1.Visible = (index = 2 AndAlso albumExport = 1)
        pnlContactStep1.Visible = (index = 2 AndAlso albumExport = 4)

        ' The PDF finishes on step 1 and the slide show on step 2, its settings page. The "End"
        ' tag is what btnNext_Click tests.
        btnNext.Text = TRE("Next>")
        btnNext.Tag = ""
        ' AndAlso binds tighter than OrElse, so this reads as (step 1 and not the slide show) or
        ' step 2.
        If index = 1 AndAlso albumExport <> 1 OrElse index = 2 Then
            btnNext.Text = TRE("Finish")
            btnNext.Tag = "End"
        End If
    End Sub

    Private Sub txtSlideShowBrowse_TextChanged(sender As Object, e As EventArgs) Handles txtSlideShowBrowse.TextChanged
        CheckControl()
    End Sub

    Private Sub txtBrowse_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        CheckControl()
    End Sub

    Private Sub txtContactBrowse_TextChanged(sender As Object, e As EventArgs) Handles txtContactBrowse.TextChanged
        ' Keeps transferLocation in step with the typed folder, since CheckControl tests it for
        ' the PDF.
        transferLocation = txtContactBrowse.Text
        CheckControl()
    End Sub

    Private Sub rdbSlide_CheckedChanged(sender As Object, e As EventArgs) Handles rdbSlide.CheckedChanged
        albumExport = 1
        ' The old save path carries the other kind's extension, so switching kind clears it.
        txtSaveBrowse.Text = String.Empty
        CheckControl()
    End Sub

    Private Sub rdbPdf_CheckedChanged(sender As Object, e As EventArgs) Handles rdbPdf.CheckedChanged
        albumExport = 4
        ' Output goes to the temp folder until the directory option is chosen.
        transferLocation = CommonUtil.GetTempDir()
        txtSaveBrowse.Text = String.Empty
        rdbPrinter.Checked = True
        CheckControl()
    End Sub

    Private Sub btnContactBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContactBrowse.Click
        If FBD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' An empty selection returns early and skips CheckControl. A path set here raises
            ' TextChanged, which updates transferLocation.
            If FBD.SelectedPath = "" Then Exit Sub
            txtContactBrowse.Text = FBD.SelectedPath
        End If
        CheckControl()
    End Sub

    Private Sub btnContactColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContactColor.Click
        If CD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            btnContactColor.BackColor = CD.Color
        End If
    End Sub

    Private Sub rdbDirectory_CheckedChanged(sender As Object, e As EventArgs) Handles rdbDirectory.CheckedChanged
        ' The browse controls work only with the directory option.
        txtContactBrowse.Enabled = rdbDirectory.Checked
        btnContactBrowse.Enabled = rdbDirectory.Checked
        If rdbDirectory.Checked Then
            transferLocation = txtContactBrowse.Text
        Else
            transferLocation = CommonUtil.GetTempDir()
        End If
        CheckControl()
    End Sub

    Private Sub btnSlideShowBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSlideShowBrowse.Click
        If FBD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If FBD.SelectedPath = "" Then Exit Sub
            ' Setting the text raises TextChanged, which already calls CheckControl.
            txtSlideShowBrowse.Text = FBD.SelectedPath
        End If
        CheckControl()
    End Sub

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColor.Click
        If CD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            btnColor.BackColor = CD.Color
        End If
    End Sub

    Private Sub btnAudioBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAudioBrowse.Click
        OFD.Filter = "Audio Files (*.wav,*.wma,*.mp3)|*.wav;*.wma;*.mp3"
        OFD.Title = TRE("Export")
        If OFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtAudioFile.Text = OFD.FileName
        End If
    End Sub

    Private Sub cmbHeaderAlignment_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbHeaderAlignment.SelectedIndexChanged
        ' Previews the chosen alignment in the header box; btnNext_Click reads the same index
        ' again to pick the alignment code.
        Select Case cmbHeaderAlignment.SelectedIndex
            Case 0
                txtHeader.TextAlign = HorizontalAlignment.Left
            Case 1
                txtHeader.TextAlign = HorizontalAlignment.Center
            Case 2
                txtHeader.TextAlign = HorizontalAlignment.Right
        End Select
    End Sub

    Private Sub cmbFooterAlignment_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFooterAlignment.SelectedIndexChanged
        Select Case cmbFooterAlignment.SelectedIndex
            Case 0
                txtFooter.TextAlign = HorizontalAlignment.Left
            Case 1
                txtFooter.TextAlign = HorizontalAlignment.Center
            Case 2
                txtFooter.TextAlign = HorizontalAlignment.Right
        End Select
    End Sub

    ''' <summary>
    ''' ANSI entry point of the MCI string API. Its return codes are never read here.
    ''' </summary>
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (
                   ByVal lpstrCommand As String,
                   ByVal lpstrReturnString As String,
                   ByVal uReturnLength As Integer,
                   ByVal hwndCallback As Integer) As Integer

    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlay.Click
        playMusic(txtAudioFile.Text)
    End Sub

    Sub playMusic(ByVal fName As String)
        Try
            ' Closing first frees the "song" alias so a new file can be opened under it.
            mciSendString("close song", 0, 0, 0)
            Dim strSound As String
            ' The quotes keep a path with spaces as one argument, e.g. open "my track.mp3" alias
            ' song.
            strSound = "open " + Chr(34) + Trim(fName) + Chr(34) + " alias song"
            mciSendString(strSound, 0, 0, 0)
            strSound = "play song"
            mciSendString(strSound, 0, 0, 0)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub btnSaveError_Click(sender As Object, e As EventArgs) Handles btnSaveError.Click
        SFD.Filter = "Text File|*.txt"
        SFD.Title = TRE("Save...")
        If SFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Unicode here is UTF-16, and False overwrites an existing file. Each list item
            ' becomes one line through its string form.
            Dim sw = New StreamWriter(SFD.FileName, False, System.Text.Encoding.Unicode)
            Dim i As Integer
            For i = 0 To lvwLogError.Items.Count - 1
                sw.WriteLine(lvwLogError.Items(i))
            Next
            sw.Close()
        End If
    End Sub

    Private Sub btnSaveBrowse_Click(sender As Object, e As EventArgs) Handles btnSaveBrowse.Click
        ' The default name is the album name without spaces, so "Summer Trip" gives
        ' "SummerTrip.pdf". Failing that, it uses fp's file name without extension.
        Dim defFileName As String = If(Not String.IsNullOrWhiteSpace(MainDataManager.AlbumMainProperty.Name),
                                   MainDataManager.AlbumMainProperty.Name.Replace(" ", ""),
                                   String.Empty)
        If String.IsNullOrWhiteSpace(defFileName) Then
            ' Late-bound access throws if fp has no FileName. The name then stays empty and the
            ' dialog opens without one.
            Try
                If fp IsNot Nothing Then
                    defFileName = Path.GetFileNameWithoutExtension(fp.FileName)
                End If
            Catch ex As Exception
            End Try
        End If
        If Not String.IsNullOrWhiteSpace(defFileName) Then
            If rdbPdf.Checked Then
                defFileName &= ".pdf"
            ElseIf rdbSlide.Checked Then
                defFileName &= ".exe"
            End If
        End If

        If rdbPdf.Checked Then
            Dim dlg As New SaveFileDialog With {.FileName = defFileName}
            dlg.Filter = "PDF files (*.pdf)|*.pdf|All files (*.*)|*.*"
            ' RestoreDirectory puts the process working directory back after the dialog closes.
            dlg.RestoreDirectory = True
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtSaveBrowse.Text = dlg.FileName
            End If
        ElseIf rdbSlide.Checked Then
            Dim dlg As New SaveFileDialog With {.FileName = defFileName}
            dlg.Filter = "EXE files (*.exe)|*.exe|All files (*.*)|*.*"
            dlg.RestoreDirectory = True
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtSaveBrowse.Text = dlg.FileName
            End If
        End If
    End Sub

    Private Sub SaveSettings()
        ' Stored under the VB settings key for the app and read back in Wizard_Load. Values are
        ' strings, so the flag is written as "True" or "False".
        SaveSetting("CalvezaPro", "Config", "IsRunInBackground", CStr(IsRunInBackground))
        SaveSetting("CalvezaPro", "Config", "QualitySelectedIndex", CStr(cmbQuality.SelectedIndex))
    End Sub

    Private Sub chbRunInBackground_CheckedChanged(sender As Object, e As EventArgs) Handles chbRunInBackground.CheckedChanged
        ' Only the property changes here. It reaches the settings store when SaveSettings runs on
        ' Finish.
        IsRunInBackground = chbRunInBackground.Checked
    End Sub

#End Region

End Class
