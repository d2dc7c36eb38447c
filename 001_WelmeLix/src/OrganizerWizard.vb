' Runs a three-step wizard dialog that gathers page-layout choices and returns them through public
' fields when the dialog ends with OK. The constructor only stores the four image lists, and the
' Shown handler fills the thumbnails afterwards. Built-in and user templates share one index
' space, with user entries offset by the built-in count. The templatesShow table maps that index
' to the template's TemplateCount and drives the count checkboxes, the visible list and the final
' selection. The index field is the current step: Next and Back move it, CheckControl redraws from
' it, and reaching 3 collects every choice and sets DialogResult to OK.
Option Compare Text

Public Class OrganizerWizard
    ''' <summary>
    ''' Filled only at finish with the PageProperty of every template whose count is checked,
    ''' grouped by ascending count and then by combined index.
    ''' </summary>
    Public imagesPerPage As New ArrayList
    Public existingPages As OrganizerExistingPages
    Public imagesToUse As OrganizerImagesToUse
    Public sameTemplate As Boolean
    Public backgroundPath As String

    ''' <summary>
    ''' Current step from 0 to 2; the value 3 is reached only on finish and means the results have
    ''' been written.
    ''' </summary>
    Private index As Integer

    Private m_templatesList As ImageLstTempl = Nothing
    Private m_backgroundsList As ImageLstUserBack = Nothing
    Private m_myTemplatesList As ImageLstTempl = Nothing
    Private m_myBackgroundsList As ImageLstUserBack = Nothing
    ''' <summary>
    ''' Key is the combined template index and value is its TemplateCount; with 4 built-in and 2
    ''' user templates the keys are 0 to 5, and the user templates sit at 4 and 5.
    ''' </summary>
    Private templatesShow As New Hashtable

    ''' <summary>
    ''' Only keeps the lists; thumbnails are built later in the Shown handler, so the lists must
    ''' stay filled until the dialog is shown.
    ''' </summary>
    Public Sub New(ByRef templatesList As ImageLstTempl, ByRef myTemplatesList As ImageLstTempl, ByRef backgroundsList As ImageLstUserBack, ByRef myBackgroundsList As ImageLstUserBack)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Runs after InitializeComponent so that the designer controls already exist when their
        ' captions are set.
        TranslateAllComponents(Me, Nothing)

        m_templatesList = templatesList
        m_myTemplatesList = myTemplatesList
        m_backgroundsList = backgroundsList
        m_myBackgroundsList = myBackgroundsList
    End Sub

    ''' <summary>
    ''' Adds list items and images in the same order, so item i uses image i; with 3 built-in and 2
    ''' user backgrounds, items 3 and 4 are the user ones with images 3 and 4.
    ''' </summary>
    Public Sub LoadBackgrounds()
        Dim idx As Integer

        'load first step backgrounds thumbs
        For idx = 0 To m_backgroundsList.GetCount() - 1
            ' The item shows only the file name, while the Tag keeps the full path that finishing
            ' copies into backgroundPath.
            Dim li As New ListViewItem(System.IO.Path.GetFileName(m_backgroundsList.GetBack(idx)))
            li.Tag = m_backgroundsList.GetBack(idx)
            lvwBackgroundsList.Items.Add(li)
        Next

        For idx = 0 To m_myBackgroundsList.GetCount() - 1
            Dim li As New ListViewItem(System.IO.Path.GetFileName(m_myBackgroundsList.GetBack(idx)))
            li.Tag = m_myBackgroundsList.GetBack(idx)
            lvwBackgroundsList.Items.Add(li)
        Next

        'get backgrounds long images

        For idx = 0 To m_backgroundsList.GetCount() - 1
            Try
                ' An image that fails to load is replaced by a blank one, so image indices stay
                ' aligned with the list items.
                ILBackgrounds.Images.Add(m_backgroundsList.GetImage(idx))
            Catch ex As Exception
                ILBackgrounds.Images.Add(New Bitmap(ILBackgrounds.ImageSize.Width, ILBackgrounds.ImageSize.Height))
            End Try
        Next

        ' User backgrounds follow the built-in ones and use the same blank-bitmap fallback,
        ' keeping the offset equal to the built-in count.
        For idx = 0 To m_myBackgroundsList.GetCount() - 1
            Try
                ILBackgrounds.Images.Add(m_myBackgroundsList.GetImage(idx))
            Catch ex As Exception
                ILBackgrounds.Images.Add(New Bitmap(ILBackgrounds.ImageSize.Width, ILBackgrounds.ImageSize.Height))
            End Try
        Next

        ' Image indices are set only after every image is in ILBackgrounds, so each index refers
        ' to an image that already exists.
        For idx = 0 To m_backgroundsList.GetCount() - 1
            lvwBackgroundsList.Items(idx).ImageIndex = idx
        Next

        For idx = 0 To m_myBackgroundsList.GetCount() - 1
            ' A user background's list position and image position are both shifted by the
            ' built-in count.
            lvwBackgroundsList.Items(m_backgroundsList.GetCount() + idx).ImageIndex = m_backgroundsList.GetCount() + idx
        Next

    End Sub

    ''' <summary>
    ''' Must run only once per dialog, because Hashtable.Add throws on a key that already exists.
    ''' The ILTemplates image index ends up equal to the templatesShow key.
    ''' </summary>
    Public Sub LoadTemplates()
        Dim idx As Integer

        Dim pd As PageProperty
        For idx = 0 To m_templatesList.GetCount() - 1
            ILTemplates.Images.Add(m_templatesList.GetImage(idx))
            pd = m_templatesList.GetPageData(idx)
            templatesShow.Add(idx, pd.TemplateCount)
        Next

        For idx = 0 To m_myTemplatesList.GetCount() - 1
            ILTemplates.Images.Add(m_myTemplatesList.GetImage(idx))
            pd = m_myTemplatesList.GetPageData(idx)
            ' User templates continue the numbering after the built-in ones, which is the same
            ' offset the finish code later subtracts.
            templatesShow.Add(m_templatesList.GetCount() + idx, pd.TemplateCount)
        Next

        ' A count checkbox is enabled only when at least one template has exactly that count;
        ' counts outside 1 to 10 never get a checkbox that can show them.
        chkT1.Enabled = templatesShow.ContainsValue(1)
        chkT2.Enabled = templatesShow.ContainsValue(2)
        chkT3.Enabled = templatesShow.ContainsValue(3)
        chkT4.Enabled = templatesShow.ContainsValue(4)
        chkT5.Enabled = templatesShow.ContainsValue(5)
        chkT6.Enabled = templatesShow.ContainsValue(6)
        chkT7.Enabled = templatesShow.ContainsValue(7)
        chkT8.Enabled = templatesShow.ContainsValue(8)
        chkT9.Enabled = templatesShow.ContainsValue(9)
        chkT10.Enabled = templatesShow.ContainsValue(10)
    End Sub


    ''' <summary>
    ''' DoEvents lets the form paint before the thumbnails load. Templates must load before chkT2
    ''' and chkT3 are checked, because checking them raises chkTCheckedChanged, which reads
    ''' templatesShow to fill the list.
    ''' </summary>
    Private Sub OrganizerWizard_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Application.DoEvents()
        LoadTemplates()
        LoadBackgrounds()
        chkT2.Checked = chkT2.Enabled
        chkT3.Checked = chkT3.Enabled
        Me.UseWaitCursor = False

    End Sub


    ''' <summary>
    ''' Starts on the first step; CheckControl shows pnlStep1, disables Back and sets the Next
    ''' caption.
    ''' </summary>
    Private Sub OrganizerWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        index = 0
        CheckControl()
    End Sub
    Private Sub OrganizerWizard_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub
    ''' <summary>
    ''' Enter moves forward only from the first step; on any later step it goes back instead.
    ''' </summary>
    Private Sub OrganizerWizard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            If index = 0 Then
                btnNext_Click(sender, e)
            Else
                btnBack_Click(sender, e)
            End If

        End If

    End Sub

    ''' <summary>
    ''' One handler serves all eleven checkboxes and rebuilds the whole template list from scratch
    ''' on every change.
    ''' </summary>
    Private Sub chkTCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkT2.CheckedChanged, chkT1.CheckedChanged, chkT3.CheckedChanged, chkT4.CheckedChanged, chkT5.CheckedChanged, chkT6.CheckedChanged, chkT7.CheckedChanged, chkT8.CheckedChanged, chkT9.CheckedChanged, chkT10.CheckedChanged, chkTAll.CheckedChanged
        Dim atLeastOneSelected As Boolean = chkT1.Checked OrElse chkT2.Checked OrElse chkT3.Checked OrElse chkT4.Checked OrElse chkT5.Checked OrElse chkT6.Checked OrElse chkT7.Checked OrElse chkT8.Checked OrElse chkT9.Checked OrElse chkT10.Checked OrElse chkTAll.Checked

        ' Unchecking the last box is undone by checking the sender again. That raises this handler
        ' again from inside itself, and both calls rebuild the same list.
        If Not atLeastOneSelected Then
            CType(sender, CheckBox).Checked = True
        End If

        ' Items have empty text and use the combined index as their image index, so the list shows
        ' only ILTemplates thumbnails, grouped by ascending count.
        lvwTemplatesList.Clear()
        Dim idx As Integer
        If chkT1.Checked Then
            ' Keys run without gaps from 0 to Count - 1, so every lookup by idx finds an entry.
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 1 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If
        If chkT2.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 2 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If
        If chkT3.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 3 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If

        If chkT4.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 4 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If

        If chkT5.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 5 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If

        If chkT6.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 6 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If
        If chkT7.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 7 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If
        If chkT8.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 8 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If
        If chkT9.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 9 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If

        If chkT10.Checked Then
            For idx = 0 To templatesShow.Count - 1
                If templatesShow.Item(idx) = 10 Then
                    lvwTemplatesList.Items.Add("", idx)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears any selection at once, so the list only previews the templates; the checkboxes alone
    ''' decide what the finish code collects.
    ''' </summary>
    Private Sub lvwTemplatesList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwTemplatesList.SelectedIndexChanged
        Dim idx As Integer = 0
        For idx = 0 To lvwTemplatesList.SelectedItems.Count - 1
            lvwTemplatesList.SelectedItems.Item(idx).Selected = False
        Next

    End Sub

    ''' <summary>
    ''' Turning off the background list also means its selection no longer matters; CheckControl
    ''' re-evaluates whether Next or Finish is allowed on the last step.
    ''' </summary>
    Private Sub chkNoBackground_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNoBackground.CheckedChanged

        If chkNoBackground.Checked Then
            lvwBackgroundsList.Enabled = False
        Else
            lvwBackgroundsList.Enabled = True
        End If
        CheckControl()
    End Sub

    ''' <summary>
    ''' Selecting or deselecting a background can enable or disable Finish on the last step.
    ''' </summary>
    Private Sub lvwBackgroundsList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwBackgroundsList.SelectedIndexChanged
        CheckControl()
    End Sub


    ''' <summary>
    ''' Deleting pages cannot be combined with using only unused images, so that pair is switched to
    ''' all images.
    ''' </summary>
    Private Sub rdbDeletePages_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbDeletePages.CheckedChanged
        If rdbDeletePages.Checked Then
            If rdbUnusedImages.Checked Then rdbAllImages.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the handler above, so it holds whichever of the two radio buttons changes last.
    ''' </summary>
    Private Sub rdbUnusedImages_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbUnusedImages.CheckedChanged
        If rdbDeletePages.Checked Then
            If rdbUnusedImages.Checked Then rdbAllImages.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown as a dialog closes it, and no result fields are
    ''' written.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Back is enabled only when index is above 0, so the step cannot go below 0 from the button.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        index -= 1
        CheckControl()
    End Sub

    ''' <summary>
    ''' CheckControl runs before the finish check, so at index 3 no step panel is visible and Next
    ''' is disabled while the dialog closes.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        index += 1
        CheckControl()
        If index = 3 Then
            ' Deleting pages is the default; leaving pages applies only when its radio button is
            ' checked.
            existingPages = OrganizerExistingPages.DeletePages
            If rdbLeavePages.Checked Then existingPages = OrganizerExistingPages.LeavePages

            ' Selected images is the fallback when neither the all-images nor the unused-images
            ' button is checked.
            imagesToUse = OrganizerImagesToUse.SelectedImages
            If rdbAllImages.Checked Then imagesToUse = OrganizerImagesToUse.AllImages
            If rdbUnusedImages.Checked Then imagesToUse = OrganizerImagesToUse.UnusedImages

            Dim idx As Integer
            ' Each block turns the combined index back into its source list. With 4 built-in
            ' templates, idx 2 reads built-in entry 2 and idx 5 reads user entry 5 - 4 = 1.
            If chkT1.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 1 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If
            If chkT2.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 2 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If

                    End If
                Next
            End If
            If chkT3.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 3 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If
            If chkT4.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 4 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If
            If chkT5.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 5 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If
            If chkT6.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 6 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If
            If chkT7.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 7 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If
            If chkT8.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 8 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If

            If chkT9.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 9 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If

            If chkT10.Checked Then
                For idx = 0 To templatesShow.Count - 1
                    If templatesShow.Item(idx) = 10 Then
                        If idx < m_templatesList.GetCount Then
                            imagesPerPage.Add(m_templatesList.GetPageData(idx))
                        Else
                            imagesPerPage.Add(m_myTemplatesList.GetPageData(idx - m_templatesList.GetCount))
                        End If
                    End If
                Next
            End If


            ' Copied as it stands; how the flag is applied depends on the caller that reads these
            ' fields.
            sameTemplate = chkSameTemplate.Checked

            backgroundPath = ""
            If Not chkNoBackground.Checked Then
                ' Finish is enabled on the last step only when exactly one background is selected
                ' or no-background is checked, so SelectedItems(0) exists here and its Tag holds
                ' the full path.
                backgroundPath = lvwBackgroundsList.SelectedItems(0).Tag
            End If
            Me.DialogResult = DialogResult.OK

        End If

    End Sub

    ''' <summary>
    ''' Recomputes buttons, panels and caption from index alone. On step 2 with no-background
    ''' unchecked, Next is enabled only when exactly one background is selected; with zero or two it
    ''' stays disabled.
    ''' </summary>
    Private Sub CheckControl()
        btnBack.Enabled = index > 0
        btnNext.Enabled = (index = 0) OrElse (index = 1) OrElse ((index = 2) AndAlso ((chkNoBackground.Checked) OrElse ((Not chkNoBackground.Checked) AndAlso (lvwBackgroundsList.SelectedItems.Count = 1))))
        pnlStep1.Visible = index = 0
        pnlStep2.Visible = index = 1
        pnlStep3.Visible = index = 2
        If index = 2 Then
            ' The last step's button reads Finish, and like the other captions it passes through
            ' TRE.
            btnNext.Text = TRE("Finish")
        Else
            btnNext.Text = TRE("Next>")
        End If

    End Sub

End Class
