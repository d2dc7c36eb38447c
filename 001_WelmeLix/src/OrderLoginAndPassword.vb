''' <summary>
''' Modal sign-in dialog that sends a login and password to the data layer on a background task,
''' then loads the client, distributor, region, product and shipping-method data from the returned
''' XML into public properties for the caller. A continuation on the UI thread closes the dialog
''' with OK only when a populated Client was loaded; otherwise it shows an error and lets the user
''' try again.
''' </summary>
Public Class OrderLoginAndPassword
    Public Property Client As Client
    Public Property RegionList As List(Of WelmeLix.Order.Region)
    Public Property ProductList As List(Of Product)
    Public Property ShippingmethodList As List(Of Shippingmethod)
    Private _login As String
    Private _password As String

    ''' <summary>
    ''' The last login name saved by btnNext_Click is reloaded here to prefill the field.
    ''' </summary>
    Sub New(Optional isConnectionForm As Boolean = False)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtLogin.Text = GetSetting("CalvezaPro", "Config", "OrderLoginName", String.Empty)
        If isConnectionForm Then btnNext.Text = "OK"
    End Sub

    Private Sub lblLinkCalveza_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblLinkCalveza.LinkClicked
        Process.Start("https://www.vendor.example")
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Try
            SaveSetting("CalvezaPro", "Config", "OrderLoginName", txtLogin.Text)
            _login = txtLogin.Text
            _password = txtPassword.Text
            UpdateWaiting(True)
            ' The lookup runs off the UI thread, and the continuation is scheduled on the captured
            ' UI context so it can touch controls; it reads Client rather than the function's
            ' Boolean result.
            Task.Factory.StartNew(Sub()
                                      GetClientDataByLoginAndPassword()
                                  End Sub).ContinueWith(Sub(t)
                                                            ' UpdateWaiting(False) hides lblMessage, so it must
                                                            ' run before the branches below make the message
                                                            ' visible.
                                                            UpdateWaiting(False)
                                                            If Me.Client Is Nothing Then
                                                                lblMessage.Visible = True
                                                                lblMessage.Text = "Cannot connect to the Server"
                                                            ElseIf Not Me.Client.IsPopulate Then
                                                                lblMessage.Visible = True
                                                                lblMessage.Text = "The Login Name or Password is wrong"
                                                            Else
                                                                ' Setting DialogResult closes the modal form, and
                                                                ' the caller then reads the loaded properties.
                                                                DialogResult = Windows.Forms.DialogResult.OK
                                                            End If
                                                        End Sub, TaskScheduler.FromCurrentSynchronizationContext())
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub UpdateWaiting(isWaiting As Boolean)
        Me.Cursor = If(isWaiting, Cursors.WaitCursor, Cursors.Default)
        lblWaiting.Visible = isWaiting
        pcbWaiting.Visible = isWaiting
        txtLogin.Enabled = Not isWaiting
        txtPassword.Enabled = Not isWaiting
        btnNext.Enabled = Not isWaiting
        ' Hiding the message clears any error left over from a previous attempt.
        lblMessage.Visible = False
    End Sub

    ''' <summary>
    ''' Get client data by Login and Password
    ''' </summary>
    Private Function GetClientDataByLoginAndPassword() As Boolean
        ' Reset first so that an exception from the data layer leaves Client as Nothing, which the
        ' continuation reports as a connection failure.
        Me.Client = Nothing
        Try
            Dim xml As String = DAL.GetClientDataByLoginAndPassword(_login, _password)
            ' A reply without a "<Client>" element still leaves a non-null Client, so it is judged
            ' by IsPopulate rather than treated as a connection failure.
            Me.Client = New Client
            If Not String.IsNullOrWhiteSpace(xml) AndAlso xml.Contains("<Client>") Then
                Me.Client = WelmeLix.Client.CreateClient(xml)
                If Me.Client IsNot Nothing Then
                    Me.Client.Distributor = Distributor.CreateDistributor(xml)
                End If
            End If
            ' The lists are parsed even when no client element was found.
            RegionList = WelmeLix.Order.Region.CreateRegionList(xml)
            ProductList = Product.CreateProductList(xml)
            ShippingmethodList = Shippingmethod.CreateShippingmethodList(xml)
        Catch ex As Exception
        End Try

        Return (Me.Client IsNot Nothing)
    End Function
End Class
