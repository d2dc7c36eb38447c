Option Compare Text

Imports System.Globalization
Imports MySql.Data.MySqlClient

''' <summary>
''' Each public method opens its own connection through ConnectToDatabase at its start and closes it
''' through DisConnectToDatabase on its normal return paths, so no connection is kept between calls.
''' The cnn and cmd fields are shared by every method, so two calls running at once on one instance
''' would overwrite each other's connection and command.
''' </summary>
Public Class DBConnection
    ''' <summary>
    ''' Rebuilt on every connect by BuildConnectionString, so changes to the resource values take
    ''' effect on the next call.
    ''' </summary>
    Private sConnectionString As String

    ''' <summary>
    ''' Replaced with a new connection by each ConnectToDatabase call and closed by
    ''' DisConnectToDatabase; methods must not use it after that.
    ''' </summary>
    Private cnn As MySqlConnection
    ''' <summary>
    ''' Reused by each method for its statements; several methods keep one command for a whole
    ''' transaction and swap only its CommandText and parameters.
    ''' </summary>
    Private cmd As MySqlCommand

    ''' <summary>
    ''' Assembles the MySQL connection string from application resources. With Pooling=false each
    ''' Open makes a new physical connection and each Close really ends it.
    ''' </summary>
    Private Sub BuildConnectionString()
        sConnectionString = "SERVER=" & My.Resources.ServerID & ";"
        sConnectionString += "User ID=" & My.Resources.UserID & ";"
        sConnectionString += "Password=" & My.Resources.Password & ";"
        sConnectionString += "Database=" & My.Resources.Database & ";"
        sConnectionString += "Pooling=false;"
    End Sub

    ''' <summary>
    ''' Returns True once the connection is open. Any exception from building or opening is
    ''' swallowed, and the user sees a translated error dialog. Callers test the result and return
    ''' their own failure value: an empty string, Nothing, False, 0 or -1, depending on the method.
    ''' </summary>
    Private Function ConnectToDatabase() As Boolean
        Call BuildConnectionString()
        Try
            cnn = New MySqlConnection(sConnectionString)
            cnn.Open()
            Return True
        Catch ex As Exception
        End Try

        ' Each sentence goes through modTranslate.TRE separately and the results are joined with
        ' line breaks.
        MsgBox(modTranslate.TRE("The communication to the server has failed!") & vbCrLf & modTranslate.TRE("Please verify that internet connection is OK,") & vbCrLf & modTranslate.TRE("and that your Firewall is not blocking the software."), MsgBoxStyle.Critical, "Photo Room designer: " & modTranslate.TRE("Communication Error..."))

        Return False

    End Function

    ''' <summary>
    ''' Returns the stored password for a login name. It returns an empty string both when the
    ''' connection fails and when no client matches, so a caller cannot tell those cases apart.
    ''' </summary>
    Public Function GetPwd(ByVal user As String) As String
        If ConnectToDatabase() = False Then Return ("")

        Dim sSelect = "SELECT Password FROM Clients WHERE LoginName = @LoginName"
        cmd = New MySqlCommand(sSelect, cnn)
        ' The login is lowercased and trimmed, matching the way CreateClient stores LoginName.
        cmd.Parameters.AddWithValue("@LoginName", user.ToLower.Trim)
        Dim r As MySqlDataReader = cmd.ExecuteReader
        ' The reader stays open and usable after its command is disposed; it is read below and
        ' closed before disconnecting.
        cmd.Dispose()

        If r.HasRows = False Then
            r.Close()
            DisConnectToDatabase()
            Return ("")
        End If

        ' Only the first matching row is read, so if several clients share a login name, the first
        ' one returned wins.
        r.Read()
        GetPwd = CType(r.Item("Password"), String)
        r.Close()
        DisConnectToDatabase()
    End Function

    ''' <summary>
    ''' Builds the client's orders from two joined queries. The body pass creates one OrderData per
    ''' OrderID and fills OrderBodyDetail; the header pass finds the same orders through the ld map
    ''' and fills OrderHeaderDetail; a final pass folds header errors and station state into each
    ''' order. It returns Nothing when the connection fails or when either query has no rows, so
    ''' orders with body rows but no header rows still give Nothing.
    ''' </summary>
    Public Function GetClientOrders(ByRef user As String) As ArrayList
        If Me.ConnectToDatabase() = False Then Return Nothing
        Dim r As MySqlDataReader
        Dim arrOrders As New ArrayList
        Dim sSQL As String
        Dim i As Integer, j As Integer, k As Integer
        Dim orderId As Integer, currentItem As Integer
        ' The -1 start values make the first row always count as both a new order and a new item.
        Dim currentOrderId As Integer = -1
        Dim currentItemIndex As Integer = -1

        ' Maps OrderID to that order's position in arrOrders, so the header pass can find the
        ' order created in the body pass.
        Dim ld = New Hashtable

        Dim newDetailOrder As ArrayList = Nothing


        ' Working records that are filled from each row and added to the lists below.
        Dim newOrderData As OrderData = New OrderData()
        Dim newOrderHeader As OrdersHeaderData = New OrdersHeaderData()
        Dim newOrderBody As OrdersBodyData = New OrdersBodyData()

        ' Get the body items detail data
        sSQL = "SELECT * FROM Orders AS o, OrdersBody AS ob WHERE o.OrderID = ob.OrderID AND o.ClientCode = @ClientCode ORDER BY o.OrderID, ob.ItemIndex, ob.SizeID, ob.ProductIndex"
        ' The ORDER BY matters: the loop spots a new order or item only by comparing with the
        ' previous row. All rows of one order, and of one item within it, must therefore arrive
        ' together.
        cmd = New MySqlCommand(sSQL, cnn)
        cmd.Parameters.AddWithValue("@ClientCode", user)
        r = cmd.ExecuteReader
        cmd.Dispose()
        If r.HasRows = False Then
            r.Close()
            Me.DisConnectToDatabase()
            Return Nothing
        End If
        While r.Read
            ' Both keys go through ToString before the Integer conversion, whatever the column
            ' type.
            orderId = CType(r.Item("OrderID").ToString(), Integer)
            currentItem = CType(r.Item("ItemIndex").ToString(), Integer)

            ' Check if it's a new order id
            If currentOrderId <> orderId Then
                With newOrderData
                    .OrderID = orderId
                    .AlbumID = CType(r.Item("AlbumID"), Integer)
                    .RegionID = CType(r.Item("RegionID"), Integer)
                    .ClientOrderID = CType(r.Item("ClientOrderID"), String)
                    .ClientCode = CType(r.Item("ClientCode"), String)
                    .EventName = CType(r.Item("Event"), String)
                    .OrderDate = CType(r.Item("OrderDate"), String)
                    .DateIn = CType(r.Item("DateIn"), String)
                    .DateOut = CType(r.Item("DateOut"), String)
                    .ShippingID = CType(r.Item("ShippingID"), Integer)
                    .ShippingPrice = CType(r.Item("ShippingPrice"), Single)
                    .SubPrice = CType(r.Item("SubPrice"), Single)
                    .TotalPrice = CType(r.Item("TotalPrice"), Single)
                    .Pay = CType(r.Item("Pay"), Single)
                    .Notes = CType(r.Item("Notes"), String)
                    .TaxInvoice = CType(r.Item("TaxInvoice"), String)
                    .SourcePath = CType(r.Item("SourcePath"), String)
                    .ProServerAutoID = CType(r.Item("ProServerAutoID"), Integer)
                    .ProColorAutoID = CType(r.Item("ProColorAutoID"), Integer)
                    .PrintState = CType(r.Item("PrintState"), Integer)
                    .Priority = CType(r.Item("Priority"), Integer)
                    ' The column is compared with 1, so any other value, including 0, gives False.
                    .IsClose = (r.Item("IsClose") = 1)
                    .ErrMsg = CType(r.Item("ErrMsg"), String)
                    .Status = CType(r.Item("Status"), Integer)

                    ' not need in Photo Room Designer application
                    .Pages = ""
                    .OrderCourse = CType(r.Item("OrderCourse"), String)
                    ' The ",999," marker is appended to OrderCourse, with a "|" separator when
                    ' text is already present. For example, "a" becomes "a|,999," and an empty
                    ' value becomes ",999,".
                    If .OrderCourse.Length > 0 Then
                        .OrderCourse += "|,999,"
                    Else
                        .OrderCourse = ",999,"
                    End If
                    ' Starts True; the final pass ANDs it with the station check of every header
                    ' row of this order.
                    .IsFinish = True

                    ' Fresh lists per order. Each holds one inner ArrayList per ItemIndex.
                    .OrderBodyDetail = New ArrayList()
                    .OrderHeaderDetail = New ArrayList()


                    currentOrderId = orderId
                    ' Reset so the first item of this order opens a new group, even if its
                    ' ItemIndex equals the last one of the previous order.
                    currentItemIndex = -1

                    ' Hashtable.Add throws on a duplicate key. Because rows are sorted by OrderID,
                    ' each id appears in one run and is added only once.
                    ld.Add(currentOrderId, arrOrders.Count)

                    arrOrders.Add(newOrderData)
                End With
            End If

            ' Check if it's a product item
            If currentItemIndex <> currentItem Then
                ' One inner list per ItemIndex run. For rows with (OrderID, ItemIndex) of (5,0),
                ' (5,0), (5,1), order 5 gets two inner lists holding 2 and 1 entries.
                newDetailOrder = New ArrayList
                ' Setting the current product item index
                currentItemIndex = currentItem
                newOrderData.OrderBodyDetail.Add(newDetailOrder)
            End If

            ' Set a new order detail
            With newOrderBody
                ' OrderID and ItemIndex come from the loop trackers; the remaining fields come
                ' straight from the row.
                .OrderID = currentOrderId
                .ItemIndex = currentItemIndex
                .SizeID = CType(r.Item("SizeID"), Integer)
                .ProductIndex = CType(r.Item("ProductIndex"), Integer)
                .ItemCode = CType(r.Item("ItemCode"), String)
                .ItemData = CType(r.Item("ItemData"), String)
                .Quantity = CType(r.Item("Quantity"), Single)
            End With

            ' Add the detail order to the current array of the detail order
            newDetailOrder.Add(newOrderBody)

        End While

        ' The reader must be closed before the next command runs on the same connection, because
        ' MySQL allows one open reader per connection.
        r.Close()


        ' Get the QuantityIndex items detail data
        sSQL = "SELECT *, oh.ErrMsg AS OHErrMsg, oh.Status AS OHStatus FROM Orders AS o, OrdersHeader oh WHERE o.OrderID = oh.OrderID AND o.ClientCode = @ClientCode ORDER BY o.OrderID, oh.ItemIndex, oh.QuantityIndex"
        ' Orders and OrdersHeader both have ErrMsg and Status columns. The OH aliases give the
        ' header values distinct names, so the reads below do not pick up the Orders columns.
        cmd = New MySqlCommand(sSQL, cnn)
        cmd.Parameters.AddWithValue("@ClientCode", user)
        r = cmd.ExecuteReader
        cmd.Dispose()
        ' When no header rows exist, the body results built above are dropped and Nothing is
        ' returned.
        If r.HasRows = False Then
            r.Close()
            Me.DisConnectToDatabase()
            Return Nothing
        End If
        ' Trackers are reset so the header pass detects groups from scratch.
        currentOrderId = -1
        currentItemIndex = -1
        While r.Read
            orderId = CType(r.Item("OrderID").ToString(), Integer)
            currentItem = CType(r.Item("ItemIndex").ToString(), Integer)

            ' Check if it's a new order id
            If currentOrderId <> orderId Then
                currentOrderId = orderId
                currentItemIndex = -1
                ' Returns to the OrderData created in the body pass, found by its position in
                ' arrOrders.
                newOrderData = DirectCast(arrOrders.Item(CType(ld(orderId), Integer)), OrderData)
            End If

            ' Check if it's a product item
            If currentItemIndex <> currentItem Then
                newDetailOrder = New ArrayList
                ' Setting the current product item index
                currentItemIndex = currentItem
                newOrderData.OrderHeaderDetail.Add(newDetailOrder)
            End If

            ' Set a new order detail
            With newOrderHeader
                .OrderID = currentOrderId
                .ItemIndex = currentItemIndex
                ' QuantityIndex is read as Single.
                .QuantityIndex = CType(r.Item("QuantityIndex"), Single)
                ' As with IsClose, only a stored 1 counts as halted.
                .HaltFlag = (r.Item("HaltFlag") = 1)
                .HaltMsg = CType(r.Item("HaltMsg"), String)
                .ErrMsg = CType(r.Item("OHErrMsg"), String)
                .Pages = CType(r.Item("Pages"), String)
                .StationAutoID = CType(r.Item("StationAutoID"), String)
                .Status = CType(r.Item("OHStatus"), Integer)
            End With

            ' Add the detail order to the current array of the detail order
            newDetailOrder.Add(newOrderHeader)

        End While

        r.Close()

        ' Check last order error messages
        For i = 0 To arrOrders.Count - 1
            ' Final pass over every order: it walks each header group and each header row in it.
            newOrderData = DirectCast(arrOrders.Item(i), OrderData)

            For j = 0 To newOrderData.OrderHeaderDetail.Count - 1
                newDetailOrder = DirectCast(newOrderData.OrderHeaderDetail.Item(j), ArrayList)

                For k = 0 To newDetailOrder.Count - 1
                    newOrderHeader = DirectCast(newDetailOrder.Item(k), OrdersHeaderData)

                    ' Error text from headers that are not halted is appended to the order's
                    ' ErrMsg, which already holds the Orders column. Each appended message is
                    ' followed by a line break.
                    If newOrderHeader.HaltFlag = False Then
                        If newOrderHeader.ErrMsg.Length > 0 Then
                            newOrderData.ErrMsg += newOrderHeader.ErrMsg + vbCrLf
                        End If
                    End If

                    ' IsFinish stays True only if every header's StationAutoID is exactly ",999,".
                    ' An order with no header rows keeps True.
                    newOrderData.IsFinish = newOrderData.IsFinish And newOrderHeader.StationAutoID = ",999,"
                Next
            Next

            arrOrders(i) = newOrderData

        Next

        Me.DisConnectToDatabase()

        Return arrOrders

    End Function

    ''' <summary>
    ''' Saves an order and all its child rows in one transaction. It writes the Orders row with
    ''' REPLACE, then deletes and reinserts OrdersBody and OrdersHeader. ud is ByRef because a new
    ''' order gets its generated OrderID and server-set OrderDate written back. It returns False
    ''' when the connection fails or any insert reports zero rows.
    ''' </summary>
    Public Function OrderAdd(ByRef ud As OrderData) As Boolean
        ' In a Boolean function, Nothing is returned as False.
        If ConnectToDatabase() = False Then Return Nothing
        Dim sSql As String
        Dim i As Integer, j As Integer
        Dim newDetailOrder As ArrayList
        Dim newOrderBody As OrdersBodyData
        Dim newOrderHeader As OrdersHeaderData

        ' The transaction lets a zero-row result at any step roll back the Orders row together
        ' with its children.
        Dim tran As MySqlTransaction = cnn.BeginTransaction()

        cmd = New MySqlCommand

        cmd.Connection = cnn
        cmd.Transaction = tran

        ' REPLACE INTO replaces any existing row with the same key. Numbers are concatenated with
        ' InvariantCulture, so 12.5 is written as 12.5 rather than 12,5 in cultures that use a
        ' comma; text goes through parameters. An empty OrderDate means a new order, and the
        ' server fills it as day/month/year hour:minute.
        sSql = "REPLACE INTO Orders (OrderID, AlbumID, RegionID, ClientOrderID, ClientCode, Event, OrderDate, DateIn, DateOut, ShippingID, ShippingPrice, SubPrice, " & _
                                    "TotalPrice, Pay, Notes, TaxInvoice, SourcePath, ProServerAutoID, ProColorAutoID, PrintState, Priority, ErrMsg, Status, OrderCourse, IsClose) VALUES (" &
                                         ud.OrderID & "," & ud.AlbumID & "," & ud.RegionID & ",@ClientOrderID,@ClientCode,@EventName," & _
                                         IIf(ud.OrderDate.Length = 0, "DATE_FORMAT(NOW(), '%d/%m/%Y %H:%i'),", "@OrderDate,") & _
                                         "@DateIn," & _
                                         "@DateOut," & _
                                         "" & ud.ShippingID & "," & _
                                         "'" & ud.ShippingPrice.ToString(CultureInfo.InvariantCulture) & "'," & _
                                         "" & ud.SubPrice.ToString(CultureInfo.InvariantCulture) & "," & _
                                         "" & ud.TotalPrice.ToString(CultureInfo.InvariantCulture) & "," & _
                                         "" & ud.Pay.ToString(CultureInfo.InvariantCulture) & "," & _
                                         "@Notes," & _
                                         "@TaxInvoice," & _
                                         "@SourcePath," & _
                                         "" & ud.ProServerAutoID & "," & _
                                         "" & ud.ProColorAutoID & "," & _
                                         "" & ud.PrintState & "," & _
                                         "" & ud.Priority & "," & _
                                         "@ErrMsg," & _
                                         "'" & ud.Status & "'," & _
                                         "@OrderCourse," & _
                                         "" & IIf(ud.IsClose = True, 1, 0) & ")"

        Me.cmd.CommandText = sSql
        cmd.Parameters.AddWithValue("@ClientOrderID", ud.ClientOrderID)
        cmd.Parameters.AddWithValue("@ClientCode", ud.ClientCode)
        cmd.Parameters.AddWithValue("@EventName", ud.EventName)
        ' Added unconditionally; when the date comes from NOW(), the SQL does not reference this
        ' parameter.
        cmd.Parameters.AddWithValue("@OrderDate", ud.OrderDate)
        cmd.Parameters.AddWithValue("@DateIn", ud.DateIn)
        cmd.Parameters.AddWithValue("@DateOut", ud.DateOut)
        cmd.Parameters.AddWithValue("@Notes", ud.Notes)
        cmd.Parameters.AddWithValue("@TaxInvoice", ud.TaxInvoice)
        cmd.Parameters.AddWithValue("@SourcePath", ud.SourcePath)
        cmd.Parameters.AddWithValue("@ErrMsg", ud.ErrMsg)
        cmd.Parameters.AddWithValue("@OrderCourse", ud.OrderCourse)

        ' REPLACE reports 1 for a plain insert and 2 when it replaced an existing row, so 0 means
        ' nothing was written.
        If cmd.ExecuteNonQuery() = 0 Then
            tran.Rollback()
            cmd.Dispose()
            DisConnectToDatabase()
            Return False
        End If
        ' Cleared so the per-row parameters below start from an empty collection on the reused
        ' command.
        cmd.Parameters.Clear()

        ' For a new order, the generated key is read from the command, and the server-formatted
        ' date is read back so the caller gets the stored text.
        If ud.OrderDate.Length = 0 Then
            ud.OrderID = cmd.LastInsertedId
            sSql = "SELECT OrderDate FROM Orders WHERE OrderID = " + ud.OrderID.ToString
            Me.cmd.CommandText = sSql
            ud.OrderDate = (cmd.ExecuteScalar()).ToString

        End If

        ' Children are replaced as a whole. Deleting zero rows is normal for a new order, so this
        ' result is not checked.
        sSql = "DELETE FROM OrdersBody WHERE OrderID = " & ud.OrderID
        Me.cmd.CommandText = sSql
        cmd.ExecuteNonQuery()

        ' All body rows go into one multi-row INSERT. Parameter names carry an i_j suffix so they
        ' stay unique; for example, group 1, row 2 uses @ItemCode1_2 and @ItemData1_2.
        sSql = "INSERT INTO OrdersBody (OrderID, ItemIndex, SizeID, ProductIndex, ItemCode, ItemData, Quantity) VALUES "

        For i = 0 To ud.OrderBodyDetail.Count - 1
            newDetailOrder = DirectCast(ud.OrderBodyDetail(i), ArrayList)
            For j = 0 To newDetailOrder.Count - 1
                newOrderBody = DirectCast(newDetailOrder.Item(j), OrdersBodyData)
                ' OrderID is taken from ud, not the row record, so children of a new order get the
                ' generated key.
                sSql += String.Concat("(" & ud.OrderID & ",", newOrderBody.ItemIndex & ",", _
                          newOrderBody.SizeID & ",", _
                          newOrderBody.ProductIndex & ",", _
                          "@ItemCode" & i & "_" & j & "," & _
                          "@ItemData" & i & "_" & j & "," & _
                          newOrderBody.Quantity & ")")
                cmd.Parameters.AddWithValue("@ItemCode" & i & "_" & j, newOrderBody.ItemCode)
                cmd.Parameters.AddWithValue("@ItemData" & i & "_" & j, newOrderBody.ItemData)

                ' Commas separate rows within a group here, and separate groups after the inner
                ' loop.
                If j < newDetailOrder.Count - 1 Then sSql += ","


            Next

            If i < ud.OrderBodyDetail.Count - 1 Then sSql += ","
        Next


        Me.cmd.CommandText = sSql

        ' A zero result rolls back everything, including the Orders row written above.
        If Me.cmd.ExecuteNonQuery() = 0 Then
            tran.Rollback()
            cmd.Dispose()
            DisConnectToDatabase()
            Return False
        End If
        ' Cleared before the header statements bind their own i_j parameters.
        cmd.Parameters.Clear()


        ' Header rows are replaced the same way as body rows: delete all rows for the order, then
        ' insert the current set.
        sSql = "DELETE FROM OrdersHeader WHERE OrderID = " & ud.OrderID
        Me.cmd.CommandText = sSql
        cmd.ExecuteNonQuery()

        sSql = "INSERT INTO OrdersHeader (OrderID, ItemIndex, QuantityIndex, HaltFlag, HaltMsg, ErrMsg, Pages, StationAutoID, Status) VALUES "

        For i = 0 To ud.OrderHeaderDetail.Count - 1
            newDetailOrder = DirectCast(ud.OrderHeaderDetail(i), ArrayList)
            For j = 0 To newDetailOrder.Count - 1
                newOrderHeader = DirectCast(newDetailOrder.Item(j), OrdersHeaderData)

                ' HaltFlag concatenates as True or False, which MySQL reads as the literals 1 and
                ' 0.
                sSql += String.Concat("(" & ud.OrderID & ",", newOrderHeader.ItemIndex & ",", _
                    newOrderHeader.QuantityIndex & ",", _
                    newOrderHeader.HaltFlag & ",", _
                     "@HaltMsg" & i & "_" & j & "," & _
                     "@ErrMsg" & i & "_" & j & "," & _
                     "@Pages" & i & "_" & j & "," & _
                     "@StationAutoID" & i & "_" & j & "," & _
                      newOrderHeader.Status & ")")
                cmd.Parameters.AddWithValue("@HaltMsg" & i & "_" & j, newOrderHeader.HaltMsg)
                cmd.Parameters.AddWithValue("@ErrMsg" & i & "_" & j, newOrderHeader.ErrMsg)
                cmd.Parameters.AddWithValue("@Pages" & i & "_" & j, newOrderHeader.Pages)
                cmd.Parameters.AddWithValue("@StationAutoID" & i & "_" & j, newOrderHeader.StationAutoID)

                If j < newDetailOrder.Count - 1 Then sSql += ","


            Next

            If i < ud.OrderHeaderDetail.Count - 1 Then sSql += ","
        Next


        Me.cmd.CommandText = sSql

        If Me.cmd.ExecuteNonQuery() = 0 Then
            tran.Rollback()
            cmd.Dispose()
            DisConnectToDatabase()
            Return False
        End If

        ' Commits only after all three writes succeeded.
        cmd.Dispose()
        tran.Commit()
        DisConnectToDatabase()

        Return True
    End Function

    ''' <summary>
    ''' Marks an order as uploaded by setting Status to 0 and storing its source path. It returns 1
    ''' when the update reports a row and 0 on connection failure or no matching row.
    ''' </summary>
    Public Function OrderUploaded(ByVal orderID As Long, ByVal sourcePath As String) As Long
        If ConnectToDatabase() = False Then Return 0

        Dim sSql As String = "UPDATE Orders "
        sSql += " SET Status = 0"
        sSql += " , SourcePath = @SourcePath"
        sSql += " WHERE OrderID = " + orderID.ToString


        Me.cmd = New MySqlCommand(sSql, cnn)
        cmd.Parameters.AddWithValue("@SourcePath", sourcePath)
        If cmd.ExecuteNonQuery() = 0 Then
            cmd.Dispose()
            Me.DisConnectToDatabase()
            Return 0
        End If

        cmd.Dispose()
        Me.DisConnectToDatabase()

        Return 1
    End Function

    ''' <summary>
    ''' Marks an order as finished by setting Status to 1 and replacing its Notes. It returns 1 or
    ''' 0, like OrderUploaded.
    ''' </summary>
    Public Function OrderFinish(ByVal orderID As Long, ByVal notes As String) As Long
        If ConnectToDatabase() = False Then Return 0

        Dim sSql As String = "UPDATE Orders "
        sSql += " SET Status = 1"
        sSql += " , Notes = @Notes"
        sSql += " WHERE OrderID = " + orderID.ToString


        Me.cmd = New MySqlCommand(sSql, cnn)
        cmd.Parameters.AddWithValue("@Notes", notes)
        If cmd.ExecuteNonQuery() = 0 Then
            cmd.Dispose()
            Me.DisConnectToDatabase()
            Return 0
        End If

        cmd.Dispose()
        Me.DisConnectToDatabase()

        Return 1
    End Function

    ''' <summary>
    ''' Pays an order from a prepaid card in one transaction: it reads the card balance, splits the
    ''' order's Pay between card and remainder, updates both rows and logs the payment. It returns
    ''' the Pay still owed (0 when fully covered), or -1 on any failure.
    ''' </summary>
    Public Function UpdatePrepayCardPay(ByVal orderID As Long, ByVal prepayID As String, ByVal prepayPWD As String) As Single
        If ConnectToDatabase() = False Then Return -1

        Dim sSql As String
        Dim moneyBag As Single
        Dim orderPay As Single
        Dim prepay As Single
        Dim payN As Single

        Dim tran As MySqlTransaction = cnn.BeginTransaction()

        ' 1) Get the money bag situation
        sSql = "SELECT MoneyBag FROM PrepayCards WHERE CardNumber = @CardNumber AND CardPassword = @CardPassword"
        cmd = New MySqlCommand
        cmd.Connection = cnn
        cmd.Transaction = tran
        cmd.CommandText = sSql
        cmd.Parameters.AddWithValue("@CardNumber", prepayID.Trim)
        ' The password is uppercased and trimmed before matching; the card number is only trimmed.
        cmd.Parameters.AddWithValue("@CardPassword", prepayPWD.ToUpper.Trim)
        ' When no card matches, ExecuteScalar gives Nothing, which converts to 0. A wrong number
        ' or password therefore takes the same path as an empty card.
        moneyBag = CType(cmd.ExecuteScalar(), Single)

        If moneyBag <= 0 Then
            tran.Rollback()
            cmd.Dispose()
            DisConnectToDatabase()
            Return -1
        End If

        ' 2) Get the Pay value from the Orders table
        sSql = "SELECT Pay FROM Orders WHERE OrderID = " + orderID.ToString
        cmd.CommandText = sSql
        orderPay = CType(cmd.ExecuteScalar(), Single)

        ' The difference is rounded to two decimals through Format. Pay 100 with balance 30 gives
        ' 70: the order owes 70, 30 is charged and the card drops to 0. Pay 20 with balance 50
        ' gives -30: 20 is charged, the order owes 0 and the card keeps 30.
        prepay = CType(Format(orderPay - moneyBag, "0.00"), Single)
        If (prepay > 0) Then
            orderPay = prepay
            payN = moneyBag
            moneyBag = 0
        Else
            payN = orderPay
            orderPay = 0
            moneyBag = -prepay
        End If

        ' 3) Update the order pay table
        sSql = " UPDATE Orders"
        ' InvariantCulture keeps a dot as the decimal separator in the SQL text.
        sSql += " SET Pay = " + orderPay.ToString(CultureInfo.InvariantCulture)
        sSql += " WHERE OrderID = " + orderID.ToString
        cmd.CommandText = sSql

        If cmd.ExecuteNonQuery = 0 Then
            tran.Rollback()
            cmd.Dispose()
            DisConnectToDatabase()
            Return -1
        End If

        ' 4) Update the prepay card table
        sSql = " UPDATE PrepayCards"
        ' The card is updated by number alone, using the @CardNumber parameter still bound from
        ' step 1. LastAccess is stored as formatted server time.
        sSql += " SET MoneyBag = " + moneyBag.ToString(CultureInfo.InvariantCulture)
        sSql += " ,LastAccess = DATE_FORMAT(NOW(), '%d/%m/%Y %H:%i')"
        sSql += " WHERE CardNumber = @CardNumber"
        cmd.CommandText = sSql

        If cmd.ExecuteNonQuery = 0 Then
            tran.Rollback()
            cmd.Dispose()
            DisConnectToDatabase()
            Return -1
        End If

        ' 5) Update the order pay log table
        sSql = "INSERT OrderPays (PayDate, OrderID, CardNumber, Paid, ErrorType) VALUES (" & _
               "DATE_FORMAT(NOW(), '%d/%m/%Y %H:%i')," &
               "'" + orderID.ToString + "'," + _
               "@CardNumber," + _
                payN.ToString(CultureInfo.InvariantCulture) + "," + _
                "'')"

        ' Logs payN, the amount taken from the card, with an empty ErrorType, reusing the same
        ' @CardNumber parameter.
        cmd.CommandText = sSql

        If cmd.ExecuteNonQuery = 0 Then
            tran.Rollback()
            cmd.Dispose()
            DisConnectToDatabase()
            Return -1
        End If

        cmd.Dispose()
        tran.Commit()
        DisConnectToDatabase()

        ' Returns the remaining order Pay; 0 means the card covered the whole order.
        Return orderPay
    End Function

    ''' <summary>
    ''' Records the result of an external card payment. errorType must be numeric text: a value
    ''' equal to 0 counts as success, clears the order's Pay and logs the payment; any other value
    ''' only logs the attempt with its error type. It returns 1 after commit and 0 on failure.
    ''' </summary>
    Public Function UpdateIsraPay(ByVal orderID As Long, ByVal cardID As String, ByVal payN As Single, ByVal errorType As String) As Single
        Dim sSql As String

        If ConnectToDatabase() = False Then Return 0

        Dim tran As MySqlTransaction = cnn.BeginTransaction()

        cmd = New MySqlCommand
        cmd.Connection = cnn
        cmd.Transaction = tran
        ' Both parameters are bound once and reused by every statement below. The card number is
        ' logged with a leading "*".
        cmd.Parameters.AddWithValue("@CardNumber", "*" + cardID)
        cmd.Parameters.AddWithValue("@ErrorType", errorType)

        If CType(errorType, Double) = 0 Then

            ' 1) Update the order pay table
            sSql = " UPDATE Orders"
            sSql += " SET Pay = 0"
            sSql += " WHERE OrderID = " + orderID.ToString
            cmd.CommandText = sSql

            If cmd.ExecuteNonQuery = 0 Then
                tran.Rollback()
                cmd.Dispose()
                DisConnectToDatabase()
                Return 0
            End If

            ' 2) Update the order pay log table
            sSql = "INSERT OrderPays (PayDate, OrderID, CardNumber, Paid, ErrorType) VALUES (" & _
                   "DATE_FORMAT(NOW(), '%d/%m/%Y %H:%i')," &
                   "'" + orderID.ToString + "'," + _
                   "@CardNumber," + _
                   payN.ToString + "," + _
                    "@ErrorType)"

            cmd.CommandText = sSql

            If cmd.ExecuteNonQuery = 0 Then
                tran.Rollback()
                cmd.Dispose()
                DisConnectToDatabase()
                Return 0
            End If

        Else

            ' 1) Update the order pay log table
            sSql = "INSERT OrderPays (PayDate, OrderID, CardNumber, Paid, ErrorType) VALUES (" & _
                   "DATE_FORMAT(NOW(), '%d/%m/%Y %H:%i')," &
                   "'" + orderID.ToString + "'," + _
                   "@CardNumber," + _
                   payN.ToString + "," + _
                    "@ErrorType)"

            cmd.CommandText = sSql

            If cmd.ExecuteNonQuery = 0 Then
                tran.Rollback()
                cmd.Dispose()
                DisConnectToDatabase()
                Return 0
            End If

        End If


        cmd.Dispose()
        tran.Commit()
        DisConnectToDatabase()

        Return 1
    End Function


    ''' <summary>
    ''' Returns the order's Pay, or -1 when the connection fails. A missing order yields Nothing
    ''' from ExecuteScalar, which converts to 0.
    ''' </summary>
    Public Function GetOrderPay(ByVal orderID As Long) As Single
        If ConnectToDatabase() = False Then Return -1

        cmd = New MySqlCommand
        cmd.Connection = cnn
        Dim sSql As String = "SELECT Pay FROM Orders WHERE OrderID = " + orderID.ToString
        cmd.CommandText = sSql

        GetOrderPay = CType(cmd.ExecuteScalar(), Single)

        cmd.Dispose()
        DisConnectToDatabase()

    End Function

    ''' <summary>
    ''' True when at least one distributor has the code. Return Nothing in this Boolean function
    ''' gives False on connection failure.
    ''' </summary>
    Public Function CheckDistributor(ByVal sCode As String) As Boolean
        If ConnectToDatabase() = False Then Return Nothing
        Dim sSQL As String = "SELECT COUNT(*) FROM Distributors WHERE DistrCode = @DistrCode"

        cmd = New MySqlCommand(sSQL, cnn)
        cmd.Parameters.AddWithValue("@DistrCode", sCode)
        ' COUNT(*) returns a number, which is compared with 0 here, so any count above 0 falls
        ' through to True.
        If cmd.ExecuteScalar() = 0 Then
            cmd.Dispose()
            DisConnectToDatabase()
            Return False
        End If

        cmd.Dispose()
        DisConnectToDatabase()
        Return True
    End Function

    ''' <summary>
    ''' Logs a client in by login and password and fills the ByRef ud with the client's row. Blank
    ''' input returns False without touching the database; a failed match shows a message and
    ''' returns False.
    ''' </summary>
    Public Function CheckClient(ByVal userLogin As String, ByVal userPwd As String, ByRef ud As ClientData) As Boolean
        ' Lowercasing does not change the blank check; the password itself is matched below only
        ' trimmed, with its case kept.
        If userLogin.ToLower.Trim().Length = 0 OrElse userPwd.ToLower.Trim().Length = 0 Then Return False
        If Me.ConnectToDatabase() = False Then Return False
        Dim sSql As String
        Dim r As MySqlDataReader

        ' The LEFT JOIN keeps clients without a distributor, and IFNULL gives them DiscountDistr
        ' 0.
        sSql = "SELECT u.*, IFNULL(d.Discount,0) as DiscountDistr FROM Clients as u LEFT JOIN Distributors as d ON d.DistrCode = u.DistrCode WHERE u.LoginName = @LoginName AND u.Password = @Password"
        cmd = New MySqlCommand(sSql, cnn)
        cmd.Parameters.AddWithValue("@LoginName", userLogin.ToLower().Trim())
        cmd.Parameters.AddWithValue("@Password", userPwd.Trim())

        r = cmd.ExecuteReader
        cmd.Dispose()

        If r.HasRows = False Then
            r.Close()
            DisConnectToDatabase()
            MsgBox(modTranslate.TRE("Login Email or Password is incorrect!"), MsgBoxStyle.Exclamation, "Photo Room designer")
            Return False
        End If

        r.Read()

        ud.ClientCode = r("ClientCode").ToString
        ud.DistrCode = r("DistrCode").ToString
        ud.ClientName = r("ClientName").ToString
        ud.Address = r("Address").ToString
        ud.City = r("City").ToString
        ud.Zip = r("Zip").ToString
        ud.Country = r("Country").ToString
        ud.Tel1 = r("Tel1").ToString
        ud.Tel2 = r("Tel2").ToString
        ud.Cell1 = r("Cell1").ToString
        ud.Fax1 = r("Fax1").ToString
        ud.Company = r("Company").ToString
        ud.Email = r("Email").ToString
        ud.WebSite = r("WebSite").ToString
        ud.Notes = r("Notes").ToString
        ud.Discount = Single.Parse(r("Discount").ToString)
        ud.DiscountDistr = Single.Parse(r("DiscountDistr").ToString)
        ' The client's own Discount is overwritten by the distributor's, so ud.Discount ends up 0
        ' for a client without a distributor.
        ud.Discount = ud.DiscountDistr
        ud.LoginName = r("LoginName").ToString
        ud.Password = r("Password").ToString
        ud.CreateDate = r("CreateDate").ToString
        r.Close()
        DisConnectToDatabase()

        Return True
    End Function

    ''' <summary>
    ''' Creates a client only when the login name is not already taken. Login, client code and
    ''' distributor code are lowercased and trimmed; other text fields are only trimmed. CreateDate
    ''' is set from server time. It returns False when the connection fails, the login exists or
    ''' nothing is inserted.
    ''' </summary>
    Public Function CreateClient(ByVal ud As ClientData) As Boolean
        If ConnectToDatabase() = False Then Return False

        Dim sSql As String
        Dim r As MySqlDataReader
        sSql = "SELECT LoginName FROM Clients WHERE LoginName = @LoginName"
        cmd = New MySqlCommand(sSql, cnn)
        cmd.Parameters.AddWithValue("@LoginName", ud.LoginName.ToLower().Trim())
        r = cmd.ExecuteReader
        cmd.Dispose()

        If r.HasRows = True Then
            r.Close()
            DisConnectToDatabase()
            ' Shown when the lowercased login already exists; the insert is skipped.
            MsgBox(modTranslate.TRE("User Found!!!"), MsgBoxStyle.Exclamation, "Photo Room designer")
            Return False
        End If
        r.Close()

        sSql = "INSERT INTO Clients (ClientCode, DistrCode, ClientName, Address, City, Zip, Country, Tel1, Tel2, Cell1, Fax1, Company, Email, WebSite, Notes, Discount, LoginName, Password, CreateDate) VALUES ("
        sSql += "@ClientCode,"
        sSql += "@DistrCode,"
        sSql += "@ClientName,"
        sSql += "@Address,"
        sSql += "@City,"
        sSql += "@Zip,"
        sSql += "@Country,"
        sSql += "@Tel1,"
        sSql += "@Tel2,"
        sSql += "@Cell1,"
        sSql += "@Fax1,"
        sSql += "@Company,"
        sSql += "@Email,"
        sSql += "@WebSite,"
        sSql += "@Notes,"
        ' Discount is concatenated as quoted text rather than bound as a parameter.
        sSql += "'" + ud.Discount.ToString + "',"
        sSql += "@LoginName,"
        sSql += "@Password,"
        sSql += "DATE_FORMAT(NOW(), '%d/%m/%Y %H:%i'))"


        cmd = New MySqlCommand(sSql, cnn)
        cmd.Parameters.AddWithValue("@ClientCode", ud.ClientCode.ToLower().Trim())
        cmd.Parameters.AddWithValue("@DistrCode", ud.DistrCode.ToLower().Trim())
        cmd.Parameters.AddWithValue("@ClientName", ud.ClientName.Trim())
        cmd.Parameters.AddWithValue("@Address", ud.Address.Trim())
        cmd.Parameters.AddWithValue("@City", ud.City.Trim())
        cmd.Parameters.AddWithValue("@Zip", ud.Zip.Trim())
        cmd.Parameters.AddWithValue("@Country", ud.Country.Trim())
        cmd.Parameters.AddWithValue("@Tel1", ud.Tel1.Trim())
        cmd.Parameters.AddWithValue("@Tel2", ud.Tel2.Trim())
        cmd.Parameters.AddWithValue("@Cell1", ud.Cell1.Trim())
        cmd.Parameters.AddWithValue("@Fax1", ud.Fax1.Trim())
        cmd.Parameters.AddWithValue("@Company", ud.Company.Trim())
        cmd.Parameters.AddWithValue("@Email", ud.Email.Trim())
        cmd.Parameters.AddWithValue("@WebSite", ud.WebSite.Trim())
        cmd.Parameters.AddWithValue("@Notes", ud.Notes.Trim())
        cmd.Parameters.AddWithValue("@LoginName", ud.LoginName.ToLower().Trim())
        cmd.Parameters.AddWithValue("@Password", ud.Password.Trim())
        If cmd.ExecuteNonQuery() = 0 Then
            cmd.Dispose()
            DisConnectToDatabase()
            Return False
        End If
        cmd.Dispose()
        DisConnectToDatabase()

        Return True
    End Function

    ''' <summary>
    ''' Updates seven contact fields of the client with this ClientCode. As a Sub, it gives the
    ''' caller no sign of whether a row changed or the connection failed.
    ''' </summary>
    Public Sub UpdateClient(ByVal ud As ClientData)
        If ConnectToDatabase() = False Then Return

        Dim sSql As String = "Update Clients "

        sSql += " Set ClientName = @ClientName,"
        sSql += " Address = @Address,"
        sSql += " Tel1 = @Tel1,"
        sSql += " Cell1 = @Cell1,"
        sSql += " City = @City,"
        sSql += " Zip = @Zip,"
        sSql += " Country = @Country"
        sSql += " WHERE ClientCode = @ClientCode"

        cmd = New MySqlCommand(sSql, cnn)
        cmd.Parameters.AddWithValue("@ClientName", ud.ClientName.Trim)
        cmd.Parameters.AddWithValue("@Address", ud.Address.Trim)
        cmd.Parameters.AddWithValue("@Tel1", ud.Tel1.Trim)
        cmd.Parameters.AddWithValue("@Cell1", ud.Cell1.Trim)
        cmd.Parameters.AddWithValue("@City", ud.City.Trim)
        cmd.Parameters.AddWithValue("@Zip", ud.Zip.Trim)
        cmd.Parameters.AddWithValue("@Country", ud.Country.Trim)
        ' ClientCode is bound as given, without the trim and lowercasing that CreateClient applies
        ' when storing it.
        cmd.Parameters.AddWithValue("@ClientCode", ud.ClientCode)

        If cmd.ExecuteNonQuery() = 0 Then
            cmd.Dispose()
            DisConnectToDatabase()
            Return
        End If
        cmd.Dispose()
        DisConnectToDatabase()

    End Sub

    ''' <summary>
    ''' Fills arr with the shipping methods of MainInit.SoftwareRegionID, each with its region's
    ''' Coin. It returns False when the connection fails or the join has no rows at all, and True
    ''' otherwise, even if no row matches the region.
    ''' </summary>
    Public Function GetShippingMethodsLT(ByRef arr As ArrayList) As Boolean
        If arr Is Nothing Then
            arr = New ArrayList
        Else
            arr.Clear()
        End If
        If ConnectToDatabase() = False Then Return False
        Dim sSelect = "SELECT s.*, r.Coin FROM ShippingMethods AS s, Regions AS r WHERE s.RegionID = r.RegionID"
        cmd = New MySqlCommand(sSelect, cnn)
        Dim r As MySqlDataReader = cmd.ExecuteReader
        cmd.Dispose()

        If r.HasRows = False Then
            r.Close()
            Me.DisConnectToDatabase()
            Return False
        End If

        ' Replaces the caller's list with a new one; because arr is ByRef, the caller sees the new
        ' list.
        arr = New ArrayList
        Dim ls As ShippingData

        While r.Read()
            ls.RegionID = Convert.ToInt32(r("RegionID"))
            ' The region filter runs in code, so rows of every region are read and only matching
            ' ones are kept.
            If ls.RegionID = MainInit.SoftwareRegionID Then
                ls.ShippingID = Convert.ToInt32(r("ShippingID"))
                ls.ShippName = r("ShippName").ToString
                ls.ShippNameEn = r("ShippNameEn").ToString
                ls.Price = CType(r("Price"), Single)
                ls.Coin = r("Coin").ToString
                arr.Add(ls)
            End If
        End While

        DisConnectToDatabase()
        Return True
    End Function

    ''' <summary>
    ''' Loads active stock items ordered by ItemCode into both a list and a Hashtable keyed by
    ''' ItemCode. Both outputs are cleared or created first, so a failed call leaves them empty. A
    ''' repeated ItemCode would make Hashtable.Add throw.
    ''' </summary>
    Public Function GetStockLT(ByRef arr As ArrayList, ByRef arrCode As Hashtable) As Boolean
        If arr Is Nothing Then
            arr = New ArrayList
        Else
            arr.Clear()
        End If
        If arrCode Is Nothing Then
            arrCode = New Hashtable
        Else
            arrCode.Clear()
        End If
        If ConnectToDatabase() = False Then Return False
        Dim sSelect = "SELECT * FROM Stock WHERE IsActive = 1 ORDER BY ItemCode"
        cmd = New MySqlCommand(sSelect, cnn)
        Dim r As MySqlDataReader = cmd.ExecuteReader
        cmd.Dispose()

        If r.HasRows = False Then
            r.Close()
            Me.DisConnectToDatabase()
            Return False
        End If

        arr = New ArrayList
        Dim ls As ItemData

        While r.Read()
            ls.ItemCode = r("ItemCode").ToString
            ls.ItemName = r("ItemName").ToString
            ' Null stock counts become 0. IIf evaluates both branches, which only costs a second
            ' read of the same column.
            ls.MaxS = IIf(r("MaxS") Is DBNull.Value, 0, r("MaxS"))
            ls.MinS = IIf(r("MinS") Is DBNull.Value, 0, r("MinS"))
            ls.InS = IIf(r("InS") Is DBNull.Value, 0, r("InS"))
            ls.OutS = IIf(r("OutS") Is DBNull.Value, 0, r("OutS"))
            ls.IsActive = CType(r("IsActive"), Byte)
            ls.IsGlobal = CType(r("IsGlobal"), Byte)
            arr.Add(ls)
            arrCode.Add(ls.ItemCode, ls)
        End While

        DisConnectToDatabase()
        Return True
    End Function

    ''' <summary>
    ''' Loads every product, active or not, ordered by AlbumID, RegionID, SizeID, ProductIndex and
    ''' ItemCode. It returns False on connection failure or an empty table.
    ''' </summary>
    Public Function GetProductsLT(ByRef arr As ArrayList) As Boolean
        If arr Is Nothing Then
            arr = New ArrayList
        Else
            arr.Clear()
        End If
        If ConnectToDatabase() = False Then Return False
        Dim sSelect = "SELECT * FROM Products ORDER BY AlbumID, RegionID, SizeID, ProductIndex, ItemCode"
        cmd = New MySqlCommand(sSelect, cnn)
        Dim r As MySqlDataReader = cmd.ExecuteReader
        cmd.Dispose()

        If r.HasRows = False Then
            r.Close()
            Me.DisConnectToDatabase()
            Return False
        End If

        arr = New ArrayList
        Dim ls As ProductData

        While r.Read()
            ls.AlbumID = CType(r("AlbumID"), Integer)
            ls.RegionID = CType(r("RegionID"), Integer)
            ls.SizeID = CType(r("SizeID"), Integer)
            ls.ProductIndex = CType(r("ProductIndex"), Integer)
            ls.ItemCode = r("ItemCode").ToString
            ls.ProductBoundCode = r("ProductBoundCode").ToString
            ls.ProductName = r("ProductName").ToString
            ls.Price = CType(r("Price"), Single)
            ls.PricePage = CType(r("PricePage"), Single)
            ls.ImageLink = CType(r("ImageLink"), String)
            ls.UserShow = CType(r("UserShow"), Byte)
            ls.IsActive = CType(r("IsActive"), Byte)
            arr.Add(ls)
        End While

        DisConnectToDatabase()
        Return True
    End Function


    ''' <summary>
    ''' Close and Dispose each sit in their own Try, so a failure in one does not skip the other. No
    ''' error reaches the caller.
    ''' </summary>
    Private Sub DisConnectToDatabase()
        Try
            cnn.Close()
        Catch ex As Exception
        End Try
        Try
            cnn.Dispose()
        Catch ex As Exception
        End Try
    End Sub


End Class
