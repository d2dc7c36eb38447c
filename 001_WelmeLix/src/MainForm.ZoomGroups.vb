' Zoom presets, the update check and the template and foreground group combos of the main window
' all act on the active MDI child, cast to BaseFrm, and on the shared
' MainDataManager.AlbumMainProperty. UpdateTemplateGroups and UpdateForegGroups fill the combos
' and restore the stored group. The SelectedIndexChanged handlers then write the choice back,
' serialize the album property and ask the active form to reload through
' LoadTemplatesForeAndBackgroundsByAlbumID. The three toolbar toggles and templFlag, backFlag and
' forgFlag become six paired booleans for that reload and for UpdateDoubleVisibility. Option
' Compare Text makes the string Select Case in GetHorz1SelectedGroup case-insensitive.
Option Compare Text
Imports System.IO
Imports ICSharpCode
Imports WelmeLix.Taskbar
Imports WelmeLix.AlbumProperty

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Zoom presets share one pattern: return when no MDI child is open, otherwise set the active
    ''' child's zoom and show it on TBZoomNext.
    ''' </summary>
    Private Sub TBZoom125_Click(sender As Object, e As EventArgs) Handles TBZoom125.Click

        'aizsardzības kods
        If Me.MdiChildren.Length = 0 Then
            Return
        End If

        ' CType throws if the active child is not a BaseFrm. It yields Nothing when there are
        ' children but none is active, which the next check covers.
        Dim form = CType(Me.ActiveMdiChild, BaseFrm)
        If form IsNot Nothing Then
            form.Zoom = 1.25
            ' The label reads the zoom back from the form rather than using the constant, so it
            ' shows whatever the form kept. The "#%" format scales by 100, so 1.25 becomes "125%".
            TBZoomNext.Text = Format(form.Zoom, "#%")
        End If
    End Sub

    ''' <summary>
    ''' Same guard and cast as the 125% preset; 1.5 is shown as "150%".
    ''' </summary>
    Private Sub TBZoom150_Click(sender As Object, e As EventArgs) Handles TBZoom150.Click

        'aizsardzības kods
        If Me.MdiChildren.Length = 0 Then
            Return
        End If

        Dim form = CType(Me.ActiveMdiChild, BaseFrm)
        If form IsNot Nothing Then
            form.Zoom = 1.5
            TBZoomNext.Text = Format(form.Zoom, "#%")
        End If
    End Sub

    Private Sub TBZoom200_Click(sender As Object, e As EventArgs) Handles TBZoom200.Click

        'aizsardzības kods
        If Me.MdiChildren.Length = 0 Then
            Return
        End If

        Dim form = CType(Me.ActiveMdiChild, BaseFrm)
        If form IsNot Nothing Then
            form.Zoom = 2
            TBZoomNext.Text = Format(form.Zoom, "#%")
        End If
    End Sub

    ''' <summary>
    ''' Same pattern again; 4 is shown as "400%".
    ''' </summary>
    Private Sub TBZoom400_Click(sender As Object, e As EventArgs) Handles TBZoom400.Click

        'aizsardzības kods
        If Me.MdiChildren.Length = 0 Then
            Return
        End If

        Dim form = CType(Me.ActiveMdiChild, BaseFrm)
        If form IsNot Nothing Then
            form.Zoom = 4
            TBZoomNext.Text = Format(form.Zoom, "#%")
        End If
    End Sub


    Private Sub lblOpenImages_Click(sender As Object, e As EventArgs) Handles lblOpenImages.Click
        ' Reuses the add-photos menu handler with Nothing for sender and e, so that handler must
        ' not read either argument.
        Me.MIFileAddPhotos_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Izsauca Atjauninajumu pārbaudes formu un pārbauda vai nav atjauninājumi
    ''' </summary>
    Private Sub CheckForUpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        ' Failures in the check are swallowed so that the dialog below is still offered.
        Try
            appUpdate.CheckForUpdate()
        Catch
        End Try
        Try
            ' ShowDialog on a form that is already visible raises an error, so the dialog is only
            ' shown when hidden; any other error is swallowed.
            If Not appUpdate.Visible Then
                appUpdate.ShowDialog()
            End If
        Catch
        End Try
    End Sub

    Private Sub UpdateCombosVisibility()

        ' The templates combo needs the templates toggle on and a Horz1, Horz2 or Horz5 album. The
        ' foreground combo needs the foregrounds toggle on and a Horz1 album only.
        cmbTemplatesGroup.Visible = ((Me.TBTemplates.Checked) AndAlso (MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz1 _
                                                               Or MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz2 Or MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz5))
        cmbForegGroup.Visible = ((Me.TBForegrounds.Checked) AndAlso (MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz1))
        ' The options combo and the designer strip are made visible unconditionally, whatever the
        ' album type.
        cmbOptions.Visible = True
        TSDesigner.Visible = True


    End Sub

    Private Sub UpdateDoubleVisibility()
        ' Only Vert1, Horz1 and Horz2 albums forward the double visibility; other album types
        ' leave the form untouched.
        If MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Vert1 OrElse
            MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz1 OrElse
            MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz2 Then
            Try
                Dim form = CType(Me.ActiveMdiChild, BaseFrm)
                If form IsNot Nothing Then
                    ' Each toggle becomes a pair that is both False when unchecked. When checked,
                    ' the pair follows its flag: TBTemplates checked with templFlag False gives
                    ' (False, True). Any exception is swallowed.
                    form.UpdateDoubleVisibility((Me.TBTemplates.Checked AndAlso templFlag), (Me.TBTemplates.Checked AndAlso Not templFlag),
                                                (Me.TBBackgrounds.Checked AndAlso backFlag), (Me.TBBackgrounds.Checked AndAlso Not backFlag),
                                                  (Me.TBForegrounds.Checked AndAlso forgFlag), (Me.TBForegrounds.Checked AndAlso Not forgFlag))
                End If
            Catch ex As Exception
            End Try

        End If
    End Sub

    Private Sub UpdateTemplateGroups(albumProperty As AlbumProperty)
        ' The handler is detached so that Items.Clear and AddRange do not fire it. It is
        ' reattached before SelectedIndex is set, so restoring the selection does fire it: the
        ' group is saved, serialized and the templates reloaded.
        RemoveHandler cmbTemplatesGroup.SelectedIndexChanged, AddressOf cmbTemplatesGroup_SelectedIndexChanged

        If albumProperty.AlbumID = ProductTypeID.Horz1 Then

            cmbTemplatesGroup.Items.Clear()
            cmbTemplatesGroup.Items.AddRange(New Object() {"Group 1", "Group 2", "Group 3", "Group 5", "Group 6", "Group 9", "Group All"})
            AddHandler cmbTemplatesGroup.SelectedIndexChanged, AddressOf cmbTemplatesGroup_SelectedIndexChanged
            Try
                ' The stored group is mapped to its position in the list, mirroring
                ' GetHorz1SelectedGroup. A group that is not in the list falls back to index 0.
                cmbTemplatesGroup.SelectedIndex = Math.Max(0, Array.IndexOf(New Groups() {Groups.Group1, Groups.Group2, Groups.Group3, Groups.Group5, Groups.Group6, Groups.Group9, Groups.GroupAll}, CType(MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup, Groups)))
            Catch ex As Exception
                cmbTemplatesGroup.SelectedIndex = 0
            End Try
        ElseIf albumProperty.AlbumID = ProductTypeID.Horz2 Then
            cmbTemplatesGroup.Items.Clear()
            cmbTemplatesGroup.Items.AddRange(New Object() {"Group 1", "Group 5", "Group All"})
            AddHandler cmbTemplatesGroup.SelectedIndexChanged, AddressOf cmbTemplatesGroup_SelectedIndexChanged
            Try
                ' The stored value is 0, 1 or 9 (the handler stores 9 for "Group All"). Values
                ' from 2 up map to index 2, so 9 selects "Group All". A value below -1 throws and
                ' falls back to index 0.
                cmbTemplatesGroup.SelectedIndex = If(MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup < 2, MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup, 2)
            Catch ex As Exception
                cmbTemplatesGroup.SelectedIndex = 0
            End Try
        ElseIf albumProperty.AlbumID = ProductTypeID.Horz5 Then
            cmbTemplatesGroup.Items.Clear()
            cmbTemplatesGroup.Items.AddRange(New Object() {"Group 1", "Group 9", "Group All"})
            AddHandler cmbTemplatesGroup.SelectedIndexChanged, AddressOf cmbTemplatesGroup_SelectedIndexChanged
            Try
                ' Horz5 shares TmplSqrSelectedGroup and its position coding with Horz2, so a
                ' stored 1 means "Group 9" here but "Group 5" for Horz2.
                cmbTemplatesGroup.SelectedIndex = If(MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup < 2, MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup, 2)
            Catch ex As Exception
                cmbTemplatesGroup.SelectedIndex = 0
            End Try
        Else
            ' For other album types the combo is hidden and its handler stays detached.
            cmbTemplatesGroup.Visible = False
        End If

    End Sub

    Private Sub cmbTemplatesGroup_SelectedIndexChanged(sender As Object, e As EventArgs)
        If MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz1 Then
            MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup = GetHorz1SelectedGroup()
        ElseIf MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz2 OrElse MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Vert3 OrElse MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz5 Then
            ' Try id 9, tatad bus Group all, status on nav
            MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup = If(cmbTemplatesGroup.SelectedIndex < 2, cmbTemplatesGroup.SelectedIndex, 9)
        End If
        ' Serialization runs for every album type, including ones where neither branch above
        ' changed anything.
        Serialize(MainDataManager.AlbumMainProperty)

        ' Only Horz1, Horz2 and Horz5 reload the form; Vert3 saves its group but triggers no
        ' reload here.
        If MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz1 OrElse MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz2 OrElse MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz5 Then
            Try
                Dim form = CType(Me.ActiveMdiChild, BaseFrm)
                If form IsNot Nothing Then
                    Me.Cursor = Cursors.WaitCursor
                    Me.UseWaitCursor = True
                    LoadTemplatesForeAndBackgroundsByAlbumID(form)

                    Me.Cursor = Cursors.Default
                    Me.UseWaitCursor = False

                    ' After the synchronous load resets the cursor, a pool task posts one more
                    ' reset through BeginInvoke. That reset runs on the UI thread after this
                    ' handler has returned.
                    Task.Factory.StartNew(Sub()
                                              Me.BeginInvoke(New MethodInvoker(Sub() Me.Cursor = Cursors.Default))

                                          End Sub)
                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Me.UseWaitCursor = False
            End Try
        End If
    End Sub

    ''' <returns>Klases tips Groups</returns>
    Private Function GetHorz1SelectedGroup() As Groups
        ' SelectedItem is matched against the fixed item texts. If nothing matches, for example
        ' with no selection, the function returns the enum's default value.
        Select Case cmbTemplatesGroup.SelectedItem
            Case "Group 1"
                Return Groups.Group1
            Case "Group 2"
                Return Groups.Group2
            Case "Group 3"
                Return Groups.Group3
            Case "Group 5"
                Return Groups.Group5
            Case "Group 6"
                Return Groups.Group6
            Case "Group 9"
                Return Groups.Group9
            Case "Group All"
                Return Groups.GroupAll
        End Select
    End Function

    Private Sub UpdateForegGroups(albumProperty As AlbumProperty)
        ' Same detach and reattach order as the templates combo, so restoring the selection saves
        ' the group and reloads the form. Non-Horz1 albums keep the handler detached and the items
        ' unchanged.
        RemoveHandler cmbForegGroup.SelectedIndexChanged, AddressOf cmbForegGroup_SelectedIndexChanged

        If albumProperty.AlbumID = ProductTypeID.Horz1 Then
            cmbForegGroup.Items.Clear()
            cmbForegGroup.Items.AddRange(New Object() {"Group 1", "Group 2", "Group 5", "Group 6", "Group All"})
            AddHandler cmbForegGroup.SelectedIndexChanged, AddressOf cmbForegGroup_SelectedIndexChanged
            Try
                ' Maps the stored group to its position in the list. Group3 and Group9, which this
                ' list lacks, fall to index 0 through Case Else.
                Select Case MainDataManager.AlbumMainProperty.ForegHrzSelectedGroup
                    Case Groups.Group1
                        cmbForegGroup.SelectedIndex = 0
                        Exit Select
                    Case Groups.Group2
                        cmbForegGroup.SelectedIndex = 1
                        Exit Select
                    Case Groups.Group5
                        cmbForegGroup.SelectedIndex = 2
                        Exit Select
                    Case Groups.Group6
                        cmbForegGroup.SelectedIndex = 3
                        Exit Select
                    Case Groups.GroupAll
                        cmbForegGroup.SelectedIndex = 4
                        Exit Select
                    Case Else
                        cmbForegGroup.SelectedIndex = 0
                        Exit Select
                End Select
            Catch ex As Exception
                cmbForegGroup.SelectedIndex = 0
            End Try
        End If
    End Sub

    Private Sub cmbForegGroup_SelectedIndexChanged(sender As Object, e As EventArgs)
        If MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz1 Then
            ' Inverse of the mapping in UpdateForegGroups. Index -1 (no selection) or any other
            ' position stores Group1.
            Select Case cmbForegGroup.SelectedIndex
                Case 0
                    MainDataManager.AlbumMainProperty.ForegHrzSelectedGroup = Groups.Group1
                    Exit Select
                Case 1
                    MainDataManager.AlbumMainProperty.ForegHrzSelectedGroup = Groups.Group2
                    Exit Select
                Case 2
                    MainDataManager.AlbumMainProperty.ForegHrzSelectedGroup = Groups.Group5
                    Exit Select
                Case 3
                    MainDataManager.AlbumMainProperty.ForegHrzSelectedGroup = Groups.Group6
                    Exit Select

                Case 4
                    MainDataManager.AlbumMainProperty.ForegHrzSelectedGroup = Groups.GroupAll
                    Exit Select
                Case Else
                    MainDataManager.AlbumMainProperty.ForegHrzSelectedGroup = Groups.Group1
                    Exit Select
            End Select
            Serialize(MainDataManager.AlbumMainProperty)
        End If
        ' This serialization also runs for non-Horz1 albums, where the stored foreground group is
        ' unchanged.
        Serialize(MainDataManager.AlbumMainProperty)


        ' Unlike the templates handler, this reload covers Horz1 and Horz2 but not Horz5.
        If MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz1 OrElse MainDataManager.AlbumMainProperty.AlbumID = ProductTypeID.Horz2 Then
            Try
                Dim form = CType(Me.ActiveMdiChild, BaseFrm)
                If form IsNot Nothing Then


                    Me.Cursor = Cursors.WaitCursor
                    Me.UseWaitCursor = True
                    LoadTemplatesForeAndBackgroundsByAlbumID(form)


                    Me.Cursor = Cursors.Default
                    Me.UseWaitCursor = False

                    Task.Factory.StartNew(Sub()
                                              Me.BeginInvoke(New MethodInvoker(Sub() Me.Cursor = Cursors.Default))

                                          End Sub)


                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Me.UseWaitCursor = False
            End Try
        End If
    End Sub

    Private Sub LoadTemplatesForeAndBackgroundsByAlbumID(form As BaseFrm)

        ' The six flags use the same toggle and flag pairing as UpdateDoubleVisibility; any change
        ' to the pairing has to be made in both places.
        form.LoadTemplatesForeAndBackgroundsByAlbumID((Me.TBTemplates.Checked AndAlso templFlag), (Me.TBTemplates.Checked AndAlso Not templFlag),
                                  (Me.TBBackgrounds.Checked AndAlso backFlag), (Me.TBBackgrounds.Checked AndAlso Not backFlag),
                                          (Me.TBForegrounds.Checked AndAlso forgFlag), (Me.TBForegrounds.Checked AndAlso Not forgFlag))

    End Sub

    Private Sub AddDirectoryRequire(sender As Object, e As TextEventArgs)
        ' Forwards the event text as a directory to AddDirectoryList, with both boolean options
        ' False.
        AddDirectoryList(e.Text, False, False)
    End Sub

    Private Sub CurrentPageChanged()
        Try
            ' Only Basic albums with at least one open child clear the image selection when the
            ' page changes.
            If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic AndAlso Me.MdiChildren.Length > 0 Then
                Dim form = CType(ActiveMdiChild, BaseFrm)
                If form IsNot Nothing AndAlso form.ActiveObject.ImgList IsNot Nothing Then
                    ' Casting to ImageLstImages throws if the list is another type, and
                    ' ActiveObject being Nothing throws too. Both are caught and ignored.
                    CType(form.ActiveObject.ImgList, ImageLstImages).UnselectAll()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ShowQueWindow()
        bckRunner.ShowWindow()
    End Sub

    Private Sub ImageWasEditted(sender As Object, path As String)
        Try
            Dim form = CType(Me.ActiveMdiChild, BaseFrm)
            If form IsNot Nothing Then
                If form.ActiveObject.ImgList IsNot Nothing Then
                    ' The edited file path goes to the active form's image list. Without an active
                    ' form or image list the call is skipped, and errors are swallowed.
                    CType(form.ActiveObject.ImgList, ImageLstImages).AddEditedImage(path)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
