' A floating control panel for a slide show that turns clicks, checkbox, combo box and trackbar
' changes into events for the owning form to handle, without changing slides itself. The owner
' seeds every control through InitMenu and keeps the trackbar position current with UpdateSlide,
' so the panel mirrors the show's state. Play and Pause swap which picture box is visible, so
' after InitMenu or a click only one of them is shown. Control text is translated when the form
' loads, and Escape closes the panel.
Imports System.Windows.Forms

Public Class MenuBar


    Public Event PageNext()
    Public Event PagePrevious()
    Public Event PageFirst()
    Public Event PageLast()
    Public Event Play()
    Public Event Pause()
    Public Event RepeatShow(ByVal f As Boolean)
    Public Event SlideDelay(ByVal s As Integer)
    Public Event GoToSlide(ByVal p As Integer)
    Public Event BackgroundColor(ByVal c As Drawing.Color)
    Public Event Sound(ByVal f As Boolean)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        For n As Integer = 1 To 60
            ' Offers whole-second style delay choices from 1 to 60.
            cmbSlideDelay.Items.Add(n)
        Next
        ' The integer 5 is converted implicitly to the combo box text, giving the default delay.
        cmbSlideDelay.Text = 5

    End Sub

    Private Sub MenuBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The language table for this form's type is loaded before the controls are translated.
        modTranslate.LoadLanguage(Me.GetType)
        modTranslate.TranslateAllComponents(Me, Nothing)
    End Sub

    Private Sub MenuBar_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.Dispose()
    End Sub


    Private Sub MenuBar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sound is the checked state of the sound option, and issound only decides whether it can be
    ''' toggled. Changing Checked or Value here raises the matching handlers below, so the owner may
    ''' get RepeatShow, Sound or ValueChanged echoes during setup.
    ''' </summary>
    Public Sub InitMenu(ByVal sound As Boolean, ByVal issound As Boolean, ByVal backColor As Drawing.Color, ByVal slide As Integer, ByVal repeat As Boolean, ByVal play As Boolean, ByVal delay As Integer, ByVal maxslide As Integer)

        Me.chkSound.Checked = sound
        Me.chkSound.Enabled = issound
        Me.btnBackgroundColor.BackColor = backColor
        Me.ColorDialog1.Color = backColor
        ' Maximum is set before Value because a TrackBar throws if Value is assigned above the
        ' current Maximum.
        Me.trbGoToSlide.Maximum = maxslide
        Me.trbGoToSlide.Value = slide
        Me.chkRepeatShow.Checked = repeat
        Me.pctPlay.Visible = Not (play)
        Me.pctPause.Visible = play
        Me.cmbSlideDelay.Text = delay
    End Sub

    Public Sub UpdateSlide(ByVal slide As Integer)
        Me.trbGoToSlide.Value = slide
    End Sub

    ''' <summary>
    ''' Fakes a pressed look by nudging the picture one pixel right and down, and the MouseUp
    ''' handler undoes it, so the two must stay balanced.
    ''' </summary>
    Private Sub pctButtonMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctNext.MouseDown, pctPrevious.MouseDown, pctFirst.MouseDown, pctLast.MouseDown, pctPause.MouseDown, pctPlay.MouseDown
        CType(sender, Windows.Forms.PictureBox).Left += 1
        CType(sender, Windows.Forms.PictureBox).Top += 1
    End Sub
    Private Sub pctButtonMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctNext.MouseUp, pctPrevious.MouseUp, pctFirst.MouseUp, pctLast.MouseUp, pctPause.MouseUp, pctPlay.MouseUp
        CType(sender, Windows.Forms.PictureBox).Left -= 1
        CType(sender, Windows.Forms.PictureBox).Top -= 1
    End Sub


    Private Sub btnBackgroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackgroundColor.Click
        If ColorDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            btnBackgroundColor.BackColor = ColorDialog1.Color
            RaiseEvent BackgroundColor(ColorDialog1.Color)
        End If

    End Sub

    Private Sub chkRepeatShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRepeatShow.CheckedChanged
        RaiseEvent RepeatShow(chkRepeatShow.Checked)

    End Sub

    Private Sub chkSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSound.CheckedChanged
        RaiseEvent Sound(chkSound.Checked)
    End Sub


    Private Sub cmbSlideDelay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSlideDelay.SelectedIndexChanged
        ' The text is implicitly converted to Integer, so a selected "12" is raised as 12.
        RaiseEvent SlideDelay(cmbSlideDelay.Text)

    End Sub

    Private Sub trbGoToSlide_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbGoToSlide.Scroll
        ' Trackbar positions start at zero, so the value is shifted by one for the event, turning
        ' position 0 into slide 1.
        RaiseEvent GoToSlide(trbGoToSlide.Value + 1)
    End Sub

    Private Sub pctPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctPrevious.Click
        RaiseEvent PagePrevious()
    End Sub

    Private Sub pctNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctNext.Click
        RaiseEvent PageNext()
    End Sub

    Private Sub pctPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctPlay.Click
        ' The owner is notified first, and then the buttons swap so Pause becomes the visible
        ' control.
        RaiseEvent Play()
        pctPlay.Visible = False
        pctPause.Visible = True
    End Sub

    Private Sub pctPause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctPause.Click
        RaiseEvent Pause()
        pctPlay.Visible = True
        pctPause.Visible = False
    End Sub

    Private Sub pctFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctFirst.Click
        RaiseEvent PageFirst()
    End Sub

    Private Sub pctLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctLast.Click
        RaiseEvent PageLast()
    End Sub

    Private Sub trbGoToSlide_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbGoToSlide.ValueChanged

        ' Existing tips are cleared so the tooltip always shows the trackbar's current raw value.
        ToolTip1.RemoveAll()
        ToolTip1.SetToolTip(trbGoToSlide, trbGoToSlide.Value)

    End Sub
End Class
