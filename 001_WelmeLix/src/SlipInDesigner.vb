''' <summary>
''' Lets the user choose left and right page background and frame colours, a frame size and a
''' shadow, and raises DesignerRefresh with the resulting values whenever a selection changes; its
''' buttons raise AddPage and RemovePage. Selector indices are turned into colours by
''' GetBackgroundColor and GetFrameColor. Index 3 means a per-side custom colour, which is picked
''' through the colour dialog and saved with SaveSetting at once. Init restores saved selections on
''' construction, InitDesigner loads a page's current values into the controls, and btnSave stores
''' the selections. The flag field is raised around each programmatic change so the change handlers
''' neither open the dialog nor raise DesignerRefresh.
''' </summary>
Public Class SlipInDesigner
    Public Event AddPage(side As PageControl.PageSideType)
    Public Event RemovePage(side As PageControl.PageSideType)

    Public Event DesignerRefresh(rightBackgroundColor As Color, rightFrameColor As Color, leftBackgroundColor As Color, leftFrameColor As Color, frameSize As Single, shadowType As WelmeLix.TemplatesShadow)
    ''' <summary>
    ''' True only while code itself sets control values; the change handlers check it to skip both
    ''' the custom-colour prompt and DesignerRefreshStatus.
    ''' </summary>
    Dim flag As Boolean = False
    ''' <summary>
    ''' Colours used when a selector sits at index 3; each is saved under its own key as soon as it
    ''' is chosen and is reloaded in Init.
    ''' </summary>
    Dim _leftBackCustomColor As Color
    Dim _rightBackCustomColor As Color
    Dim _leftFrameCustomColor As Color
    Dim _rightFrameCustomColor As Color

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        ' Translate app components
        TranslateAllComponents(Me, Nothing)
        ' Init
        Init()
    End Sub

    ''' <summary>
    ''' Defaults when nothing is saved: black background (index 0), black frame (index 1), size text
    ''' "2" and no shadow. The custom colours load after the selectors, which is harmless only
    ''' because flag stops the handlers from reading them mid-load.
    ''' </summary>
    Private Sub Init()
        flag = True
        TSLeftBack.SelectedIndex = CInt(GetSetting("CalvezaPro", "Config", "SlipInDesignerLeftBack", 0))
        TSRightFrame.SelectedIndex = CInt(GetSetting("CalvezaPro", "Config", "SlipInDesignerLeftFrame", 1))
        TSRightBack.SelectedIndex = CInt(GetSetting("CalvezaPro", "Config", "SlipInDesignerRightBack", 0))
        TSLeftFrame.SelectedIndex = CInt(GetSetting("CalvezaPro", "Config", "SlipInDesignerRightFrame", 1))
        cmbFrameSize.Text = CStr(GetSetting("CalvezaPro", "Config", "SlipInDesignerFrameSize", 2))
        chkShadow.Checked = CBool(GetSetting("CalvezaPro", "Config", "SlipInDesignerShadow", False))
        _leftBackCustomColor = Color.FromArgb(CInt(GetSetting("CalvezaPro", "Config", "LeftBackCustomColor", Color.Black.ToArgb())))
        _rightBackCustomColor = Color.FromArgb(CInt(GetSetting("CalvezaPro", "Config", "RightBackCustomColor", Color.Black.ToArgb())))
        _leftFrameCustomColor = Color.FromArgb(CInt(GetSetting("CalvezaPro", "Config", "LeftFrameCustomColor", Color.Black.ToArgb())))
        _rightFrameCustomColor = Color.FromArgb(CInt(GetSetting("CalvezaPro", "Config", "RightFrameCustomColor", Color.Black.ToArgb())))
        flag = False
    End Sub


    Private Sub SlipInDesigner_FormClosing(sender As Object, e As FormClosingEventArgs)
    End Sub

    ''' <summary>
    ''' Each preset colour selects its own index, and any other colour falls back to the saved
    ''' index. The index layouts differ: for backgrounds 0 is black, 1 white and 2 cream, while for
    ''' frames 0 is transparent, 1 black and 2 white.
    ''' </summary>
    Public Sub InitDesigner(rightBackgroundColor As Color, rightFrameColor As Color, leftBackgroundColor As Color, leftFrameColor As Color, frameSize As Single, shadowType As WelmeLix.TemplatesShadow)
        flag = True
        Try
            ' Color equality compares known-colour identity as well as ARGB, so a colour built as
            ' FromArgb(255, 0, 0, 0) does not match Color.Black and takes Case Else.
            Select Case rightBackgroundColor
                Case Color.Black
                    TSRightBack.SelectedIndex = 0
                Case Color.White
                    TSRightBack.SelectedIndex = 1
                Case Color.FromArgb(255, 247, 245, 233)
                    TSRightBack.SelectedIndex = 2
                Case Else
                    TSRightBack.SelectedIndex = CInt(GetSetting("CalvezaPro", "Config", "SlipInDesignerRightBack", 0))
            End Select
            Select Case leftBackgroundColor
                Case Color.Black
                    TSLeftBack.SelectedIndex = 0
                Case Color.White
                    TSLeftBack.SelectedIndex = 1
                Case Color.FromArgb(255, 247, 245, 233)
                    TSLeftBack.SelectedIndex = 2
                Case Else
                    TSLeftBack.SelectedIndex = CInt(GetSetting("CalvezaPro", "Config", "SlipInDesignerLeftBack", 0))
            End Select
            Select Case leftFrameColor
                Case Color.Black
                    TSLeftFrame.SelectedIndex = 1
                Case Color.White
                    TSLeftFrame.SelectedIndex = 2
                Case Color.FromArgb(0, 0, 0, 0)
                    TSLeftFrame.SelectedIndex = 0
                Case Else
                    TSLeftFrame.SelectedIndex = CInt(GetSetting("CalvezaPro", "Config", "SlipInDesignerRightFrame", 1))
            End Select
            Select Case rightFrameColor
                Case Color.Black
                    TSRightFrame.SelectedIndex = 1
                Case Color.White
                    TSRightFrame.SelectedIndex = 2
                Case Color.FromArgb(0, 0, 0, 0)
                    TSRightFrame.SelectedIndex = 0
                Case Else
                    TSRightFrame.SelectedIndex = CInt(GetSetting("CalvezaPro", "Config", "SlipInDesignerLeftFrame", 1))
            End Select
            ' A frame size of -1 means use the saved text. For example, 3 gives "3", and -1 gives
            ' the saved value or "2". IIf reads the setting in both cases but only uses it for -1.
            cmbFrameSize.Text = CStr(IIf(frameSize = -1, GetSetting("CalvezaPro", "Config", "SlipInDesignerFrameSize", 2), frameSize))
            ' A shadowType of -1 means use the saved checkbox state; any other value except None
            ' checks the box.
            chkShadow.Checked = CBool(IIf(shadowType = -1, GetSetting("CalvezaPro", "Config", "SlipInDesignerShadow", False), shadowType <> WelmeLix.TemplatesShadow.None))
        Catch ex As Exception
        End Try
        ' Cleared after the Try, so a swallowed exception still re-enables the handlers; no
        ' DesignerRefresh is raised for the loaded values.
        flag = False
    End Sub

    ''' <summary>
    ''' Only Left reads TSLeftBack; Right and Both read the right selector. Index 3 returns that
    ''' side's custom colour, and any other unmatched index, such as -1 with nothing selected,
    ''' returns black.
    ''' </summary>
    Public Function GetBackgroundColor(side As PageControl.PageSideType) As Color
        Select Case If((side = PageControl.PageSideType.Left), TSLeftBack.SelectedIndex, TSRightBack.SelectedIndex)
            Case 0
                Return Color.Black
            Case 1
                Return Color.White
            Case 2
                Return Color.FromArgb(255, 247, 245, 233)
            Case 3
                Return If((side = PageControl.PageSideType.Left), _leftBackCustomColor, _rightBackCustomColor)
        End Select
        Return Color.Black
    End Function

    ''' <summary>
    ''' Same side choice as the background lookup. Index 0 is fully transparent (alpha 0). An index
    ''' outside 0 to 3 reaches End Function and returns the default empty Color.
    ''' </summary>
    Public Function GetFrameColor(side As PageControl.PageSideType) As Color
        Select Case If((side = PageControl.PageSideType.Left), TSLeftFrame.SelectedIndex, TSRightFrame.SelectedIndex)
            Case 0
                Return Color.FromArgb(0, 0, 0, 0)
            Case 1
                Return Color.Black
            Case 2
                Return Color.White
            Case 3
                Return If((side = PageControl.PageSideType.Left), _leftFrameCustomColor, _rightFrameCustomColor)
        End Select
    End Function

    ''' <summary>
    ''' Text that CSng cannot convert, including empty text, yields 0 instead of an error; for
    ''' example, "2" gives 2 and "" gives 0.
    ''' </summary>
    Public Function GetFrameSize() As Single
        Dim result As Single
        Try
            result = CSng(cmbFrameSize.Text)
        Catch ex As Exception
            result = 0
        End Try

        Return result
    End Function

    Public Function GetShadowType() As WelmeLix.TemplatesShadow
        ' Only two shadow values can come out: BottomRight when checked and None otherwise.
        Return CType(IIf(chkShadow.Checked, WelmeLix.TemplatesShadow.BottomRight, WelmeLix.TemplatesShadow.None), WelmeLix.TemplatesShadow)
    End Function

    ''' <summary>
    ''' Every selector, size and shadow handler ends here. The arguments give right before left and
    ''' background before frame, matching the event's signature.
    ''' </summary>
    Private Sub DesignerRefreshStatus()
        If flag Then Exit Sub
        RaiseEvent DesignerRefresh(GetBackgroundColor(PageControl.PageSideType.Right), GetFrameColor(PageControl.PageSideType.Right), GetBackgroundColor(PageControl.PageSideType.Left), GetFrameColor(PageControl.PageSideType.Left), GetFrameSize(), GetShadowType())
    End Sub

    Private Sub btnAddRight_Click(sender As Object, e As EventArgs) Handles btnAddRight.Click
        RaiseEvent AddPage(PageControl.PageSideType.Right)
    End Sub

    Private Sub btnAddLeft_Click(sender As Object, e As EventArgs) Handles btnAddLeft.Click
        RaiseEvent AddPage(PageControl.PageSideType.Left)
    End Sub

    ''' <summary>
    ''' Both is the side value used for a centerfold.
    ''' </summary>
    Private Sub btnAddCenterfold_Click(sender As Object, e As EventArgs) Handles btnAddCenterfold.Click
        RaiseEvent AddPage(PageControl.PageSideType.Both)
    End Sub

    Private Sub btnDeleteRight_Click(sender As Object, e As EventArgs) Handles btnDeleteRight.Click
        RaiseEvent RemovePage(PageControl.PageSideType.Right)
    End Sub

    Private Sub btnDeleteLeft_Click(sender As Object, e As EventArgs) Handles btnDeleteLeft.Click
        RaiseEvent RemovePage(PageControl.PageSideType.Left)
    End Sub

    Private Sub btnDeleteCenterfold_Click(sender As Object, e As EventArgs) Handles btnDeleteCenterfold.Click
        RaiseEvent RemovePage(PageControl.PageSideType.Both)
    End Sub

    Private Sub TSLeftBack_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TSLeftBack.SelectedIndexChanged
        ' The prompt appears only for user changes. If the dialog is cancelled, the previous
        ' custom colour comes back and is saved again unchanged, and the refresh below still runs.
        If Not flag AndAlso TSLeftBack.SelectedIndex = 3 Then ' Custom color
            ' Get custom color
            _leftBackCustomColor = GetCustomColor(_leftBackCustomColor)
            ' Save custom color
            SaveSetting("CalvezaPro", "Config", "LeftBackCustomColor", CStr(_leftBackCustomColor.ToArgb()))
        End If
        DesignerRefreshStatus()
    End Sub

    Private Sub TSRightFrame_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TSRightFrame.SelectedIndexChanged
        If Not flag AndAlso TSRightFrame.SelectedIndex = 3 Then ' Custom color
            ' Get custom color
            _rightFrameCustomColor = GetCustomColor(_rightFrameCustomColor)
            ' Save custom color
            SaveSetting("CalvezaPro", "Config", "RightFrameCustomColor", CStr(_rightFrameCustomColor.ToArgb()))
        End If
        DesignerRefreshStatus()
    End Sub

    Private Sub TSRightBack_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TSRightBack.SelectedIndexChanged
        If Not flag AndAlso TSRightBack.SelectedIndex = 3 Then ' Custom color
            ' Get custom color
            _rightBackCustomColor = GetCustomColor(_rightBackCustomColor)
            ' Save custom color
            SaveSetting("CalvezaPro", "Config", "RightBackCustomColor", CStr(_rightBackCustomColor.ToArgb()))
        End If
        DesignerRefreshStatus()
    End Sub

    Private Sub TSLeftFrame_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TSLeftFrame.SelectedIndexChanged
        If Not flag AndAlso TSLeftFrame.SelectedIndex = 3 Then ' Custom
            ' Get custom color
            _leftFrameCustomColor = GetCustomColor(_leftFrameCustomColor)
            ' Save custom color
            SaveSetting("CalvezaPro", "Config", "LeftFrameCustomColor", CStr(_leftFrameCustomColor.ToArgb()))
        End If
        DesignerRefreshStatus()
    End Sub

    Private Sub cmbFrameSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFrameSize.SelectedIndexChanged
        DesignerRefreshStatus()
    End Sub

    Private Sub chkShadow_CheckedChanged(sender As Object, e As EventArgs) Handles chkShadow.CheckedChanged
        DesignerRefreshStatus()
    End Sub

    ''' <summary>
    ''' Custom colours are not saved here because the selector handlers save them as soon as they
    ''' are picked. Frame size is stored as raw text, which Init restores and GetFrameSize later
    ''' parses.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveSetting("CalvezaPro", "Config", "SlipInDesignerLeftBack", CStr(TSLeftBack.SelectedIndex))
        SaveSetting("CalvezaPro", "Config", "SlipInDesignerLeftFrame", CStr(TSRightFrame.SelectedIndex))
        SaveSetting("CalvezaPro", "Config", "SlipInDesignerRightBack", CStr(TSRightBack.SelectedIndex))
        SaveSetting("CalvezaPro", "Config", "SlipInDesignerRightFrame", CStr(TSLeftFrame.SelectedIndex))
        SaveSetting("CalvezaPro", "Config", "SlipInDesignerFrameSize", cmbFrameSize.Text)
        SaveSetting("CalvezaPro", "Config", "SlipInDesignerShadow", CStr(chkShadow.Checked))
    End Sub

    ''' <summary>
    ''' The dialog opens on the current colour, and any result other than OK returns initColor
    ''' unchanged.
    ''' </summary>
    Private Function GetCustomColor(ByVal initColor As Color) As Color
        ColorDlg.Color = initColor
        If ColorDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Return ColorDlg.Color
        Else
            Return initColor
        End If
    End Function
End Class
