' Implements a dialog for choosing the program's interface language from a combo box. Each
' selection previews the word for "language" in that language on the label. Set maps the same
' index to a Language value and an English name. It then writes the name to the version file and
' the registry and closes with OK. Both Select Case blocks depend on the combo box items being in
' the same order.
Imports System.IO

Public Class SetLanguage

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub cmbLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLanguage.SelectedIndexChanged
        ' Indices 0 to 11 must match the item order in cmbLanguage; any other index leaves the
        ' label text unchanged.
        Select Case cmbLanguage.SelectedIndex
            Case 0
                lblLanguage.Text = "Language:"
            Case 1
                lblLanguage.Text = "Taal:"
            Case 2
                lblLanguage.Text = "Langue:"
            Case 3
                lblLanguage.Text = "Sprache:"
            Case 4
                lblLanguage.Text = "语言"
            Case 5
                lblLanguage.Text = "Dil:"
            Case 6
                lblLanguage.Text = "Lengua:"
            Case 7
                lblLanguage.Text = "Língua:"
            Case 8
                lblLanguage.Text = "γλώσσα:"
            Case 9
                lblLanguage.Text = "Lingua:"
            Case 10
                lblLanguage.Text = "Язык:"
            Case 11
                lblLanguage.Text = "שפה:"
        End Select
    End Sub

    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click
        Dim lang As String

        ' The index-to-language mapping must stay aligned with the preview block above, otherwise
        ' the label and the stored language disagree.
        Select Case cmbLanguage.SelectedIndex
            Case 0
                ProgramLanguage = Language.English
                lang = "English"
            Case 1
                ProgramLanguage = Language.Flemish
                lang = "Flemish"
            Case 2
                ProgramLanguage = Language.French
                lang = "French"
            Case 3
                ProgramLanguage = Language.German
                lang = "German"
            Case 4
                ProgramLanguage = Language.China
                lang = "China"
            Case 5
                ProgramLanguage = Language.Turkish
                lang = "Turkish"
            Case 6
                ProgramLanguage = Language.Spanish
                lang = "Spanish"
            Case 7
                ProgramLanguage = Language.Portuguese
                lang = "Portuguese"
            Case 8
                ProgramLanguage = Language.Greek
                lang = "Greek"
            Case 9
                ProgramLanguage = Language.Italian
                lang = "Italian"
            Case 10
                ProgramLanguage = Language.Russian
                lang = "Russian"
            Case 11
                ProgramLanguage = Language.Hebrew
                lang = "Hebrew"
        End Select

        ' The StreamWriter replaces any existing content, so the file always ends up holding
        ' exactly two lines, first AlbumVersion and then the language name. Close flushes the text
        ' to disk.
        Dim fi As New StreamWriter(CommonUtil.GetVersionFilePath)
        fi.WriteLine(AlbumVersion)
        fi.WriteLine(lang)
        fi.Close()
        ' Stores the same name under the application's VB settings key as well, so it can be read
        ' back with GetSetting.
        SaveSetting("CalvezaPro", "Config", "ProgramLanguage", lang)

        ' Setting DialogResult closes the modal dialog and makes ShowDialog return OK to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Escape behaves the same as the Exit button.
    ''' </summary>
    Private Sub SetLanguage_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Preselecting index 0 fires SelectedIndexChanged, so the label starts with the English text.
    ''' </summary>
    Private Sub SetLanguage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmbLanguage.SelectedIndex = 0
    End Sub


End Class
