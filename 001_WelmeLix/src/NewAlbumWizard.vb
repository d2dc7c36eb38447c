' Collects the settings for a new album, keeps them in AlbumMainProperty, and persists them so the
' next run reopens with the same choices. On load, defaults are written first and replaced by the
' deserialized settings when those are not empty. PopulateControls then pushes the values into the
' controls, reusing the product selection handlers so highlighting, description and OK-button
' state follow one path. Each product click or page-count edit runs CheckControl, which enables OK
' only for a chosen product and a positive page count. OK, or Enter in the page-count box, runs
' SaveParam, which fixes the page size, serializes the settings and publishes them to
' MainDataManager and the saved RTL flag.
Option Compare Text

Public Class NewAlbumWizard
    ''' <summary>
    ''' Working copy of the album settings: the selection handlers write AlbumID into it,
    ''' PopulateControls reads it into the controls, and SaveParam completes, persists and publishes
    ''' it.
    ''' </summary>
    Public AlbumMainProperty As AlbumProperty
    Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because it needs the controls the designer creates.
        TranslateAllComponents(Me, Nothing)
    End Sub
    Private Sub SaveParam()
        ' Maps the chosen product to its page width and height; for example, Horz1 gives 406.4 by
        ' 304.8.
        Select Case AlbumMainProperty.AlbumID

            Case ProductTypeID.Horz1
                AlbumMainProperty.AlbumWidth = 406.4!
                AlbumMainProperty.AlbumHeight = 304.8!
                Exit Select
            Case ProductTypeID.Horz2
                AlbumMainProperty.AlbumWidth = 330.2!
                AlbumMainProperty.AlbumHeight = 304.8!
                Exit Select
            Case ProductTypeID.Vert1
                AlbumMainProperty.AlbumWidth = 304.8!
                AlbumMainProperty.AlbumHeight = 419.1!
                Exit Select
            Case ProductTypeID.Horz4
                AlbumMainProperty.AlbumWidth = 425.4!
                AlbumMainProperty.AlbumHeight = 300

                Exit Select
            Case ProductTypeID.Horz5
                AlbumMainProperty.AlbumWidth = 475.4!
                AlbumMainProperty.AlbumHeight = 300

                Exit Select
            Case ProductTypeID.Vert3
                AlbumMainProperty.AlbumWidth = 325.4!
                AlbumMainProperty.AlbumHeight = 400
                Exit Select
            ' Horz3, and any ID not listed, leaves the width and height already in
            ' AlbumMainProperty unchanged.
            Case ProductTypeID.Horz3
                Exit Select
        End Select

        ' Width is reduced by 25.4 for every product, including Horz3; for example, Horz1 gives
        ' 406.4 - 25.4 = 381.0 and Vert3 gives 300.0, while heights stay as set.
        AlbumMainProperty.AlbumWidth = CSng(CDec(AlbumMainProperty.AlbumWidth - 25.4!))
        AlbumMainProperty.Version = MainInit.AlbumVersion
        ' Val reads the leading numeric part, so "12abc" gives 12 and text with no leading digits
        ' gives 0.
        AlbumMainProperty.PageCount = Val(numNumberOfPages.Text)
        AlbumMainProperty.FirstTransparent = chkFirstPage.Checked
        AlbumMainProperty.LastTransparent = chkLastPage.Checked
        AlbumMainProperty.Name = txtName.Text
        AlbumMainProperty.Location = txtLocation.Text
        AlbumMainProperty.CreateDate = dtpDate.Text
        AlbumMainProperty.Photographer = txtPhotographer.Text

        ' Index 0 is stored as "0" and any other index as "1"; the load handler makes sure an
        ' index is selected.
        AlbumMainProperty.AlbumDirection = If(cmbAlbumDirection.SelectedIndex = 0, CStr(0), CStr(1))

        ' Persisted first, so the next wizard load reads these values back through Deserialize.
        AlbumProperty.Serialize(AlbumMainProperty) 'save settings

        MainDataManager.AlbumMainProperty = AlbumMainProperty

        ' The RTL flag is derived from the direction and saved, and PopulateControls later uses
        ' this flag, not the stored AlbumDirection, to preselect the direction.
        MainInit.flagRTL = (AlbumMainProperty.AlbumDirection = "1")
        SaveSetting("CalvezaPro", "Config", "FlagRTL", MainInit.flagRTL)
    End Sub

    Private Sub NewWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblDescription.Text = String.Empty
        lblDescriptionCaption.Visible = False
        ' Defaults are in place before deserialization and are what remains when the saved
        ' settings are empty.
        AlbumMainProperty.AlbumID = 0
        AlbumMainProperty.PageCount = 4
        AlbumMainProperty.FirstTransparent = False
        AlbumMainProperty.LastTransparent = False
        AlbumMainProperty.Name = ""
        AlbumMainProperty.Location = ""
        AlbumMainProperty.CreateDate = ""
        AlbumMainProperty.Photographer = MainInit.RegistrationName
        AlbumMainProperty.FoldingList = ""

        Dim properties As AlbumProperty = AlbumProperty.Deserialize()

        If Not properties.IsEmpty Then
            AlbumMainProperty = properties
        Else
            ' With empty saved settings, only AlbumID is taken from them; the other defaults above
            ' are kept.
            AlbumMainProperty.AlbumID = properties.AlbumID
        End If

        ' Must run after AlbumMainProperty is final, because it copies every field into the
        ' controls.
        PopulateControls()
        txtPhotographer.Text = AlbumMainProperty.Photographer
        ' Resets the date picker, so a saved CreateDate is not shown again.
        dtpDate.ResetText()
        cmbProducts.SelectedIndex = 0
        cmbProducts.Select()

        ' Guarantees a direction index, so SaveParam never stores "1" just because nothing was
        ' selected.
        If cmbAlbumDirection.SelectedIndex < 0 Then
            cmbAlbumDirection.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SaveParam()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub CheckControl()
        Try
            ' For example, a chosen product with "4" enables OK, while "0", "abc" or an empty box
            ' disable it. A value too large for CInt, or an AlbumID above the Byte range, throws,
            ' and the empty Catch leaves the button as it was.
            btnOK.Enabled = CByte(Me.AlbumMainProperty.AlbumID) > 0 AndAlso Not String.IsNullOrWhiteSpace(numNumberOfPages.Text) _
                AndAlso IsNumeric(numNumberOfPages.Text) AndAlso CInt(numNumberOfPages.Text) > 0
            ' Moves focus back to the page count after every product click.
            numNumberOfPages.Select()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtNumberOfPages_TextChanged(sender As Object, e As EventArgs) Handles numNumberOfPages.TextChanged
        CheckControl()
    End Sub

    Private Sub txtNumberOfPages_KeyDown(sender As Object, e As KeyEventArgs) Handles numNumberOfPages.KeyDown
        ' Gives Enter the same effect as OK, but only once CheckControl has enabled the button.
        If e.KeyCode = Keys.Enter AndAlso btnOK.Enabled Then
            SaveParam()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Each group of six assignments marks only the control whose product equals AlbumID; Horz3 or
    ''' 0 leaves every product unmarked.
    ''' </summary>
    Private Sub UpdateControlsByAlbumType()
        lnlHorz1.LinkVisited = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz1)
        lnlHorz2.LinkVisited = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz2)
        lnlVert1.LinkVisited = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert1)
        lnlHorz40_30.LinkVisited = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz4)
        lnlHorz45_30.LinkVisited = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz5)
        lnlVert30_40.LinkVisited = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert3)

        rbtHorz1.Checked = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz1)
        rbtHorz2.Checked = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz2)
        rbtVert1.Checked = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert1)
        rbtHorz40_30.Checked = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz4)
        rbtHorz45_30.Checked = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz5)
        rbtVert30_40.Checked = (Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert3)

        rbtHorz1.FlatAppearance.BorderSize = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz1, 2, 1)
        rbtHorz2.FlatAppearance.BorderSize = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz2, 2, 1)
        rbtVert1.FlatAppearance.BorderSize = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert1, 2, 1)
        rbtHorz40_30.FlatAppearance.BorderSize = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz4, 2, 1)
        rbtHorz45_30.FlatAppearance.BorderSize = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz5, 2, 1)
        rbtVert30_40.FlatAppearance.BorderSize = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert3, 2, 1)

        rbtHorz1.FlatAppearance.BorderColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz1, Color.Red, Color.Black)
        rbtHorz2.FlatAppearance.BorderColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz2, Color.Red, Color.Black)
        rbtVert1.FlatAppearance.BorderColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert1, Color.Red, Color.Black)
        rbtHorz40_30.FlatAppearance.BorderColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz4, Color.Red, Color.Black)
        rbtHorz45_30.FlatAppearance.BorderColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz5, Color.Red, Color.Black)
        rbtVert30_40.FlatAppearance.BorderColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert3, Color.Red, Color.Black)


        pnlHorz1.BackColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz1, Color.Gray, Color.Transparent)
        pnlHorz2.BackColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz2, Color.Gray, Color.Transparent)
        pnlVert1.BackColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert1, Color.Gray, Color.Transparent)
        pnlHorz40_30.BackColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz4, Color.Gray, Color.Transparent)
        pnlHorz45_30.BackColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Horz5, Color.Gray, Color.Transparent)
        pnlVert30_40.BackColor = If(Me.AlbumMainProperty.AlbumID = ProductTypeID.Vert3, Color.Gray, Color.Transparent)

        UpdateDescriptionByAlbumType()
    End Sub

    Private Sub UpdateDescriptionByAlbumType()
        ' Clearing first means Horz5, Horz3 and unlisted IDs end with empty text, which hides the
        ' caption.
        lblDescription.Text = String.Empty

        Select Case AlbumMainProperty.AlbumID
            Case ProductTypeID.Vert1
                lblDescription.Text = "Ultra - 27.9x41.9cm" & Environment.NewLine & "Photo card - 5.5x8.25cm"

            Case ProductTypeID.Horz1
                lblDescription.Text = "Premium - 40x32.04cm" & Environment.NewLine & "Ultra - 38.1x30.5cm" & Environment.NewLine & "Smart - 35.7x28cm" & Environment.NewLine & "Deluxe - 28.3x22.7cm" & Environment.NewLine _
                    & "Compact - 25.3x20.2cm" & Environment.NewLine & "Mini - 17.8x14cm" & Environment.NewLine

            Case ProductTypeID.Horz2
                lblDescription.Text = "Premium - 31.5x31.5cm" & Environment.NewLine & "Ultra - 30.5x30.5cm" & Environment.NewLine & "Smart - 28x28cm" & Environment.NewLine & "Deluxe - 22.7x22.7cm" & Environment.NewLine _
                    & "Compact - 20.3x20.3cm" & Environment.NewLine & "Mini - 12.5x12.5cm"

            Case ProductTypeID.Horz4
                lblDescription.Text = "Premium - 40x30cm" & Environment.NewLine & "Ultra - 38.1x29cm" & Environment.NewLine & "Smart - 35.7x26.7cm" & Environment.NewLine & "Deluxe - 28x21cm" & Environment.NewLine _
                    & "Compact - 25.3x19cm" & Environment.NewLine & "Mini - 17.8x13.3cm"

            Case ProductTypeID.Horz5
                lblDescription.Text = ""

            Case ProductTypeID.Vert3
                lblDescription.Text = "Artist Book - 27x36cm" & Environment.NewLine & "Albumella - 21x28cm"

            Case ProductTypeID.Horz3


        End Select

        ' The Horz1 text ends with a newline, but it still has visible characters, so the caption
        ' shows.
        lblDescriptionCaption.Visible = Not String.IsNullOrWhiteSpace(lblDescription.Text)
    End Sub

    ''' <summary>
    ''' Handles both the button and its link, so either one selects the product; the other five
    ''' handlers below follow the same order: set the ID, refresh the visuals, then re-check the OK
    ''' button.
    ''' </summary>
    Private Sub rbtHorz1Selected(sender As Object, e As EventArgs) Handles rbtHorz1.Click, lnlHorz1.Click
        AlbumMainProperty.AlbumID = ProductTypeID.Horz1
        UpdateControlsByAlbumType()
        CheckControl()
    End Sub

    Private Sub rbtHorz2Selected(sender As Object, e As EventArgs) Handles rbtHorz2.Click, lnlHorz2.Click
        AlbumMainProperty.AlbumID = ProductTypeID.Horz2
        UpdateControlsByAlbumType()
        CheckControl()
    End Sub

    Private Sub rbtVert1Selected(sender As Object, e As EventArgs) Handles rbtVert1.Click, lnlVert1.Click
        AlbumMainProperty.AlbumID = ProductTypeID.Vert1
        UpdateControlsByAlbumType()
        CheckControl()
    End Sub

    Private Sub rbtHorz40_30Selected(sender As Object, e As EventArgs) Handles rbtHorz40_30.Click, lnlHorz40_30.Click
        AlbumMainProperty.AlbumID = ProductTypeID.Horz4
        UpdateControlsByAlbumType()
        CheckControl()
    End Sub

    Private Sub rbtHorz45_30Selected(sender As Object, e As EventArgs) Handles rbtHorz45_30.Click, lnlHorz45_30.Click
        AlbumMainProperty.AlbumID = ProductTypeID.Horz5
        UpdateControlsByAlbumType()
        CheckControl()
    End Sub

    Private Sub rbtVert30_40Selected(sender As Object, e As EventArgs) Handles rbtVert30_40.Click, lnlVert30_40.Click
        AlbumMainProperty.AlbumID = ProductTypeID.Vert3
        UpdateControlsByAlbumType()
        CheckControl()
    End Sub

    Private Sub PopulateControls()
        Try
            ' Calls the click handlers directly so a restored product gets the same highlighting
            ' and OK check as a user click; Horz3 has no handler and is left unhighlighted.
            Select Case AlbumMainProperty.AlbumID
                Case ProductTypeID.Vert1
                    rbtVert1Selected(rbtVert1, New EventArgs)

                Case ProductTypeID.Horz1
                    rbtHorz1Selected(rbtHorz1, New EventArgs)

                Case ProductTypeID.Horz2
                    rbtHorz2Selected(rbtHorz2, New EventArgs)

                Case ProductTypeID.Horz4
                    rbtHorz40_30Selected(rbtHorz40_30, New EventArgs)

                Case ProductTypeID.Horz5
                    rbtHorz45_30Selected(rbtHorz45_30, New EventArgs)

                Case ProductTypeID.Vert3
                    rbtVert30_40Selected(rbtVert30_40, New EventArgs)

                Case ProductTypeID.Horz3
            End Select


            ' Setting the text raises TextChanged, which runs CheckControl again with the restored
            ' page count.
            numNumberOfPages.Text = AlbumMainProperty.PageCount
            numNumberOfPages.Enabled = True
            lblNumberofpages.Enabled = True
            chkFirstPage.Enabled = True

            Try
                ' The inner Try leaves the checkbox unchanged when the stored value cannot be
                ' converted to Boolean, so the remaining fields still load.
                chkFirstPage.Checked = CBool(AlbumMainProperty.FirstTransparent)
            Catch ex As Exception
            End Try

            chkLastPage.Enabled = True
            Try
                chkLastPage.Checked = CBool(AlbumMainProperty.LastTransparent)
            Catch ex As Exception
            End Try

            txtName.Text = AlbumMainProperty.Name
            txtLocation.Text = AlbumMainProperty.Location
            txtPhotographer.Text = AlbumMainProperty.Photographer

            ' Overwrites the deserialized direction with the saved RTL flag, so the flag decides
            ' which direction is shown.
            AlbumMainProperty.AlbumDirection = If(MainInit.flagRTL, "1", "0")
            cmbAlbumDirection.SelectedIndex = If(AlbumMainProperty.AlbumDirection = "1", 1, 0)

        Catch ex As Exception
        End Try
    End Sub


End Class
