' A text-entry panel where the user sets the font, bold/italic/underline style, color, direction
' and alignment, and sees the result live in txtText. Every control handler funnels into SetText,
' which rebuilds the font and copies the current UI state into the public fields (FontName,
' Scription, FontStyles, StringAlign, isRightToLeft, LinesNum) that the host reads. SetText
' restarts Timer1, whose tick raises Changed once after edits pause. LoadSettings fills the fields
' and controls from a settings array, and the ifInitializing flag mutes SetText while controls are
' being set.
Option Compare Text

Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Windows.Forms

Public Class TextEditControl
    Public FontName As String = "Arial"
    Public Scription As String = "Type Your Text Here"
    Public FontSize As Integer = 15
    Public LinesNum As Integer
    Public StringAlign As StringAlignment
    Public FontStyles As FontStyle
    Public isRightToLeft As Boolean = False
    Public FontColor As Color = Color.FromArgb(0, 0, 0)

    Event Changed()
    Event SampleColor(ByVal isSampleColor As Boolean)
    ''' <summary>
    ''' Holds the color dialog's custom palette after the first confirmed pick, so later openings
    ''' show the same custom colors; it stays Nothing until then.
    ''' </summary>
    Private CustomColors() As Integer = Nothing

    Public Sub New()
        ' This call is required by the Win Form Designer.
        InitializeComponent()
        TranslateAllComponents(Me, ToolTip1)
    End Sub

    ''' <summary>
    ''' While True, SetText returns at once, so assigning control values in code does not rebuild
    ''' the font or schedule Changed.
    ''' </summary>
    Private ifInitializing As Boolean = False
    Private lastFont As Font = Nothing
    Private Sub TextEditForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting txtText.Text and cbxFont.Text below fires their change handlers, which the flag
        ' mutes; SetText(False) then applies the state once without raising Changed.
        ifInitializing = True
        txtText.Text = Scription
        tsbColorSelect.BackColor = FontColor

        InitializeFont()
        ifInitializing = False
        SetText(False)
        Focus()
        [Select]()
        txtText.Select()
        txtText.SelectAll()
        tsTextTool.RightToLeft = RightToLeft.No
    End Sub

    Private Sub InitializeFont()
        With cbxFont
            .ReloadFonts()
            .Text = FontName
        End With
    End Sub

    ''' <summary>
    ''' With On Error Resume Next, any failing statement is skipped and the rest still run, so the
    ''' fields can be partly updated.
    ''' </summary>
    Private Sub SetText(Optional ByVal isSendEvent As Boolean = True)
        If ifInitializing Then Exit Sub
        On Error Resume Next
        Dim myFont As Font
        Dim myFontStyle As FontStyle
        If tsbBold.Checked Then
            myFontStyle = FontStyle.Bold
        End If
        If tsbItalic.Checked Then
            myFontStyle = myFontStyle Or FontStyle.Italic
        End If
        If tsbUnderline.Checked Then
            myFontStyle = myFontStyle Or FontStyle.Underline
        End If

        myFont = New Font(cbxFont.Text, FontSize, myFontStyle, GraphicsUnit.Point)

        FontStyles = myFontStyle
        txtText.Font = myFont
        ' The previous font is disposed only after the text box has switched to the new one, so
        ' the control keeps exactly one live font from here.
        If lastFont IsNot Nothing Then lastFont.Dispose()
        lastFont = myFont
        FontName = cbxFont.Text
        Scription = txtText.Text
        isRightToLeft = txtText.RightToLeft = RightToLeft.Yes
        ' LinesNum counts only when the last line has text. For example, "a" CrLf "b" gives two
        ' lines and sets 2, but a trailing line break leaves an empty last line and keeps the old
        ' count.
        If txtText.Lines(txtText.Lines.Length - 1) <> "" Then
            LinesNum = txtText.Lines.Length
        End If

        ' In right-to-left layout Near is the right edge, so the Left button maps to Far and Right
        ' to Near; Center is the same in both directions. If no button is checked, StringAlign
        ' keeps its previous value.
        If tsbAlignLeft.Checked Then
            If isRightToLeft Then
                StringAlign = StringAlignment.Far
            Else
                StringAlign = StringAlignment.Near
            End If
        Else
            If tsbAlignRight.Checked Then
                If isRightToLeft Then
                    StringAlign = StringAlignment.Near
                Else
                    StringAlign = StringAlignment.Far
                End If
            Else
                If tsbAlignCenter.Checked Then
                    StringAlign = StringAlignment.Center
                End If
            End If
        End If

        ' Turning Timer1 off and on restarts its interval, so rapid edits push the tick back and
        ' Changed is raised once after the last one.
        If isSendEvent Then
            Timer1.Enabled = False
            Application.DoEvents()
            Timer1.Enabled = True
            Application.DoEvents()
        End If
    End Sub


    Private Sub cbxFont_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxFont.SelectedIndexChanged
        SetText()
    End Sub


    Private Sub tsbBold_Click(sender As Object, e As EventArgs) Handles tsbBold.Click
        SetText()
    End Sub

    Private Sub tsbItalic_Click(sender As Object, e As EventArgs) Handles tsbItalic.Click
        SetText()
    End Sub
    Private Sub tsbUnderline_Click(sender As Object, e As EventArgs) Handles tsbUnderline.Click
        SetText()
    End Sub

    Private Sub tsbColorSelect_Click(sender As Object, e As EventArgs) Handles tsbColorSelect.Click
        ' Leaves sample mode before opening the dialog, so the two ways of choosing a color are
        ' not active together.
        If tsbSampleColor.Checked = True Then
            tsbSampleColor.Checked = False
        End If

        If Not CustomColors Is Nothing Then
            myColorDialog.CustomColors = CustomColors
        End If

        If myColorDialog.ShowDialog() = DialogResult.OK Then
            FontColor = myColorDialog.Color
            CustomColors = myColorDialog.CustomColors
            tsbColorSelect.BackColor = FontColor
        End If

        ' Runs even when the dialog is cancelled, so Changed is still scheduled.
        SetText()
    End Sub

    Private Sub tsbSampleColor_Click(sender As Object, e As EventArgs) Handles tsbSampleColor.Click
        If tsbSampleColor.Checked = False Then
            tsbColorSelect.Select()
        End If
        RaiseEvent SampleColor(tsbSampleColor.Checked)
    End Sub

    Private Sub txtText_TextChanged(sender As Object, e As EventArgs) Handles txtText.TextChanged
        SetText()
    End Sub

    ''' <summary>
    ''' The timer is one-shot: it stops itself before raising Changed and starts again only when
    ''' SetText restarts it.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Application.DoEvents()
        RaiseEvent Changed()
    End Sub

    Private Sub tsbLTR_Click(sender As Object, e As EventArgs) Handles tsbLTR.Click
        tsbRTL.Checked = False
        txtText.RightToLeft = RightToLeft.No
        SetText()
    End Sub

    Private Sub tsbRTL_Click(sender As Object, e As EventArgs) Handles tsbRTL.Click
        tsbLTR.Checked = False
        txtText.RightToLeft = RightToLeft.Yes
        SetText()
    End Sub

    Private Sub txtText_RightToLeftChanged(sender As Object, e As EventArgs) Handles txtText.RightToLeftChanged
        If txtText.Text <> "" Then
            SetText()
        End If
    End Sub

    Private Sub tsbAlignLeft_Click(sender As Object, e As EventArgs) Handles tsbAlignLeft.Click
        tsbAlignCenter.Checked = False
        tsbAlignRight.Checked = False
        If txtText.Text <> "" Then
            SetText()
        End If
    End Sub

    Private Sub tsbAlignCenter_Click(sender As Object, e As EventArgs) Handles tsbAlignCenter.Click
        tsbAlignLeft.Checked = False
        tsbAlignRight.Checked = False
        If txtText.Text <> "" Then
            SetText()
        End If
    End Sub

    Private Sub tsbAlignRight_Click(sender As Object, e As EventArgs) Handles tsbAlignRight.Click
        tsbAlignLeft.Checked = False
        tsbAlignCenter.Checked = False
        If txtText.Text <> "" Then
            SetText()
        End If
    End Sub

    ''' <summary>
    ''' Reads indexes 11, 12, 15, 17, 20 and 21, so the array needs at least 22 entries. A short
    ''' array or an unconvertible value jumps to L0, which returns False. Fields assigned before the
    ''' failing index keep their new values.
    ''' </summary>
    Public Function LoadSettings(ByVal Setting() As String) As Boolean
        On Error GoTo L0
        ifInitializing = True
        StringAlign = CType(Setting(11), StringAlignment)
        FontStyles = CType(Setting(12), FontStyle)
        FontName = Setting(15)
        FontColor = Color.FromArgb(CType(Setting(17), Integer))
        isRightToLeft = CType(Setting(20), Boolean)
        Scription = Setting(21)

        tsbLTR.Checked = Not isRightToLeft
        tsbRTL.Checked = isRightToLeft
        txtText.RightToLeft = If(isRightToLeft, RightToLeft.Yes, RightToLeft.No)

        If StringAlign = StringAlignment.Center Then
            tsbAlignCenter.Checked = True
            tsbAlignLeft.Checked = False
            tsbAlignRight.Checked = False
        Else ' не центр
            tsbAlignCenter.Checked = False
            ' This reverses the mapping in SetText: in right-to-left mode Near lights the Right
            ' button, and in left-to-right mode it lights Left.
            If isRightToLeft Then
                If StringAlign = StringAlignment.Near Then
                    tsbAlignLeft.Checked = False
                    tsbAlignRight.Checked = True
                Else
                    tsbAlignLeft.Checked = True
                    tsbAlignRight.Checked = False
                End If
            Else '       L-R - стандарт
                If StringAlign = StringAlignment.Near Then
                    tsbAlignLeft.Checked = True
                    tsbAlignRight.Checked = False
                Else
                    tsbAlignLeft.Checked = False
                    tsbAlignRight.Checked = True
                End If
            End If
        End If
        cbxFont.Text = FontName
        tsbBold.Checked = (FontStyles And FontStyle.Bold) <> 0
        tsbItalic.Checked = (FontStyles And FontStyle.Italic) <> 0
        tsbUnderline.Checked = (FontStyles And FontStyle.Underline) <> 0

        myColorDialog.Color = FontColor
        tsbColorSelect.BackColor = FontColor

        txtText.Text = Scription

        ' The flag is cleared before this SetText, so the loaded state is applied in one pass and
        ' Changed is raised after the timer interval.
        ifInitializing = False
        SetText()

        Return True
L0:
        ifInitializing = False
        Return False
    End Function
End Class
