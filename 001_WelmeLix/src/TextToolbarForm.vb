' Runs a toolbar window that edits a text object's font, size, bold/italic/underline, reading
' direction, nine-way alignment, rotation angle, color and shadow; the window hides on close and
' is reused. A caller hands in a TextProperty through SetToolbarSettings, and SetData copies it
' into the controls while mTextDataSet keeps it. Each control change goes through UpdateData,
' which builds a new TextProperty from the controls, takes font unit and shadow fields from
' mTextDataSet, and raises ChangedSetting. Alignment has no field of its own: it is read back from
' which grid picture box has the selection color, mirrored left-right in right-to-left mode.
Option Compare Text
Imports System.ComponentModel
Imports System.Drawing.Text

Public Class TextToolbarForm
    ''' <summary>
    ''' Line count at the last resize, so ResizeText only acts when the number of lines changes.
    ''' </summary>
    Private SavedLinesNum As Integer
    ''' <summary>
    ''' Height in pixels given to one text line, taken once at load as 35% of the text box's
    ''' designer height; while it is 0, ResizeText does nothing.
    ''' </summary>
    Private SavedLineH As Integer
    ''' <summary>
    ''' Last settings passed in by the caller; shadow menu edits write into it, and UpdateData
    ''' copies its font unit and shadow fields into every outgoing TextProperty.
    ''' </summary>
    Dim mTextDataSet As TextProperty
    ''' <summary>
    ''' Back colors are also the alignment grid's state: GetTxtAlign finds the chosen cell by
    ''' comparing against AlignSelectColor, so the hover color must stay different from the select
    ''' color.
    ''' </summary>
    Dim AlignSelectColor As Color = Color.DodgerBlue, AlignUnselectColor As Color = Color.Silver, AlignMouseMoveColor As Color = Color.SkyBlue
    ''' <summary>
    ''' Last accepted font-size text, restored when a non-numeric entry is typed.
    ''' </summary>
    Private dm As String
    ''' <summary>
    ''' Last accepted angle text, restored when an invalid entry is typed.
    ''' </summary>
    Private dn As String
    ''' <summary>
    ''' Carries a complete TextProperty to the listener on every edit and on cancel.
    ''' </summary>
    Public Event ChangedSetting(ByVal _TextDataSet As TextProperty)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        TranslateAllComponents(Me, ToolTip1)
        tsTextTool.RightToLeft = Windows.Forms.RightToLeft.No
    End Sub
    ''' <summary>
    ''' Selecting all the text lets the first keystroke replace it. SavedLineH is taken from the
    ''' designer height before ResizeText can change that height.
    ''' </summary>
    Private Sub TextToolbarForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtText.SelectAll()
        txtText.Select()
        SavedLineH = txtText.Height * 0.35
        InitializeFont()
        ResizeText()
    End Sub
    ''' <summary>
    ''' Cancelling the close and hiding keeps this instance and its control state for the next time
    ''' it is shown.
    ''' </summary>
    Private Sub TextToolbarForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = True
        Visible = False
    End Sub
    Private Sub TextToolbarForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    ''' <summary>
    ''' The size list holds 8–11, the even sizes 12–28, then 36, 48 and 72; the default is 12.
    ''' </summary>
    Private Sub InitializeFont()
        With cbxFont
            .ReloadFonts()
            .Text = "Arial"
        End With
        With cbxFontSize
            For i As Integer = 8 To 11
                .Items.Add(i)
            Next
            For i As Integer = 12 To 28 Step 2
                .Items.Add(i)
            Next
            .Items.Add(36)
            .Items.Add(48)
            .Items.Add(72)
            .Text = "12"
        End With
    End Sub
    ''' <summary>
    ''' Only the first element is used; an empty list leaves the form and mTextDataSet unchanged.
    ''' </summary>
    Public Sub SetToolbarSettings(ByVal arr As ArrayList)
        If arr.Count = 0 Then Exit Sub
        mTextDataSet = arr.Item(0)
        SetData(mTextDataSet)
    End Sub
    ''' <summary>
    ''' Rebuilds the whole property set from the controls on every edit instead of changing one
    ''' field.
    ''' </summary>
    Private Sub UpdateData()
        Dim _textdataset As TextProperty
        With _textdataset
            .FontName = cbxFont.Text
            ' Empty size text leaves FontSize unassigned; any other non-numeric text falls back to
            ' 12.
            If cbxFontSize.Text <> "" Then .FontSize = IIf(IsNumeric(cbxFontSize.Text), Val(cbxFontSize.Text), 12)
            ' Bold assigns the style outright, and italic and underline are then ORed onto it, so
            ' this order must stay.
            If tsbBold.Checked Then .FontStyles = FontStyle.Bold
            If tsbItalic.Checked Then .FontStyles = .FontStyles Or FontStyle.Italic
            If tsbUnderline.Checked Then .FontStyles = .FontStyles Or FontStyle.Underline
            ' RTL must be set before TextAlign, because GetTxtAlign reads it to decide whether to
            ' mirror the grid.
            .RTL = IIf(tsbRTL.Checked, 1, 0)
            .TextAlign = GetTxtAlign(_textdataset)
            ' Val reads leading digits, so an intermediate "-" in the angle box becomes 0.
            .RotateAngle = Val(txbTextAngle.Text)
            .FontColor = mTextColorDialog.Color
            .TextString = txtText.Text
            .FontUnit = mTextDataSet.FontUnit
            .ShadowType = mTextDataSet.ShadowType
            .ShadowColor = mTextDataSet.ShadowColor
            ' Refreshes the preview font in the text box, which keeps its own size rather than the
            ' chosen font size.
            SetTextInTextBox()
            txtText.RightToLeft = CType(IIf(.RTL <> 0, RightToLeft.Yes, RightToLeft.No), RightToLeft)
        End With
        RaiseEvent ChangedSetting(_textdataset)
    End Sub
    ''' <summary>
    ''' Assigning these controls raises their change handlers, so ChangedSetting can fire part-way
    ''' through, before later fields are loaded.
    ''' </summary>
    Private Sub SetData(ByVal TextDataSet As TextProperty)
        cbxFont.Text = TextDataSet.FontName
        ' CInt rounds half to even: a stored size of 10.5 shows as 10 and 11.5 as 12.
        cbxFontSize.Text = CInt(TextDataSet.FontSize)
        tsbBold.Checked = CBool(TextDataSet.FontStyles And FontStyle.Bold)
        tsbItalic.Checked = CBool(TextDataSet.FontStyles And FontStyle.Italic)
        tsbUnderline.Checked = CBool(TextDataSet.FontStyles And FontStyle.Underline)
        ' Only a value of exactly 1 checks the right-to-left button.
        tsbRTL.Checked = CBool(IIf(TextDataSet.RTL = 1, True, False))
        tsbLTR.Checked = Not tsbRTL.Checked
        txbTextAngle.Text = TextDataSet.RotateAngle
        mTextColorDialog.Color = TextDataSet.FontColor
        tsbColorSelect.BackColor = TextDataSet.FontColor
        ' Reads mTextDataSet, not the parameter, so SetToolbarSettings must store the field before
        ' calling here.
        SetShadowAlign()
        SetTxtAlign(TextDataSet)
        txtText.Text = TextDataSet.TextString
        SetTextInTextBox()
        ResizeText()
    End Sub
    ''' <summary>
    ''' Errors are suppressed so that a font name that cannot be built does not interrupt the
    ''' update.
    ''' </summary>
    Private Sub SetTextInTextBox()
        On Error Resume Next
        Dim fontstl As FontStyle
        If tsbBold.Checked Then fontstl = FontStyle.Bold
        If tsbItalic.Checked Then fontstl = fontstl Or FontStyle.Italic
        If tsbUnderline.Checked Then fontstl = fontstl Or FontStyle.Underline
        Dim newFont As Font = New Font(cbxFont.Text, txtText.Font.Size, fontstl, GraphicsUnit.Point)
        Dim oldFont As Font = txtText.Font
        txtText.Font = newFont
        ' The old font is disposed only when it is not the parent's font, which other controls may
        ' still share; with no parent it is left alone.
        If txtText.Parent IsNot Nothing AndAlso oldFont IsNot txtText.Parent.Font Then oldFont.Dispose()
    End Sub
    Private Sub cbxFont_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxFont.SelectedIndexChanged
        UpdateData()
    End Sub
    Private Sub cbxFontSize_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxFontSize.TextChanged
        ' Empty text is accepted so the box can be cleared while typing, but only numeric text
        ' raises an update. Typing "12a" after "12" puts back "12".
        If IsNumeric(cbxFontSize.Text) Or cbxFontSize.Text = "" Then
            Me.dm = CStr(cbxFontSize.Text)
            If IsNumeric(cbxFontSize.Text) Then UpdateData()
        Else
            cbxFontSize.Text = Me.dm
        End If
    End Sub
    Private Sub tsbBold_Click(sender As Object, e As EventArgs) Handles tsbBold.Click
        UpdateData()
    End Sub
    Private Sub tsbItalic_Click(sender As Object, e As EventArgs) Handles tsbItalic.Click
        UpdateData()
    End Sub
    Private Sub tsbUnderline_Click(sender As Object, e As EventArgs) Handles tsbUnderline.Click
        UpdateData()
    End Sub
    Private Sub tsbColorSelect_Click(sender As Object, e As EventArgs) Handles tsbColorSelect.Click
        If mTextColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tsbColorSelect.BackColor = mTextColorDialog.Color
            UpdateData()
        End If
    End Sub
    ''' <summary>
    ''' The scrollbar value wraps at both ends (360 becomes 0, -1 becomes 359) and is inverted for
    ''' display, so a value of 0 shows an angle of 359 and 359 shows 0.
    ''' </summary>
    Private Sub vsbTextAngle_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbTextAngle.Scroll
        If e.NewValue = 360 Then
            e.NewValue = 0
        ElseIf e.NewValue = -1 Then
            e.NewValue = 359
        End If
        vsbTextAngle.Focus()
        ' Setting this text also runs txbTextAngle_TextChanged, which updates on its own as well.
        txbTextAngle.Text = 359 - e.NewValue
        UpdateData()
    End Sub
    Private Sub txbTextAngle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbTextAngle.TextChanged
        ' "-" and empty are kept as in-between states while typing a negative number or clearing
        ' the box; other text reverts to the last accepted value in dn.
        If IsNumeric(txbTextAngle.Text) Or txbTextAngle.Text = "-" Or txbTextAngle.Text = "" Then
            Me.dn = txbTextAngle.Text
            If IsNumeric(txbTextAngle.Text) Then UpdateData()
        Else
            txbTextAngle.Text = Me.dn
        End If
    End Sub
    ''' <summary>
    ''' Only one direction button may be checked, so clicking one clears the other.
    ''' </summary>
    Private Sub tsbLTR_Click(sender As Object, e As EventArgs) Handles tsbLTR.Click
        tsbRTL.Checked = False
        UpdateData()
    End Sub
    Private Sub tsbRTL_Click(sender As Object, e As EventArgs) Handles tsbRTL.Click
        tsbLTR.Checked = False
        UpdateData()
    End Sub
    Private Sub txtText_TextChanged(sender As Object, e As EventArgs) Handles txtText.TextChanged
        UpdateData()
        ResizeText()
    End Sub
    Private Sub ResizeText()
        Dim ln As Integer
        ' Resizes only for 1 to 20 lines, once SavedLineH is known and when the count differs from
        ' the last resize.
        If ((txtText.Lines.Length > 0) And (txtText.Lines.Length < 21) And (SavedLineH > 0)) And (txtText.Lines.Length <> SavedLinesNum) Then
            ' Leaves 1.3 extra line heights of room. With SavedLineH 14 and 3 lines, (3 + 1.3) *
            ' 14 = 60.2, stored as 60.
            ln = (txtText.Lines.Length + 1.3) * SavedLineH
            If txtText.Height <> ln Then
                txtText.Height = ln
            End If
            ' Keeps the form 10 pixels taller than the bottom of the text box.
            If Me.Height <> txtText.Top + txtText.Height + 10 Then
                Me.Height = txtText.Top + txtText.Height + 10
            End If
            SavedLinesNum = txtText.Lines.Length
        End If

    End Sub
    ''' <summary>
    ''' Toggles the alignment grid and clears any hover highlight, leaving the selected cell as it
    ''' is.
    ''' </summary>
    Private Sub tsbTextAlign_Click(sender As Object, e As EventArgs) Handles tsbTextAlign.Click
        pnlTextAlign.Visible = Not pnlTextAlign.Visible
        SetAllUnselected(True)
    End Sub
    ''' <summary>
    ''' Hovering resets the other cells but keeps the selection, then highlights the hovered cell
    ''' unless it is the selected one.
    ''' </summary>
    Private Sub pbTxtAlign_MouseMove(sender As Object, e As MouseEventArgs) Handles pbTxtAlignB.MouseMove, pbTxtAlignBL.MouseMove, pbTxtAlignBR.MouseMove, pbTxtAlignC.MouseMove, pbTxtAlignL.MouseMove, pbTxtAlignR.MouseMove, pbTxtAlignT.MouseMove, pbTxtAlignTL.MouseMove, pbTxtAlignTR.MouseMove
        Dim pbx As PictureBox = CType(sender, PictureBox)
        SetAllUnselected(True)
        If pbx.BackColor <> AlignSelectColor Then
            pbx.BackColor = AlignMouseMoveColor
        End If

    End Sub
    ''' <summary>
    ''' Clears every cell first so that exactly one carries the selection color when UpdateData
    ''' reads it back through GetTxtAlign.
    ''' </summary>
    Private Sub pbTxtAlign_Click(sender As Object, e As EventArgs) Handles pbTxtAlignB.Click, pbTxtAlignBL.Click, pbTxtAlignBR.Click, pbTxtAlignC.Click, pbTxtAlignL.Click, pbTxtAlignR.Click, pbTxtAlignT.Click, pbTxtAlignTL.Click, pbTxtAlignTR.Click
        Dim pbx As PictureBox = CType(sender, PictureBox)
        SetAllUnselected(False)
        pbx.BackColor = AlignSelectColor
        UpdateData()
        pnlTextAlign.Visible = False
    End Sub
    ''' <summary>
    ''' With True, the selected cell keeps its color and only hover highlights are cleared; with
    ''' False, every cell is cleared.
    ''' </summary>
    Private Sub SetAllUnselected(Optional isExeptOfSelected As Boolean = False)
        If isExeptOfSelected Then
            If pbTxtAlignTL.BackColor <> AlignSelectColor Then pbTxtAlignTL.BackColor = AlignUnselectColor
            If pbTxtAlignT.BackColor <> AlignSelectColor Then pbTxtAlignT.BackColor = AlignUnselectColor
            If pbTxtAlignTR.BackColor <> AlignSelectColor Then pbTxtAlignTR.BackColor = AlignUnselectColor
            If pbTxtAlignL.BackColor <> AlignSelectColor Then pbTxtAlignL.BackColor = AlignUnselectColor
            If pbTxtAlignC.BackColor <> AlignSelectColor Then pbTxtAlignC.BackColor = AlignUnselectColor
            If pbTxtAlignR.BackColor <> AlignSelectColor Then pbTxtAlignR.BackColor = AlignUnselectColor
            If pbTxtAlignBL.BackColor <> AlignSelectColor Then pbTxtAlignBL.BackColor = AlignUnselectColor
            If pbTxtAlignB.BackColor <> AlignSelectColor Then pbTxtAlignB.BackColor = AlignUnselectColor
            If pbTxtAlignBR.BackColor <> AlignSelectColor Then pbTxtAlignBR.BackColor = AlignUnselectColor
        Else
            pbTxtAlignTL.BackColor = AlignUnselectColor
            pbTxtAlignT.BackColor = AlignUnselectColor
            pbTxtAlignTR.BackColor = AlignUnselectColor
            pbTxtAlignL.BackColor = AlignUnselectColor
            pbTxtAlignC.BackColor = AlignUnselectColor
            pbTxtAlignR.BackColor = AlignUnselectColor
            pbTxtAlignBL.BackColor = AlignUnselectColor
            pbTxtAlignB.BackColor = AlignUnselectColor
            pbTxtAlignBR.BackColor = AlignUnselectColor
        End If
    End Sub
    ''' <summary>
    ''' In right-to-left mode the grid is mirrored: a stored TopLeft lights the top-right cell, and
    ''' a stored MiddleRight lights the left cell. The center column is the same in both modes.
    ''' </summary>
    Private Sub SetTxtAlign(ByVal TextDataSet As TextProperty)
        SetAllUnselected()
        If TextDataSet.RTL <> 0 Then
            If TextDataSet.TextAlign = ContentAlignment.TopLeft Then
                pbTxtAlignTR.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.TopCenter Then
                pbTxtAlignT.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.TopRight Then
                pbTxtAlignTL.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.MiddleLeft Then
                pbTxtAlignR.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.MiddleCenter Then
                pbTxtAlignC.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.MiddleRight Then
                pbTxtAlignL.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.BottomLeft Then
                pbTxtAlignBR.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.BottomCenter Then
                pbTxtAlignB.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.BottomRight Then
                pbTxtAlignBL.BackColor = AlignSelectColor
            End If
        Else
            If TextDataSet.TextAlign = ContentAlignment.TopLeft Then
                pbTxtAlignTL.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.TopCenter Then
                pbTxtAlignT.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.TopRight Then
                pbTxtAlignTR.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.MiddleLeft Then
                pbTxtAlignL.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.MiddleCenter Then
                pbTxtAlignC.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.MiddleRight Then
                pbTxtAlignR.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.BottomLeft Then
                pbTxtAlignBL.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.BottomCenter Then
                pbTxtAlignB.BackColor = AlignSelectColor
            ElseIf TextDataSet.TextAlign = ContentAlignment.BottomRight Then
                pbTxtAlignBR.BackColor = AlignSelectColor
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reverses SetTxtAlign, so a value round-trips unchanged. Toggling direction keeps the lit
    ''' cell but mirrors the result: the top-right cell gives TopLeft under RTL and TopRight without
    ''' it. If no cell has the selection color, no branch returns and the function yields
    ''' ContentAlignment's default value.
    ''' </summary>
    Private Function GetTxtAlign(ByVal TextDataSet As TextProperty) As ContentAlignment
        If TextDataSet.RTL <> 0 Then
            If pbTxtAlignTL.BackColor = AlignSelectColor Then
                Return ContentAlignment.TopRight
            ElseIf pbTxtAlignT.BackColor = AlignSelectColor Then
                Return ContentAlignment.TopCenter
            ElseIf pbTxtAlignTR.BackColor = AlignSelectColor Then
                Return ContentAlignment.TopLeft
            ElseIf pbTxtAlignL.BackColor = AlignSelectColor Then
                Return ContentAlignment.MiddleRight
            ElseIf pbTxtAlignC.BackColor = AlignSelectColor Then
                Return ContentAlignment.MiddleCenter
            ElseIf pbTxtAlignR.BackColor = AlignSelectColor Then
                Return ContentAlignment.MiddleLeft
            ElseIf pbTxtAlignBL.BackColor = AlignSelectColor Then
                Return ContentAlignment.BottomRight
            ElseIf pbTxtAlignB.BackColor = AlignSelectColor Then
                Return ContentAlignment.BottomCenter
            ElseIf pbTxtAlignBR.BackColor = AlignSelectColor Then
                Return ContentAlignment.BottomLeft
            End If
        Else
            If pbTxtAlignTL.BackColor = AlignSelectColor Then
                Return ContentAlignment.TopLeft
            ElseIf pbTxtAlignT.BackColor = AlignSelectColor Then
                Return ContentAlignment.TopCenter
            ElseIf pbTxtAlignTR.BackColor = AlignSelectColor Then
                Return ContentAlignment.TopRight
            ElseIf pbTxtAlignL.BackColor = AlignSelectColor Then
                Return ContentAlignment.MiddleLeft
            ElseIf pbTxtAlignC.BackColor = AlignSelectColor Then
                Return ContentAlignment.MiddleCenter
            ElseIf pbTxtAlignR.BackColor = AlignSelectColor Then
                Return ContentAlignment.MiddleRight
            ElseIf pbTxtAlignBL.BackColor = AlignSelectColor Then
                Return ContentAlignment.BottomLeft
            ElseIf pbTxtAlignB.BackColor = AlignSelectColor Then
                Return ContentAlignment.BottomCenter
            ElseIf pbTxtAlignBR.BackColor = AlignSelectColor Then
                Return ContentAlignment.BottomRight
            End If
        End If
    End Function
    ''' <summary>
    ''' Clicking the button part opens the same drop-down as the arrow.
    ''' </summary>
    Private Sub tsbShadowAlign_ButtonClick(sender As Object, e As EventArgs) Handles tsbShadowAlign.ButtonClick
        tsbShadowAlign.ShowDropDown()
    End Sub
    Private Sub tsbShadowAlign_Click(sender As Object, e As EventArgs) Handles tsbShadowAlign.Click
        ' If the shadow is off, this click turns it on with a bottom-right shadow.
        If tsmiNoneShadow.Checked Then mTextDataSet.ShadowType = TemplatesShadow.BottomRight

        SetShadowAlign()
        UpdateData()
    End Sub
    Private Sub tsMenuItems_ShadowAlign_Click(sender As Object, e As EventArgs) Handles tsmiNoneShadow.Click, tsmiBottomRightShadow.Click, tsmiBottomLeftShadow.Click, tsmiTopRightShadow.Click, tsmiTopLeftShadow.Click
        ' Each item is told apart by its control name. The name is read late-bound, and Option
        ' Compare Text makes the comparison case-insensitive.
        If sender.Name = "tsmiNoneShadow" Then
            mTextDataSet.ShadowType = TemplatesShadow.None
        ElseIf sender.Name = "tsmiBottomRightShadow" Then
            mTextDataSet.ShadowType = TemplatesShadow.BottomRight
        ElseIf sender.Name = "tsmiBottomLeftShadow" Then
            mTextDataSet.ShadowType = TemplatesShadow.BottomLeft
        ElseIf sender.Name = "tsmiTopRightShadow" Then
            mTextDataSet.ShadowType = TemplatesShadow.TopRight
        ElseIf sender.Name = "tsmiTopLeftShadow" Then
            mTextDataSet.ShadowType = TemplatesShadow.TopLeft
        End If

        ' UpdateData copies the shadow type from mTextDataSet, so the change is stored there
        ' before the update.
        SetShadowAlign()
        UpdateData()
    End Sub
    ''' <summary>
    ''' Clears every shadow item, then checks the one matching mTextDataSet, so at most one is
    ''' checked; a type outside the five listed leaves none checked.
    ''' </summary>
    Private Sub SetShadowAlign()
        tsmiNoneShadow.Checked = False
        tsmiBottomRightShadow.Checked = False
        tsmiBottomLeftShadow.Checked = False
        tsmiTopRightShadow.Checked = False
        tsmiTopLeftShadow.Checked = False

        If mTextDataSet.ShadowType = TemplatesShadow.None Then
            tsmiNoneShadow.Checked = True
        ElseIf mTextDataSet.ShadowType = TemplatesShadow.BottomRight Then
            tsmiBottomRightShadow.Checked = True
        ElseIf mTextDataSet.ShadowType = TemplatesShadow.BottomLeft Then
            tsmiBottomLeftShadow.Checked = True
        ElseIf mTextDataSet.ShadowType = TemplatesShadow.TopRight Then
            tsmiTopRightShadow.Checked = True
        ElseIf mTextDataSet.ShadowType = TemplatesShadow.TopLeft Then
            tsmiTopLeftShadow.Checked = True
        End If
    End Sub
    Private Sub tsmiShadowColor_Click(sender As Object, e As EventArgs) Handles tsmiShadowColor.Click
        If mShadowColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The shadow color goes only into mTextDataSet; UpdateData passes it on.
            mTextDataSet.ShadowColor = mShadowColorDialog.Color
            UpdateData()
        End If
    End Sub
    ''' <summary>
    ''' Sends the settings last passed in, together with any shadow edits written into them, without
    ''' resetting the controls.
    ''' </summary>
    Private Sub cbCancel_Click(sender As Object, e As EventArgs) Handles cbCancel.Click
        RaiseEvent ChangedSetting(mTextDataSet)
    End Sub
    ''' <summary>
    ''' Focuses the form when the mouse moves over its empty area.
    ''' </summary>
    Private Sub TextToolbarForm_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        MyBase.Select()
    End Sub
End Class
