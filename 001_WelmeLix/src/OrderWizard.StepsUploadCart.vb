Option Compare Text
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Net.Mail
Imports Ionic.Zip
Imports WelmeLix.Order

Partial Public Class OrderWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter on the form or either log list acts as Next, but only while Next is enabled, so a step
    ''' whose checks have not passed cannot be skipped from the keyboard.
    ''' </summary>
    Private Sub OrderWizardKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, lvwLogError.KeyDown, lvwLogWarning.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnNext.Enabled Then Call btnNext_Click(sender, e)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        btnNext.Enabled = False
        index -= 1
        CheckControl()
    End Sub

    ''' <summary>
    ''' Next is disabled first, so a second click cannot start the same work again while this one
    ''' runs; CheckControl enables it again where the step allows.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        btnNext.Enabled = False
        ' CheckControl sets Tag to "End" only on step 6, so there Next just closes the dialog with
        ' OK.
        If btnNext.Tag = "End" Then
            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If
        ' A resumed order's Pay> goes on to the payment check (CheckControl Case 6).
        If uploadOrder > 0 Then index += 1 : CheckControl() : Exit Sub
        ' With no resumed order, the wizard is hidden and the rest of the flow runs in the login,
        ' details and upload dialogs shown below.
        Me.Opacity = 0

        Dim f As OrderDetailsFrm = Nothing
        ' A preset OrderDetails passed to the constructor skips the login dialog. Otherwise the
        ' lists come from a successful login, and a cancelled login leaves f as Nothing.
        If ordrDetails Is Nothing Then
            Dim fLogin As New OrderLoginAndPassword(False)
            If fLogin.ShowDialog = Windows.Forms.DialogResult.OK Then
                f = CreateOrderDetailsFrmResult(fLogin.Client, fLogin.RegionList, fLogin.ProductList, fLogin.ShippingmethodList)
            End If
        Else
            f = CreateOrderDetailsFrmResult(ordrDetails.Client, ordrDetails.RegionList, ordrDetails.ProductList, ordrDetails.ShippingmethodList)
        End If
        If Not f Is Nothing Then
            If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim fUpload As New OrderUploadFrm()
                fUpload.OrderUpload = f.OrderDetails.OrderUpload
                fUpload.FlipPages = CType(fp, FlipPages)
                fUpload.ShowDialog()
            End If
        End If

        ' The wizard closes with OK even when the login or details dialog was cancelled.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Replaces ordrDetails with a new object that holds the given lists, so the details form and
    ''' any later call share that object. Page count and direction are copied only when fp is a
    ''' FlipPages.
    ''' </summary>
    Private Function CreateOrderDetailsFrmResult(ByVal client As Client, ByVal regionList As List(Of WelmeLix.Order.Region), ByVal productList As List(Of Product), ByVal shippingmethodList As List(Of Shippingmethod)) As OrderDetailsFrm
        ordrDetails = New WelmeLix.Order.OrderDetails
        ordrDetails.Client = client
        ordrDetails.RegionList = regionList
        ordrDetails.ProductList = productList
        ordrDetails.ShippingmethodList = shippingmethodList

        Dim f As New OrderDetailsFrm()
        f.OrderDetails = ordrDetails

        Dim fD As FlipPages = TryCast(fp, FlipPages)
        If Not fD Is Nothing Then
            f.PageCount = fD.PageCount
            f.AlbumDirection = fD.AlbumDirection
        End If

        Return f

    End Function

    ''' <summary>
    ''' Runs the checks for the step now in index, then sets Back, Next and the visible panel from
    ''' the result. A failed check lowers index by one, so the previous step's panel is shown again.
    ''' flgLogin is Static, so its value is kept between calls.
    ''' </summary>
    Private Sub CheckControl()
        Static flgLogin As Boolean = True

        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the database calls below block the UI
        ' thread.
        Application.DoEvents()
        Dim con As DBConnection
        Select Case index
            Case 0
            Case 1
            Case 2
                ' The login is checked only while flgLogin is true. Step 3 clears it, so going
                ' Back to step 2 later does not log in again.
                If flgLogin Then
                    Dim flgTest As Boolean
                    Dim pApp As New DBConnection()
                    flgTest = pApp.CheckClient(txtEmail.Text, txtPassword.Text, ud)
                    ' A failed login drops back to step 1. On success the client data fills the
                    ' address fields and the email, plus the encoded password when saving is on,
                    ' is stored.
                    If flgTest = False Then
                        index -= 1
                    Else
                        txtClientName.Text = ud.ClientName
                        txtAddress1.Text = ud.Address
                        txtCity.Text = ud.City
                        txtZip.Text = ud.Zip
                        txtCountry.Text = ud.Country
                        txtPhone.Text = ud.Tel1
                        txtCell.Text = ud.Cell1
                        SaveSetting("CalvezaPro", "Config", "Email", txtEmail.Text)
                        If flagSavePassword Then SaveSetting("CalvezaPro", "Config", "Pwd", EnCodeUTF32(txtPassword.Text))
                    End If
                End If
            Case 3
                flgLogin = False
                ' Checks run in field order and stop at the first failure, which selects that
                ' field and stays a step back. Name, address, city and country need at least 2
                ' characters, the phone at least 9, so an 8-digit phone is refused.
                If txtClientName.TextLength < 2 Then
                    MsgBox(TRE("Invalid Client Name!"), MsgBoxStyle.Exclamation)
                    txtClientName.Select()
                    index -= 1
                ElseIf txtAddress1.TextLength < 2 Then
                    MsgBox(TRE("Invalid Address!"), MsgBoxStyle.Exclamation)
                    txtAddress1.Select()
                    index -= 1
                ElseIf txtCity.TextLength < 2 Then
                    MsgBox(TRE("Invalid City!"), MsgBoxStyle.Exclamation)
                    txtCity.Select()
                    index -= 1
                ElseIf txtCountry.TextLength < 2 Then
                    MsgBox(TRE("Invalid Country!"), MsgBoxStyle.Exclamation)
                    txtCountry.Select()
                    index -= 1
                ElseIf txtPhone.TextLength < 9 Then
                    MsgBox(TRE("Invalid Phone!"), MsgBoxStyle.Exclamation)
                    txtPhone.Select()
                    index -= 1
                Else
                    ud.LoginName = txtEmail.Text
                    ud.Password = txtPassword.Text
                    ud.ClientName = txtClientName.Text
                    ud.Address = txtAddress1.Text
                    ud.Tel1 = txtPhone.Text
                    ud.Cell1 = txtCell.Text
                    ud.Zip = txtZip.Text
                    ud.City = txtCity.Text
                    ud.Country = txtCountry.Text
                    con = New DBConnection()
                    con.UpdateClient(ud)
                    SaveSetting("CalvezaPro", "Config", "Email", txtEmail.Text)
                    If flagSavePassword Then SaveSetting("CalvezaPro", "Config", "Pwd", EnCodeUTF32(txtPassword.Text))
                    CalcPrice()
                End If
            Case 4
                lblName.Text = ud.ClientName
                lblAddress.Text = ud.Address & " " & ud.City & " " & ud.Zip & "  " & ud.Country
                txtNotes2.Text = txtNotes.Text
                ' The amount to pay starts as the leading number of the cart total. SaveOrder then
                ' writes the order XML and fills od for the upload.
                lblTotalPay.Text = Val(lblTotalPrice.Text)
                SaveOrder()
            Case 5
                ' A prepay order with nothing left to pay goes straight to step 6, which finishes
                ' the order below.
                If rdbPrepay.Checked Then
                    If Val(lblTotalPay.Text) = 0 Then
                        index += 1
                    End If
                End If
            Case 6
                If rdbIsra.Checked Then
                    ' nRetry is Static, so it counts card attempts across calls. Five attempts are
                    ' allowed; the next one shows an error, goes back to step 5 and disables the
                    ' card panel.
                    Static nRetry As Integer = 5
                    If nRetry <= 0 Then
                        MsgBox(TRE("Error Card!"), MsgBoxStyle.Exclamation, "Photo Room designer")
                        index -= 1
                        pnlIsra.Enabled = False
                    Else
                        nRetry -= 1
                        Dim pApp As New DBConnection()
                        ' The amount charged is read from the server for this order, not from the
                        ' label. A negative value goes back to step 5.
                        Dim dPay As Single = pApp.GetOrderPay(uploadOrder)
                        If dPay < 0 Then
                            MsgBox("Error Pay!")
                            index -= 1
                        Else
                            ' The expiry is the month as two digits (SelectedIndex 2 gives "03")
                            ' followed by the year text without its first two characters.
                            Dim sAshrait As String = SendAshrait(uploadOrder, txtCardN.Text, Format(cmbExpirityM.SelectedIndex + 1, "00") & cmbExpirityY.Text.Substring(2), dPay)
                            ' Only the last four characters of the trimmed card number are stored
                            ' with the amount and result.
                            pApp.UpdateIsraPay(uploadOrder, txtCardN.Text.Trim().Substring(txtCardN.Text.Trim().Length - 4), dPay, sAshrait)

                            ' A result of 0 means the charge went through. Any other value goes
                            ' back to step 5 for another try.
                            If sAshrait <> 0 Then
                                MsgBox(TRE("Error Card! Try again!"), MsgBoxStyle.Exclamation, "Photo Room designer")
                                index -= 1
                            End If
                        End If
                    End If
                ElseIf rdbPrepay.Checked Then

                End If
        End Select
        ' Back is enabled only on steps 3 and 4.
        btnBack.Enabled = index > 2 AndAlso index < 5
        ' AndAlso binds tighter than OrElse, so on step 5 Next needs one of three things: the
        ' accepted terms with all card fields filled (number over 7, owner over 4 characters, a
        ' card type), the phone option, or the prepay option with 0 left to pay. Only the card
        ' path needs chkAccept.
        btnNext.Enabled = index < 3 OrElse (index = 3 AndAlso ltvOrders.Items.Count > 0) OrElse (index = 5 AndAlso (chkAccept.Checked AndAlso rdbIsra.Checked AndAlso pnlIsra.Enabled AndAlso txtCardN.Text.Trim.Length > 7 AndAlso txtCardOwnerName.Text.Trim.Length > 4 AndAlso cmbCardType.Text.Length > 0 OrElse rdbTel.Checked OrElse (rdbPrepay.Checked AndAlso Val(lblTotalPay.Text) = 0))) OrElse index = 6
        pnlStep1.Visible = index = 0
        pnlStep2.Visible = index = 1
        pnlStep3.Visible = index = 2
        pnlStep4.Visible = index = 3
        pnlStep5.Visible = index = 4
        pnlStep6.Visible = index = 5
        pnlStep7.Visible = index = 6
        ' Reaching step 6 finishes the order on the server and stores 0 as LastOrder, so Load will
        ' not resume it again.
        If index = 6 Then
            con = New DBConnection()
            con.OrderFinish(uploadOrder, txtNotes2.Text)
            SaveSetting("CalvezaPro", "Config", "LastOrder", 0)
            btnNext.Text = TRE("Finish")
            btnNext.Tag = "End"
        ElseIf index = 5 Then
            btnNext.Text = TRE("Pay>")
            btnNext.Tag = ""
        ElseIf index = 3 Then
            ' Step 3 with an empty cart opens the add dialog at once. btnAdd_Click calls
            ' CheckControl again, which enables Next once an item was added.
            If ltvOrders.Items.Count = 0 Then btnAdd_Click(Nothing, Nothing)
        Else
            btnNext.Text = TRE("Next>")
            btnNext.Tag = ""
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' UploadFile checks cancelFlag before each byte it writes, so Stop takes effect within the
    ''' current file.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        cancelFlag = True
        btnUpload.Enabled = True
        btnStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Step 5: builds the Upload folder (pages 0-50% of the total bar), adds the order, sends each
    ''' file by FTP into a folder named after the order (50-100%), then goes on to payment.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        cancelFlag = False
        btnUpload.Enabled = False
        btnStop.Enabled = True
        fp.ExportUploadAlbum(prbTotalUpload, cancelFlag, od)
        ' The order is added only if export was not cancelled. OrderAdd's result decides whether
        ' to go on, and od.OrderID is read afterwards as the order number.
        If cancelFlag OrElse Not New DBConnection().OrderAdd(od) Then Exit Sub
        uploadOrder = od.OrderID
        lblOrder.Text = TRE("Order #:") & " " & uploadOrder
        ' The remote folder is created first, because each file's URL puts it inside a folder
        ' named after the order.
        MKD(uploadOrder)
        uploadFiles = New ArrayList(IO.Directory.GetFiles(CommonUtil.GetSaveAppDir() & "\Upload\"))
        For uploadIndex = 0 To uploadFiles.Count - 1
            lblFileOfFiles.Text = uploadIndex + 1 & " / " & uploadFiles.Count
            ' UploadFile returns 1 only when the remote size matches. 0 comes from a cancel, so no
            ' message is shown for it.
            If UploadFile(uploadFiles(uploadIndex)) <> 1 Then
                If Not cancelFlag Then MsgBox(TRE("Upload failed!"), MsgBoxStyle.Exclamation, "Photo Room designer")
                btnUpload.Enabled = True
                btnStop.Enabled = False
                Exit Sub
            End If
            ' Files fill the second half of the total bar. Example: after the 2nd of 4 files, 50 +
            ' 2 * 50 / 4 gives 75.
            prbTotalUpload.Value = 50 + (uploadIndex + 1) * 50 / uploadFiles.Count
        Next
        btnStop.Enabled = False
        Call New DBConnection().OrderUploaded(uploadOrder, od.SourcePath & uploadOrder & "/")
        ' These values are read back by Load, which resumes at step 5 if the date is under 7 days
        ' old.
        SaveSetting("CalvezaPro", "Config", "LastOrder", EnCodeUTF32(uploadOrder))
        SaveSetting("CalvezaPro", "Config", "LastOrderDate", EnCodeUTF32(Now.ToString("dd/MM/yyyy")))
        SaveSetting("CalvezaPro", "Config", "LastTotalPay", EnCodeUTF32(lblTotalPay.Text))
        SaveSetting("CalvezaPro", "Config", "LastName", EnCodeUTF32(lblName.Text))
        SaveSetting("CalvezaPro", "Config", "LastAddress", EnCodeUTF32(lblAddress.Text))
        SaveSetting("CalvezaPro", "Config", "LastNotes2", EnCodeUTF32(txtNotes2.Text))
        index += 1
        CheckControl()
    End Sub

    ''' <summary>
    ''' Errors are ignored, so the upload is tried even when the folder was not created. The request
    ''' is aborted afterwards in its own Try.
    ''' </summary>
    Private Sub MKD(ByVal mDir As String)
        Dim req As System.Net.FtpWebRequest
        Dim resp As System.Net.FtpWebResponse
        Try
            req = System.Net.WebRequest.Create(New Uri(My.Resources.FTPAddress & mDir))
            req.Credentials = New System.Net.NetworkCredential(My.Resources.FTPU, My.Resources.FTPP)
            req.Timeout = 7 * 1000
            req.Method = System.Net.WebRequestMethods.Ftp.MakeDirectory
            resp = req.GetResponse
            resp.Close()
        Catch ex As Exception
        End Try
        Try
            req.Abort()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 when the file is sent and its remote size matches the local size, 0 on cancel, and
    ''' -1 on failure. The whole file is read into memory first.
    ''' </summary>
    Private Function UploadFile(ByVal fName As String) As Integer
        Dim req As System.Net.FtpWebRequest
        Dim resp As System.Net.FtpWebResponse
        Dim i As Long

        Dim fSliz As Long
        Dim buff() As Byte

        Try
            req = System.Net.WebRequest.Create(New Uri(My.Resources.FTPAddress & uploadOrder & "/" & System.IO.Path.GetFileName(fName)))
            req.Credentials = New System.Net.NetworkCredential(My.Resources.FTPU, My.Resources.FTPP)
            req.Timeout = 7 * 1000
            req.ReadWriteTimeout = 7 * 1000
            req.Method = System.Net.WebRequestMethods.Ftp.UploadFile
            req.UseBinary = True
            req.UsePassive = True

            Dim fInf As New System.IO.FileInfo(fName)
            ' Get the size of the file to be uploaded.
            fSliz = fInf.Length
            ' For an empty file fSliz is 0, so the array has no elements and the write loop does
            ' not run.
            ReDim buff(fSliz - 1)
            ' Open a stream to the file to be uploaded.
            Using mStream As System.IO.FileStream = fInf.OpenRead

                ' Reads the file into the application buffer.
                mStream.Read(buff, 0, fInf.Length)
                ' Close the stream to the file to be uploaded.
                mStream.Close()
            End Using

            Using ftpStream As System.IO.Stream = req.GetRequestStream()
                Try
                    ' One byte is written per pass so that cancelFlag, the progress bar and
                    ' DoEvents are handled between bytes. DoEvents is what lets the Stop click run
                    ' during the upload.
                    For i = 0 To buff.Length - 1
                        If cancelFlag Then Exit Try
                        ftpStream.Write(buff, i, 1)
                        Try
                            ' The per-file bar runs 0-50 and the label doubles it. Example: byte
                            ' 500 of 1000 sets 25 and shows "50%".
                            prbCurUpload.Value = i * 50 / buff.Length
                            lblCurUpload.Text = prbCurUpload.Value * 2 & "%"
                        Catch ex As Exception
                        End Try
                        Application.DoEvents()
                    Next i
                Catch ex As System.Net.WebException
                    Debug.Print(ex.Message)
                Catch ex As Exception
                    Debug.Print(ex.Message)
                End Try
                ftpStream.Close()
            End Using
            ' Send the file to the remote.

            resp = req.GetResponse
        Catch ex As Exception
            ' After a full loop i equals the file length, so an error raised once every byte was
            ' written does not count as a failure and the size check below decides.
            If i <> fSliz Then
                Return -1
            End If
        Finally
            Try
                req.Abort()
            Catch ex As Exception
            End Try
        End Try
        If cancelFlag Then Return 0

        ' The remote path must match the one built at the start of this function, order folder
        ' plus file name.
        If GetFileSize(uploadOrder & "/" & System.IO.Path.GetFileName(fName)) <> fSliz Then Return -1 Else Return 1
    End Function

    ''' <summary>
    ''' Asks the FTP server for the file's size and returns it, or -1 on any error. Finally closes
    ''' the response and aborts the request, including on the success return.
    ''' </summary>
    Private Function GetFileSize(ByVal fName As String) As Long
        Dim req As System.Net.FtpWebRequest
        Dim resp As System.Net.FtpWebResponse
        Try
            req = System.Net.WebRequest.Create(New Uri(My.Resources.FTPAddress & fName))
            req.Credentials = New System.Net.NetworkCredential(My.Resources.FTPU, My.Resources.FTPP)
            req.Timeout = 7 * 1000
            req.Method = System.Net.WebRequestMethods.Ftp.GetFileSize

            resp = req.GetResponse
            Return resp.ContentLength
        Catch ex As Exception
        Finally
            Try
                resp.Close()
                req.Abort()
            Catch ex As Exception
            End Try
        End Try

        Return -1
    End Function

    Private Sub lblForgotPwd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblForgotPwd.Click
        grbForgotPwd.Visible = Not grbForgotPwd.Visible
    End Sub

    ''' <summary>
    ''' The flag is stored at once. Load reads it back to decide whether the saved login is
    ''' restored.
    ''' </summary>
    Private Sub chkSavePassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSavePassword.CheckedChanged
        flagSavePassword = chkSavePassword.Checked
        SaveSetting("CalvezaPro", "Config", "FlagSavePassword", flagSavePassword)
    End Sub

    Private Sub btnForgotPwdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForgotPwdSend.Click
        Dim i As Integer
        Dim mailMsg As MailMessage
        Dim mailSender As SmtpClient
        Dim con As DBConnection
        ' An empty address sends nothing. The mail goes out only when GetPwd returns a non-empty
        ' body.
        If txtForgotPwd.TextLength = 0 Then Exit Sub
        Me.UseWaitCursor = True
        btnForgotPwdSend.Visible = False
        lblPwd.Visible = False
        txtForgotPwd.Visible = False

        Application.DoEvents()
        mailMsg = New MailMessage(My.Resources.AlbMail, txtForgotPwd.Text)
        mailSender = New SmtpClient(My.Resources.Smtp)
        con = New DBConnection()
        mailMsg.IsBodyHtml = False
        mailMsg.Subject = TRE("Password reminder!!!")
        mailMsg.Body = con.GetPwd(txtForgotPwd.Text)
        If mailMsg.Body.Length > 0 Then mailSender.Send(mailMsg)
        mailMsg.Dispose()
        Me.UseWaitCursor = False
        Application.DoEvents()
        lblSendPwd.Visible = True
        Application.DoEvents()
        ' Counts to 1,240,000,000, which fits in an Integer, so the sent notice stays visible
        ' before the inputs return.
        For i = 0 To 1240 * 1000 * 1000
        Next
        grbForgotPwd.Visible = False
        lblSendPwd.Visible = False
        lblPwd.Visible = True
        txtForgotPwd.Visible = True
        btnForgotPwdSend.Visible = True
    End Sub

    ''' <summary>
    ''' Enter in either login field submits once the other field has text. Otherwise it moves focus
    ''' to the empty field.
    ''' </summary>
    Private Sub txtEmail_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEmail.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtPassword.TextLength > 0 Then
                btnNext_Click(Nothing, Nothing)
            Else
                txtPassword.Select()
            End If
        End If
    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtEmail.TextLength > 0 Then
                btnNext_Click(Nothing, Nothing)
            Else
                txtEmail.Select()
            End If
        End If
    End Sub

    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click
        Dim fRegUser As New UserRegister()
        ' After a successful registration only the new login name is kept, and the password field
        ' is cleared.
        If fRegUser.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtEmail.Text = fRegUser.loginName
            txtPassword.Text = ""
        End If
        fRegUser.Dispose()
        fRegUser = Nothing
    End Sub

#Region "Order"
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If fp Is Nothing Then Exit Sub
        ' The dialog is opened for this album's product type. Its first order and product entries
        ' give the name, quantity and prices.
        Dim fOrder As New OrderDetails(CType(fp.GetAlbumID, ProductTypeID))
        If fOrder.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim oData As OrdersBodyData = CType(fOrder.orderList(0), OrdersBodyData)
            Dim pDetails As ProductData = CType(fOrder.productList(0), ProductData)
            Dim lvi As New ListViewItem(pDetails.ProductName)
            lvi.SubItems.Add(oData.Quantity)

            ' The columns match those LoadOrder builds: name, quantity, page charge, and line
            ' total (price * quantity + page charge).
            lvi.SubItems.Add(pAdd * pDetails.PricePage * oData.Quantity)

            Dim dPrice As Single = pDetails.Price
            lvi.SubItems.Add(CSng(dPrice * Val(lvi.SubItems(1).Text) + Val(lvi.SubItems(2).Text)))
            ' Tag holds the dialog's whole list, which SaveOrder later writes out row by row.
            lvi.Tag = (fOrder.orderList)
            ltvOrders.Items.Add(lvi)
        End If
        fOrder.Dispose()
        fOrder = Nothing
        CalcPrice()
        CheckControl()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If fp Is Nothing Then Exit Sub
        If ltvOrders.SelectedItems.Count = 0 Then Exit Sub

        Dim fOrder As New OrderDetails(CType(fp.GetAlbumID, ProductTypeID))
        ' The dialog starts from the selected line's list. Only the first selected line is edited.
        fOrder.orderList = CType(ltvOrders.SelectedItems(0).Tag, ArrayList)
        If fOrder.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim oData As OrdersBodyData = CType(fOrder.orderList(0), OrdersBodyData)
            Dim pDetails As ProductData = CType(fOrder.productList(0), ProductData)
            ltvOrders.SelectedItems(0).SubItems(0).Text = pDetails.ProductName
            ltvOrders.SelectedItems(0).SubItems(1).Text = oData.Quantity

            ltvOrders.SelectedItems(0).SubItems(2).Text = pAdd * pDetails.PricePage * oData.Quantity

            Dim dPrice As Single = pDetails.Price

            ltvOrders.SelectedItems(0).SubItems(3).Text = CSng(dPrice * Val(ltvOrders.SelectedItems(0).SubItems(1).Text) + Val(ltvOrders.SelectedItems(0).SubItems(2).Text))

            ltvOrders.SelectedItems(0).Tag = (fOrder.orderList)
        End If
        fOrder.Dispose()
        fOrder = Nothing
        CalcPrice()
        CheckControl()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If ltvOrders.SelectedItems.Count = 0 Then Exit Sub
        Dim x As Integer
        ' Removing a line shrinks SelectedItems, so the loop runs from the end to keep the
        ' remaining indexes valid.
        For x = ltvOrders.SelectedItems.Count - 1 To 0 Step -1
            ltvOrders.SelectedItems(x).Remove()
        Next
        CalcPrice()
        CheckControl()
    End Sub

    Private Sub ltvOrders_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ltvOrders.DoubleClick
        btnEdit_Click(sender, e)
        Exit Sub
    End Sub

#End Region

#Region "Shopping Cart"
    ''' <summary>
    ''' Sums the line totals and quantities, applies a discount by the total quantity, then adds the
    ''' shipping price that the shipping combo keeps in its Tag.
    ''' </summary>
    Private Sub CalcPrice()
        Dim i As Integer
        Dim mTotal As Single = 0
        Dim mCnt As Integer = 0

        For i = 0 To ltvOrders.Items.Count - 1
            mTotal += CSng(Val(ltvOrders.Items(i).SubItems(3).Text))
            mCnt += CInt(Val(ltvOrders.Items(i).SubItems(1).Text))
        Next
        ' Tiers: 2-4 units give 10%, 5-19 give 15%, 20 or more give 25%. Example: 3 units
        ' totalling 200 give 20 off, so 180.
        If mCnt > 1 AndAlso mCnt < 5 Then
            lblDiscount.Text = "10% = " & Format(mTotal * 0.1, "0.00")
            mTotal *= 0.9
        ElseIf mCnt >= 5 AndAlso mCnt < 20 Then
            lblDiscount.Text = "15% = " & Format(mTotal * 0.15, "0.00")
            mTotal *= 0.85
        ElseIf mCnt >= 20 Then
            lblDiscount.Text = "25% = " & Format(mTotal * 0.25, "0.00")
            mTotal *= 0.75
        Else
            ' With 0 or 1 unit the client's own discount applies, as a fraction: 0.05 shows "5.00%
            ' = " and cuts 5%.
            lblDiscount.Text = Format(ud.Discount * 100, "0.00") & "% = " & Format(mTotal * (ud.Discount), "0.00")
            mTotal *= 1 - (ud.Discount)
        End If

        mTotal += cmbShipping.Tag
        If mTotal > 0 Then
            ' Example: 180 plus shipping 25 shows "205.00 " with a trailing space, which Val
            ' ignores when the total is read back.
            lblTotalPrice.Text = Format(mTotal, "0.00") & " "
        Else
            lblTotalPrice.Text = "0.00"
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds the empty schema that SaveOrder fills and LoadOrder reads XML into, so the table and
    ''' column names must match those used there. Every column is a string.
    ''' </summary>
    Private Function CreateTables() As DataSet
        Dim MaDb As New DataSet

        MaDb.Tables.Add("Order")

        MaDb.Tables("Order").Columns.Add("SizeID", GetType(String))
        MaDb.Tables("Order").Columns.Add("ItemIndex", GetType(String))
        MaDb.Tables("Order").Columns.Add("ProductIndex", GetType(String))
        MaDb.Tables("Order").Columns.Add("ItemCode", GetType(String))
        MaDb.Tables("Order").Columns.Add("ItemData", GetType(String))
        MaDb.Tables("Order").Columns.Add("Quantity", GetType(String))

        MaDb.Tables.Add("Main")

        MaDb.Tables("Main").Columns.Add("Notes", GetType(String))
        MaDb.Tables("Main").Columns.Add("Shipping", GetType(String))

        Return MaDb
    End Function

End Class
