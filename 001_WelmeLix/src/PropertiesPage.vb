''' <summary>
''' Lets the user view and change application preferences held in shared global variables. On load,
''' the flags, project path and double-click editor choice are copied into the controls. OK copies
''' the controls back into the globals and writes values with SaveSetting under
''' "CalvezaPro"/"Config". Cancel only closes the dialog, so the globals keep their old values. The
''' constructor translates the control text and the combo items before the form is shown.
''' </summary>
Public Class PropertiesPage

    'Fired when the user first loads the form
    Private Sub PropertiesPage_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        chkSpaceWarning.Checked = flagSpaceWarning
        chkBasicMode.Checked = flagBasicMode
        chkSubfolders.Checked = flagOpenSubFolders
        chkLowresWarning.Checked = flagLowresWarning
        ' The box is disabled while its state is loaded so that chkAutoRotate_CheckedChanged exits
        ' early and does not show the warning just because the form opened.
        chkAutoRotate.Enabled = False
        chkAutoRotate.Checked = flagAutoRotation
        chkAutoRotate.Enabled = True
        chkRotationMode.Checked = flagRotationMode
        chkRotationWindow.Checked = flagRotationWindow
        chkRTL.Checked = MainInit.flagRTL
        txtProjectPath.Text = projectPath
        ToolTip1.SetToolTip(txtProjectPath, projectPath)
        txtProjectPath.RightToLeft = RightToLeft.No
        ' The stored editor value may be outside the combo's range, for example 5 when only 3
        ' items exist, so it falls back to the first item.
        If CInt(userDblClickEditor) < cmbOpenEditor.Items.Count Then
            cmbOpenEditor.SelectedIndex = CInt(userDblClickEditor)
        Else
            cmbOpenEditor.SelectedIndex = 0
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        flagSpaceWarning = chkSpaceWarning.Checked
        flagBasicMode = chkBasicMode.Checked
        flagOpenSubFolders = chkSubfolders.Checked
        flagAutoRotation = chkAutoRotate.Checked
        flagRotationMode = chkRotationMode.Checked
        flagRotationWindow = chkRotationWindow.Checked
        flagLowresWarning = chkLowresWarning.Checked
        MainInit.flagRTL = chkRTL.Checked
        projectPath = txtProjectPath.Text
        ' The combo's item order must match the numbering of Module1.EditorSet, because the
        ' selected index is cast directly to that enum.
        userDblClickEditor = CType(cmbOpenEditor.SelectedIndex, Module1.EditorSet)

        SaveSetting("CalvezaPro", "Config", "FlagSpaceWarning", CStr(flagSpaceWarning))
        SaveSetting("CalvezaPro", "Config", "FlagOpenSubFolders", CStr(flagOpenSubFolders))
        SaveSetting("CalvezaPro", "Config", "FlagLowresWarning", CStr(flagLowresWarning))
        SaveSetting("CalvezaPro", "Config", "FlagAutoRotation", CStr(flagAutoRotation))
        SaveSetting("CalvezaPro", "Config", "FlagRotationMode", CStr(flagRotationMode))
        SaveSetting("CalvezaPro", "Config", "FlagRotationWindow", CStr(flagRotationWindow))
        SaveSetting("CalvezaPro", "Config", "FlagRTL", CStr(MainInit.flagRTL))
        SaveSetting("CalvezaPro", "Config", "ProjectPath", projectPath)
        ' The enum is stored as its integer text, for example "1", which is the same number used
        ' as SelectedIndex on the next load.
        SaveSetting("CalvezaPro", "Config", "UserDblClickEditor", CStr(CInt(userDblClickEditor)))

        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub chkAutoRotate_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoRotate.CheckedChanged
        ' The box is disabled only during PropertiesPage_Load, so the warning appears only when
        ' the user ticks it.
        If Not chkAutoRotate.Enabled Then Exit Sub
        If chkAutoRotate.Checked = True Then
            MsgBox(TRE("Choosing this option will cause the software to permanently change your original images") & vbCrLf &
                   TRE("by rotating them according to the information stored by your camera."),
                   MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btnProjectPath_Click(sender As Object, e As EventArgs) Handles btnProjectPath.Click
        If FBD.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        ' A trailing backslash is added first so the subfolder joins cleanly, for example
        ' "C:\Data" becomes "C:\Data\Projects\" and "D:\" becomes "D:\Projects\".
        If Not FBD.SelectedPath.EndsWith("\") Then
            FBD.SelectedPath = FBD.SelectedPath & "\"
        End If
        FBD.SelectedPath = FBD.SelectedPath & "Projects\"
        txtProjectPath.Text = FBD.SelectedPath
        ToolTip1.SetToolTip(txtProjectPath, txtProjectPath.Text)
    End Sub

    Public Sub New()
        InitializeComponent()
        modTranslate.TranslateAllComponents(Me, Nothing)

        ' Remove ... from combo items
        Dim i As Integer
        For i = 0 To cmbOpenEditor.Items.Count - 1
            ' Each item is looked up in the translation table with "..." appended to it, and every
            ' "..." in the result is then removed, for example "Editor" is looked up as
            ' "Editor..." and shown without the dots.
            cmbOpenEditor.Items(i) = TRE(CStr(cmbOpenEditor.Items(i) & "...")).Replace("...", "")
        Next
    End Sub


End Class
