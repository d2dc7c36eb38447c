' Handles the order and payment steps of the order wizard. LoadOrder fills the shipping combo
' through DBConnection, rebuilds the order list from XML and prices each line from the matching
' active product. SaveOrder writes that list back as XML and fills the order record with body
' entries and one header entry per copy. The remaining handlers switch payment panels, re-run
' CheckControl when payment inputs change and redeem a prepay card. SendAshrait sends a card
' charge as a GET request and parses the numeric result. Option Compare Text makes string
' comparisons here case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Net
Imports System
Imports System.Collections
Imports System.Threading
Imports System.ServiceModel
Imports System.Data

Partial Public Class OrderWizard
    Inherits System.Windows.Forms.Form

    Public Class AcceptAllCertificatePolicy
        Implements ICertificatePolicy

        Public Sub New()
        End Sub

        Public Function CheckValidationResult(ByVal srvPoint As ServicePoint, ByVal cert As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal request As WebRequest, ByVal certificateProblem As Integer) As Boolean Implements ICertificatePolicy.CheckValidationResult
            ' A certificate is accepted only when the reported problem code is zero; any nonzero
            ' code rejects it.
            Return certificateProblem = 0
        End Function
    End Class


    Private Sub LoadOrder()
        If fp Is Nothing Then Exit Sub

        Dim i As Integer
        Dim OCs As DBConnection = New DBConnection()
        Dim sd As ShippingData

        ' Each lookup must succeed. On the first failure the form is disposed and nothing further
        ' loads.
        If (OCs.GetShippingMethodsLT(m_shippingList) = False) Then
            Me.Dispose()
            Exit Sub
        End If
        If (OCs.GetProductsLT(m_productList) = False) Then
            Me.Dispose()
            Exit Sub
        End If

        If (OCs.GetStockLT(m_itemList, m_itemCodeList) = False) Then
            Me.Dispose()
            Exit Sub
        End If
        For i = 0 To m_shippingList.Count - 1
            sd = m_shippingList(i)
            ' Combo entries follow the order of m_shippingList, so SelectedIndex is used as a list
            ' index elsewhere in this file.
            cmbShipping.Items.Add((sd.Price) & " " & sd.Coin & "  -  " & sd.ShippName)
        Next
        If cmbShipping.Items.Count > 0 Then
            cmbShipping.SelectedIndex = 0
        End If



        Dim ds As DataSet
        Try
            ds = CreateTables()
            ' The string from LoadOrders is parsed as XML into the tables from CreateTables. Any
            ' exception from here on ends loading silently, keeping whatever rows and list items
            ' were already added.
            ds.ReadXml(New StringReader(fp.LoadOrders))
            Dim al As ArrayList
            Dim ht As New Hashtable()
            Dim it As OrdersBodyData
            Dim itemIndex As Integer

            ' Rows are grouped by ItemIndex into one ArrayList per list line. For example, rows
            ' with ItemIndex 0, 0, 1 give one group of two entries and one group of one.
            For i = 0 To ds.Tables("Order").Rows.Count - 1
                itemIndex = ds.Tables("Order").Rows(i)("ItemIndex")

                If ht.Contains(itemIndex) = True Then
                    al = ht(itemIndex)
                Else

                    al = New ArrayList()
                    ht.Add(itemIndex, al)
                End If
                it.SizeID = ds.Tables("Order").Rows(i)("SizeID")

                it.ProductIndex = ds.Tables("Order").Rows(i)("ProductIndex")
                it.ItemCode = ds.Tables("Order").Rows(i)("ItemCode")
                it.ItemData = ds.Tables("Order").Rows(i)("ItemData")
                it.Quantity = ds.Tables("Order").Rows(i)("Quantity")

                al.Add(it)
                ht(itemIndex) = al
            Next

            Dim pi As ProductData
            Dim itemName As String = ""
            Dim price As Single
            Dim pricePage As Single
            Dim j As Integer
            Dim li As ListViewItem
            Dim itemPrice As Single
            ' Groups are fetched by keys 0 to Count-1, which relies on ItemIndex values running
            ' consecutively from 0, as SaveOrder writes them.
            For i = 0 To ht.Count - 1
                al = ht(i)
                ' Only the first entry of a group decides the product name and prices.
                it = al(0)
                itemName = ""
                ' All six conditions must hold. When several products match, the last one wins.
                ' When none matches, the name stays empty while price and pricePage keep their
                ' values from earlier groups.
                For j = 0 To MainInit.m_productList.Count - 1
                    pi = MainInit.m_productList(j)
                    If pi.AlbumID = fp.GetAlbumID Then
                        If pi.RegionID = MainInit.SoftwareRegionID Then
                            If pi.SizeID = it.SizeID Then
                                If pi.ProductIndex = 1 Then
                                    If pi.ItemCode = it.ItemCode Then
                                        If pi.IsActive = 1 Then
                                            itemName = pi.ProductName
                                            price = pi.Price
                                            pricePage = pi.PricePage
                                        End If
                                    End If

                                End If

                            End If
                        End If

                    End If
                Next
                li = New ListViewItem(itemName)
                li.SubItems.Add(CStr(it.Quantity))
                ' The third column is the page surcharge, pAdd × pricePage × quantity.
                li.SubItems.Add(pAdd * pricePage * it.Quantity)
                itemPrice = price
                ' The line total is unit price × quantity plus the surcharge, both read back from
                ' the columns. Price 50, quantity 2 and surcharge 30 give 130.
                li.SubItems.Add(CStr(CSng(itemPrice * Val(li.SubItems(1).Text) + Val(li.SubItems(2).Text))))

                ' Tag keeps the group's entries so that SaveOrder can write them back.
                li.Tag = al
                ltvOrders.Items.Add(li)
            Next

            txtNotes.Text = Convert.ToString(ds.Tables("Main").Rows(0)("Notes"))

            For i = 0 To m_shippingList.Count - 1
                sd = m_shippingList(i)
                ' Only row 0 of Main is read. The last shipping method with the saved ID selects
                ' the combo entry, which fires cmbShipping_SelectedIndexChanged.
                If sd.ShippingID = ds.Tables("Main").Rows(0)("Shipping") Then
                    cmbShipping.SelectedIndex = i
                End If
            Next

            CalcPrice()

            ds.Dispose()
            ds = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveOrder()
        If fp Is Nothing Then Exit Sub

        Dim ds As DataSet = CreateTables()
        Dim dr As DataRow
        Dim al As ArrayList
        Dim al1 As ArrayList
        Dim it As OrdersBodyData
        Dim ih As OrdersHeaderData
        Dim i As Integer
        Dim j As Integer


        ' ItemIndex is rewritten as the list position, which produces the consecutive keys from 0
        ' that LoadOrder expects.
        For i = 0 To ltvOrders.Items.Count - 1
            al = ltvOrders.Items(i).Tag

            For j = 0 To al.Count - 1
                it = al(j)
                dr = ds.Tables("Order").NewRow
                dr("SizeID") = it.SizeID
                dr("ItemIndex") = i
                dr("ProductIndex") = it.ProductIndex
                dr("ItemCode") = it.ItemCode
                dr("ItemData") = it.ItemData
                dr("Quantity") = it.Quantity

                ds.Tables("Order").Rows.Add(dr)
            Next
        Next

        dr = ds.Tables("Main").NewRow
        dr("Notes") = txtNotes.Text
        ' Requires a selected shipping entry; with SelectedIndex at -1 the list indexing throws.
        dr("Shipping") = m_shippingList(cmbShipping.SelectedIndex).ShippingID
        ds.Tables("Main").Rows.Add(dr)

        fp.SaveOrders(ds.GetXml)

        od.OrderID = 0
        od.AlbumID = CInt(fp.GetAlbumID)
        od.RegionID = CInt(MainInit.SoftwareRegionID)
        od.ClientOrderID = ""
        od.PrintState = 0
        od.Status = -1

        od.ClientCode = ud.ClientCode
        od.Priority = 3
        od.OrderDate = ""
        od.DateIn = ""
        od.DateOut = ""

        od.ShippingID = CType(m_shippingList(cmbShipping.SelectedIndex), ShippingData).ShippingID
        od.ShippingPrice = CType(m_shippingList(cmbShipping.SelectedIndex), ShippingData).Price
        od.SubPrice = 0
        ' Val reads only a leading number from the label text and gives 0 for text that does not
        ' start with one.
        od.TotalPrice = Val(lblTotalPrice.Text)
        od.Notes = txtNotes.Text
        od.EventName = ""
        od.ErrMsg = ""
        od.OrderCourse = ""
        od.IsClose = False
        od.SourcePath = My.Resources.FTPAddress
        od.ProServerAutoID = 0
        od.ProColorAutoID = 0
        od.TaxInvoice = ""
        od.Pay = Val(lblTotalPay.Text)


        od.OrderBodyDetail = New ArrayList()
        od.OrderHeaderDetail = New ArrayList()

        For i = 0 To ltvOrders.Items.Count - 1
            al = ltvOrders.Items(i).Tag
            al1 = New ArrayList
            For j = 0 To al.Count - 1
                it = al(j)
                ' Each body entry gets its line's position as ItemIndex before it is added to a
                ' new list for the order record.
                it.ItemIndex = i
                al1.Add(it)

            Next
            od.OrderBodyDetail.Add(al1)

            al1 = New ArrayList
            ' After the loop above, it holds the group's last entry, so that entry's Quantity sets
            ' the header count. Quantity 3 gives QuantityIndex 1, 2 and 3; quantity 0 gives an
            ' empty list.
            For j = 1 To it.Quantity
                ih.ItemIndex = i
                ih.QuantityIndex = j
                ih.HaltFlag = False
                ih.HaltMsg = ""
                ih.ErrMsg = ""
                ih.Pages = ""
                ih.StationAutoID = ""
                ih.Status = -1
                al1.Add(ih)
            Next
            od.OrderHeaderDetail.Add(al1)
        Next

    End Sub

    Private Sub cmbShipping_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbShipping.SelectedIndexChanged

        ' Fires on every selection change, including the changes made by LoadOrder. Tag holds the
        ' chosen price before CalcPrice runs.
        Dim s As ShippingData = CType(m_shippingList(cmbShipping.SelectedIndex), ShippingData)

        cmbShipping.Tag = s.Price
        CalcPrice()
    End Sub

    Public Function SendAshrait(ByVal OrderId_ As String, ByVal CardNumber_ As String, ByVal Expiry_ As String, ByVal Amount_ As String) As Integer
        Dim address = My.Resources.AHF
        ' Each two-letter placeholder in the address template is replaced with an escaped value.
        ' Replace swaps every occurrence of it.
        address = address.Replace("CN", Uri.EscapeDataString(CardNumber_))
        address = address.Replace("EX", Uri.EscapeDataString(Expiry_))
        ' The amount is sent in hundredths, so "12.5" becomes 1250.
        address = address.Replace("AM", Uri.EscapeDataString(CStr(CSng(Amount_) * 100)))
        address = address.Replace("OD", Uri.EscapeDataString(OrderId_))

        Dim httpReq As HttpWebRequest = CType(WebRequest.Create(address), HttpWebRequest)
        httpReq.Method = "GET"
        httpReq.ContentType = "application/x-www-form-urlencoded"
        httpReq.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
        ' DefaultCachePolicy changes the cache policy for every later HttpWebRequest in the
        ' process, not only this one.
        System.Net.HttpWebRequest.DefaultCachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
        ' Ten-second timeout. GetResponse throws on timeout or on an error status, and that
        ' exception leaves this method.
        httpReq.Timeout = 10000
        Dim httpResp As HttpWebResponse = CType(httpReq.GetResponse(), HttpWebResponse)
        Dim httpStreamReader As StreamReader = New StreamReader(httpResp.GetResponseStream())
        Dim temp As String = httpStreamReader.ReadToEnd()
        Dim ResultAh As String = ""
        Try
            ' Takes everything after the eight-character "<result>" tag, and Val then reads its
            ' leading digits, so "<result>000</result>" returns 0.
            ResultAh = temp.Substring(temp.IndexOf("<result>") + 8)
        Catch ex As Exception
            Return -1
        End Try
        Return CInt(Val(ResultAh))
    End Function

    Private Sub lnkAgreement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkAgreement.Click
        Dim al As Agreement = New Agreement()
        ' ShowDialog does not dispose the form when it closes, so it is disposed here.
        al.ShowDialog(Me)
        al.Dispose()
        al = Nothing
    End Sub

    Private Sub Label20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label20.Click
        System.Diagnostics.Process.Start(TRE("http://www.CalvezaPro.com"))
    End Sub

    Private Sub chkAccept_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAccept.CheckedChanged
        CheckControl()
    End Sub

    Private Sub txtCardOwnerName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCardOwnerName.TextChanged
        CheckControl()
    End Sub


    Private Sub cmbCardType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCardType.SelectedIndexChanged
        CheckControl()
    End Sub

    Private Sub txtCardN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCardN.KeyPress


        ' Backspace and single digits pass; any other key is marked handled so it never reaches
        ' the box. For example, "7" passes and "a" is dropped.
        If e.KeyChar <> ChrW(Keys.Back) Then
            Dim result As Integer = 0

            e.Handled = Not Integer.TryParse(e.KeyChar, result)
        End If
        ' KeyPress fires before the character is inserted, so CheckControl sees the text as it was
        ' before this key.
        CheckControl()
    End Sub

    Private Sub rdbTel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbTel.CheckedChanged
        ' Each payment option shows only its own panel. Unchecking a radio button hides its panel
        ' through its own handler.
        pnlTel.Visible = rdbTel.Checked
        CheckControl()
    End Sub

    Private Sub rdbIsra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbIsra.CheckedChanged
        pnlIsra.Visible = rdbIsra.Checked
        CheckControl()
    End Sub

    Private Sub rdbPrepay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbPrepay.CheckedChanged
        pnlPrepay.Visible = rdbPrepay.Checked
        CheckControl()
    End Sub

    Private Sub btnPrepayCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrepayCard.Click
        ' Static, so the remaining tries persist between clicks on this form instance, and a
        ' successful redemption does not restore them. After the fifth failed attempt the prepay
        ' panel is disabled.
        Static countTry As Integer = 5
        Dim dbc As New DBConnection
        Dim ret As Single = dbc.UpdatePrepayCardPay(uploadOrder, txtPrepayID.Text.Trim, txtPrepayPWD.Text.Trim)
        ' A non-negative result is the amount to pay, shown with two decimals; a negative result
        ' counts as a failure.
        If ret >= 0 Then
            lblTotalPay.Text = Format(ret, "0.00")
        Else
            countTry -= 1

            If countTry > 0 Then
                MsgBox(TRE("Error Prepay Card! Try again!"), MsgBoxStyle.Exclamation, "Photo Room designer")
            Else
                MsgBox(TRE("Error Prepay Card!"), MsgBoxStyle.Exclamation, "Photo Room designer")
                pnlPrepay.Enabled = False
            End If
        End If
        CheckControl()
    End Sub

    Private Sub pctSSL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctSSL.Click

        Dim SSLDlg_ As New SSLDlg
        ' ShowDialog does not dispose the form when it closes, so it is disposed here.
        SSLDlg_.ShowDialog(Me)
        SSLDlg_.Dispose()
        SSLDlg_ = Nothing
    End Sub


End Class
