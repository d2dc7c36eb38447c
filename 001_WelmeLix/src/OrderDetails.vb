' Shows an order dialog for one album type. The load handler fills the copies (1 to 20) and size
' choices from the shared product list. Choosing a size rebuilds one labelled combo per product
' group, holding the in-stock items for that size. If orderList is set before showing, the shown
' handler restores size, copies and items from it. OK turns each group combo with a selection into
' an order row plus its product. Option Compare Text makes the string = tests here
' case-insensitive, including the item code match.
Option Compare Text

Public Class OrderDetails

    ''' <summary>
    ''' Filled by the caller before showing to preselect choices, and replaced by btnOK with the new
    ''' rows; it runs parallel to productList, so index i in both comes from the same group combo.
    ''' </summary>
    Public orderList As ArrayList
    Public productList As ArrayList

    ''' <summary>
    ''' Holds the dynamically created group combos in on-screen order; cleared and refilled on every
    ''' size change.
    ''' </summary>
    Private groupList As New ArrayList
    Private albumID As ProductTypeID

    Public Sub New(ByVal _AlbumID As ProductTypeID)
        ' Initialize all components
        InitializeComponent()

        albumID = _AlbumID

        modTranslate.TranslateAllComponents(Me, Nothing)

    End Sub

    Private Sub OrderDetails_Load(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles MyBase.Load

        ' Without the shared product list, both the copies and size combos stay empty.
        If m_productList Is Nothing Then Exit Sub

        Dim i As Int32

        ' Copies
        For i = 1 To 20
            cmbCopies.Items.Add(i)
        Next
        cmbCopies.SelectedIndex = 0

        Dim product As ProductData
        Dim newList As New ArrayList

        ' Size
        For i = 0 To m_productList.Count - 1
            product = CType(m_productList(i), ProductData)
            ' Size entries are the header products: this album and region, ProductIndex 0, no item
            ' code, active.
            If product.AlbumID = CByte(albumID) AndAlso _
               product.RegionID = SoftwareRegionID AndAlso _
               product.ProductIndex = 0 AndAlso _
               product.ItemCode.Length = 0 AndAlso _
               product.IsActive = 1 Then
                newList.Add(product)
            End If
        Next
        ' Binding the size list gives the size combo its first selection, which lets
        ' cmbSize_SelectedIndexChanged build the group combos before Shown runs.
        cmbSize.DataSource = newList

    End Sub

    Private Sub OrderDetails_Shown(ByVal sender As Object, _
                   ByVal e As System.EventArgs) Handles MyBase.Shown

        If orderList Is Nothing Then Exit Sub

        Dim i As Int32
        Dim j As Int32
        Dim k As Int32
        ' Relies on Load having already bound an ArrayList to cmbSize.
        Dim sizeList As ArrayList = CType(cmbSize.DataSource, ArrayList)
        Dim size As ProductData
        ' Size and copies are taken from the first order only; all rows share them as written by
        ' btnOK.
        Dim order As OrdersBodyData = CType(orderList(0), OrdersBodyData)
        Dim items As ArrayList

        For i = 0 To sizeList.Count - 1
            size = CType(sizeList(i), ProductData)
            If size.SizeID = order.SizeID Then
                ' Changing the index rebuilds groupList, so the group matching below sees the
                ' combos for the restored size; if no size matches, the current selection stays.
                cmbSize.SelectedIndex = i
                Exit For
            End If
        Next

        cmbCopies.Text = order.Quantity

        ' With no Exit, when several items match in one combo the last match is selected.
        For i = 0 To orderList.Count - 1
            order = CType(orderList(i), OrdersBodyData)
            ' Each order line is matched to the group combo whose items share its product index.
            For k = 0 To groupList.Count - 1
                items = CType(groupList(k).DataSource, ArrayList)
                For j = 0 To items.Count - 1
                    size = CType(items(j), ProductData)
                    If size.ProductIndex = order.ProductIndex AndAlso size.ItemCode = order.ItemCode Then
                        groupList(k).SelectedIndex = j
                    End If
                Next
            Next
        Next

    End Sub

    Private Function LoadImage(ByVal fName As String) As Bitmap

        If Not IO.File.Exists(fName) Then
            MsgBox(TRE("File") & "  " & fName & "  " & TRE("not found!"), MsgBoxStyle.Critical, "Photo Room designer")
            Return Nothing
        End If

        Dim ib As New Bitmap(fName)
        Dim prw As Single = ib.Width
        Dim prh As Single = ib.Height
        Dim imgPreview As Bitmap

        Dim preW As Single, preeH As Single

        ' The box is covered rather than fitted: a 200x100 box and a 100x100 image give a wider
        ' box ratio, so preW = 200 and preeH = 100 * (200 / 100) = 200, taller than the box.
        If (pctFrontPicture.Width / pctFrontPicture.Height) >  _
            (prw / prh) Then
            preW = pctFrontPicture.Width
            preeH = prh * (pctFrontPicture.Width / prw)
        Else
            preeH = pctFrontPicture.Height
            preW = prw * (pctFrontPicture.Height / prh)
        End If

        imgPreview = New Bitmap(ib, CInt(preW), CInt(preeH))
        ' Disposing the full-size bitmap releases the file, which stays locked while a Bitmap
        ' loaded from it is alive; only the scaled copy is kept.
        ib.Dispose()
        ib = Nothing
        Return imgPreview

    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        orderList = New ArrayList
        productList = New ArrayList

        Dim i As Int32
        Dim product As ProductData
        Dim order As OrdersBodyData
        For i = 0 To groupList.Count - 1
            ' Group combos with no text, such as a group whose item list is empty, add no row.
            If groupList(i).Text.Length > 0 Then
                product = CType(groupList(i).DataSource(groupList(i).SelectedIndex), ProductData)
                order.SizeID = cmbSize.SelectedItem.SizeID
                order.ProductIndex = product.ProductIndex
                order.ItemCode = product.ItemCode
                order.ItemData = ""
                ' Val reads the copies text as a number, so "3" gives 3.
                order.Quantity = Val(cmbCopies.Text)
                orderList.Add(order)
                productList.Add(product)
            End If
        Next

        ' OK is returned only if at least one row was built, so the caller can treat OK as "lists
        ' are non-empty".
        If orderList.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub cmbSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSize.SelectedIndexChanged

        If cmbSize.SelectedIndex = -1 Then Exit Sub

        Dim i As Int32
        Dim j As Int32

        'member
        Dim lblGroup As Label
        Dim cmbGroup As ComboBox

        Dim product As ProductData
        Dim prd As ProductData
        Dim itemList As ArrayList
        Dim itemCount As Int32


        ' Clear all label & combobox
        For i = pnlMain.Controls.Count - 1 To 0 Step -1
            ' Only controls with an empty Name are removed, which is how the label and combo
            ' created below are marked.
            If pnlMain.Controls(i).Name = "" Then
                pnlMain.Controls(i).Dispose()
            End If
        Next i

        groupList.Clear()

        ' Add sizes
        For i = 0 To m_productList.Count - 1
            product = CType(m_productList(i), ProductData)
            ' Each group header is a product of the chosen size with ProductIndex above 0 and no
            ' item code; each one gets its own row.
            If product.AlbumID = CByte(albumID) AndAlso _
                product.RegionID = SoftwareRegionID AndAlso _
                product.SizeID = cmbSize.SelectedItem.SizeID AndAlso
                product.ProductIndex > 0 AndAlso _
                product.ItemCode.Length = 0 AndAlso _
                product.IsActive = 1 Then


                lblGroup = New Label
                cmbGroup = New ComboBox

                lblGroup.Name = ""
                lblGroup.FlatStyle = FlatStyle.System
                lblGroup.Text = product.ProductName & ":"
                lblGroup.AutoSize = False
                ' Rows are 29 pixels apart; the third group (itemCount 2) puts its label at y 133
                ' and its combo at y 130.
                lblGroup.Location = New Point(6, 75 + itemCount * 29)
                lblGroup.Size = New Size(112, 18)

                cmbGroup.Name = ""
                cmbGroup.FlatStyle = FlatStyle.System
                cmbGroup.DropDownStyle = ComboBoxStyle.DropDownList
                cmbGroup.Location = New Point(124, 72 + itemCount * 29)
                cmbGroup.Size = New Size(194, 23)
                AddHandler cmbGroup.SelectedIndexChanged, AddressOf cmbSelectedIndexChanged

                itemCount += 1

                itemList = New ArrayList
                For j = 0 To m_productList.Count - 1
                    prd = CType(m_productList(j), ProductData)
                    ' Items of a group share its ProductIndex, carry an item code, and must have
                    ' an InS count above 0 in m_itemCodeList.
                    If prd.AlbumID = CByte(albumID) AndAlso _
                        prd.RegionID = SoftwareRegionID AndAlso _
                        prd.SizeID = cmbSize.SelectedItem.SizeID AndAlso
                        prd.ProductIndex = product.ProductIndex AndAlso _
                        prd.ItemCode.Length <> 0 AndAlso _
                        prd.IsActive = 1 AndAlso _
                        m_itemCodeList(prd.ItemCode).InS > 0 Then
                        itemList.Add(prd)
                    End If
                Next
                cmbGroup.DataSource = itemList

                ' Add control
                pnlMain.Controls.Add(lblGroup)
                pnlMain.Controls.Add(cmbGroup)

                ' Setting SelectedIndex on an empty combo would fail, so only non-empty lists get
                ' a first item selected.
                If cmbGroup.Items.Count > 0 Then
                    cmbGroup.SelectedIndex = 0
                End If

                groupList.Add(cmbGroup)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs for each dynamic group combo on selection change; an entry whose text ends with "..."
    ''' opens the image file dialog.
    ''' </summary>
    Private Sub cmbSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Cmb custom
        Dim cmb As ComboBox = CType(sender, ComboBox)
        Dim itemList As ArrayList = CType(cmb.DataSource, ArrayList)

        If cmb.Text.EndsWith("...") Then
            OFD.Filter = "All Images|*.jpg;*.jpeg;*.bmp;*.png;*.tif;*.tiff;*.gif"
            If OFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            End If
        Else

        End If


    End Sub

    Private Sub lnlFrontPicture_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnlFrontPicture.LinkClicked

        OFD.Filter = "All Images|*.jpg;*.jpeg;*.bmp;*.png;*.tif;*.tiff;*.gif"
        OFD.Title = TRE("Front image...")

        ' On OK the link is hidden and the preview and path replace it; the path is kept in Tag.
        ' LoadImage returns Nothing for a missing file, which leaves the box empty.
        If OFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            lnlFrontPicture.Visible = False
            pctFrontPicture.Image = LoadImage(OFD.FileName)
            pctFrontPicture.Tag = OFD.FileName
        End If

    End Sub


    ''' <summary>
    ''' Clicking the preview lets the user pick another front image, with the same steps as the
    ''' link.
    ''' </summary>
    Private Sub pctFrontPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctFrontPicture.Click

        OFD.Filter = "All Images|*.jpg;*.jpeg;*.bmp;*.png;*.tif;*.tiff;*.gif"
        OFD.Title = TRE("Front image...")

        If OFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            lnlFrontPicture.Visible = False
            pctFrontPicture.Image = LoadImage(OFD.FileName)
            pctFrontPicture.Tag = OFD.FileName
        End If
    End Sub

End Class
