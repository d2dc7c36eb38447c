Imports System.Diagnostics
Imports System.Net.Sockets
Imports MySqlConnector
Imports WelmeLix

''' <summary>
''' The ordering jobs against the order database (001_WelmeLix/db/setup.sh) and the order stand-in (stubs/OrderService, started here).
''' </summary>
Public Class OrderTests
    Private Const Db As String = "SERVER=localhost;User ID=welmelix;Password=welmelix;Database=calveza;Pooling=false;"

    ' The login reply in the form the order service sends: one element per row, one child per column.
    Private Const LoginReply As String = "<ClientData><Client><ClientCode>c1001</ClientCode><DistrCode>1</DistrCode><ClientName>Demo Client</ClientName><Tel2 />" &
        "<Discount>0</Discount><LoginName>demo</LoginName><CreateDate>01/01/2024 10:00</CreateDate></Client>" &
        "<Distributor><DistrCode>1</DistrCode><RegionID>2</RegionID><DistrName>Local lab</DistrName></Distributor>" &
        "<Region><RegionID>1</RegionID><RegionName>North</RegionName><Notes /><Coin>USD</Coin></Region><Region><RegionID>2</RegionID><RegionName>South</RegionName></Region>" &
        "<Product><AlbumID>10</AlbumID><RegionID>2</RegionID><SizeID>1</SizeID><ProductIndex>0</ProductIndex><ItemCode /><ProductName>30x20 album</ProductName><Price>40</Price></Product>" &
        "<Product><AlbumID>10</AlbumID><RegionID>2</RegionID><SizeID>1</SizeID><ProductIndex>1</ProductIndex><ItemCode>CV1</ItemCode><ProductName>Leather cover</ProductName><Price>15</Price></Product>" &
        "<Shippingmethod><ShippingID>2</ShippingID><RegionID>2</RegionID><ShippName>Post</ShippName><ShippNameEn>Post</ShippNameEn><Price>5.5</Price></Shippingmethod></ClientData>"

    ''' <summary>
    ''' Each Create* factory parses the same login reply and picks out only its own elements, so one
    ''' reply string feeds the client, the distributor, the regions, the products and the shipping
    ''' methods.
    ''' </summary>
    <Fact>
    Public Sub LoginReplyGivesClientDistributorRegionsProductsAndShipping()
        Dim c = Client.CreateClient(LoginReply)
        Assert.True(c.IsPopulate)
        Assert.Equal("c1001", c.ClientCode)
        ' An empty element such as <Tel2 /> reads back as an empty string, not Nothing.
        Assert.Equal("", c.Tel2)
        ' The distributor's RegionID of 2 is what later makes "South" the selected region.
        Assert.Equal(2, Distributor.CreateDistributor(LoginReply).RegionID)
        ' Regions come back in document order, and the second Region element still parses although
        ' it has no Notes or Coin children.
        Assert.Equal({"North", "South"}, WelmeLix.Order.Region.CreateRegionList(LoginReply).Select(Function(r) r.RegionName))
        ' <ProductIndex> and <ProductName> are not taken for <Product>.
        Dim products = Product.CreateProductList(LoginReply)
        Assert.Equal({0, 1}, products.Select(Function(p) p.ProductIndex))
        ' The first product's empty <ItemCode /> reads as "", the same way as Tel2.
        Assert.Equal({"", "CV1"}, products.Select(Function(p) p.ItemCode))
        Assert.Equal(5.5, Shippingmethod.CreateShippingmethodList(LoginReply).Single().Price)

        ' The distributor's region is the one chosen for the order, and its shipping methods offered.
        Dim details As New WelmeLix.Order.OrderDetails With {.Client = c}
        ' SelectedRegion is read only after the distributor, region list and shipping list are all
        ' assigned; it resolves through the distributor's RegionID, 2, to "South".
        c.Distributor = Distributor.CreateDistributor(LoginReply)
        details.RegionList = WelmeLix.Order.Region.CreateRegionList(LoginReply)
        details.ShippingmethodList = Shippingmethod.CreateShippingmethodList(LoginReply)
        Assert.Equal("South", details.SelectedRegion.RegionName)
        ' Only one shipping method carries RegionID 2, so filtering by the selected region leaves
        ' exactly ShippingID 2.
        Assert.Equal(2, details.GetShippingmethodListBySelectedRegion().Single().ShippingID)
    End Sub

    ''' <summary>
    ''' An empty reply is how a refused login arrives; the factories give Nothing for it instead of
    ''' empty objects or lists.
    ''' </summary>
    <Fact>
    Public Sub RefusedLoginReplyGivesNoClient()
        Assert.Null(Client.CreateClient(""))
        Assert.Null(WelmeLix.Order.Region.CreateRegionList(""))
        ' A reply with a root element but no Product children also gives Nothing, not an empty
        ' list.
        Assert.Null(Product.CreateProductList("<ClientData />"))
    End Sub

    <Fact>
    Public Sub OrdersReplyGivesEachOrder()
        ' The second order has no Event or Notes element and a Pay with cents, so missing columns
        ' and decimals are both read.
        Dim xml = "<OrdersList><Orders><OrderID>1</OrderID><ClientCode>c1001</ClientCode><Event>Wedding</Event><Pay>50</Pay><Notes /></Orders>" &
                  "<Orders><OrderID>2</OrderID><ClientCode>c1001</ClientCode><Pay>12.5</Pay></Orders></OrdersList>"
        Dim list = Orders.CreateOrdersList(xml)
        Assert.Equal({1, 2}, list.Select(Function(o) o.OrderID))
        Assert.Equal("Wedding", list(0).Event)
        Assert.Equal(12.5, list(1).Pay)
        ' A list with no Orders element gives Nothing, matching the login-reply factories.
        Assert.Null(Orders.CreateOrdersList("<OrdersList />"))
    End Sub

    ''' <summary>
    ''' A prepaid card pays what it holds: the order keeps the rest to pay, the card is emptied, and the payment is logged;
    ''' an empty card pays nothing. The card password is taken in capitals.
    ''' </summary>
    <Fact>
    Public Sub PrepaidCardPaysWhatItHolds()
        ' These three statements reset the shared rows so the test does not depend on earlier
        ' runs: order 1 owes 50, card 5000 holds 30, and no payment is logged for the order.
        Exec("UPDATE Orders SET Pay = 50 WHERE OrderID = 1")
        Exec("UPDATE PrepayCards SET MoneyBag = 30 WHERE CardNumber = '5000'")
        Exec("DELETE FROM OrderPays WHERE OrderID = 1")
        Dim con As New DBConnection()
        ' The card holds 30 against 50 owed, so it pays all 30 and the call returns the rest still
        ' to pay, 50 − 30 = 20.
        Assert.Equal(20.0F, con.UpdatePrepayCardPay(1, "5000", "pass1"))
        ' The card is emptied, the order's Pay drops to 20, and the OrderPays row records the 30
        ' taken from the card.
        Assert.Equal(0.0, CDbl(Scalar("SELECT MoneyBag FROM PrepayCards WHERE CardNumber = '5000'")))
        Assert.Equal(20.0, CDbl(Scalar("SELECT Pay FROM Orders WHERE OrderID = 1")))
        Assert.Equal(30.0, CDbl(Scalar("SELECT Paid FROM OrderPays WHERE OrderID = 1")))
        ' With the card now at 0, a second payment returns -1 instead of an amount.
        Assert.Equal(-1.0F, con.UpdatePrepayCardPay(1, "5000", "pass1"))

        ' A card holding more than the order leaves the rest on the card.
        Exec("UPDATE PrepayCards SET MoneyBag = 30 WHERE CardNumber = '5000'")
        ' The order now owes 20 and the card holds 30 again, so it pays 20, returns 0 left to pay
        ' and keeps 30 − 20 = 10.
        Assert.Equal(0.0F, con.UpdatePrepayCardPay(1, "5000", "pass1"))
        Assert.Equal(10.0, CDbl(Scalar("SELECT MoneyBag FROM PrepayCards WHERE CardNumber = '5000'")))
        ' Puts order 1 back at 50 for the other tests that use the same row.
        Exec("UPDATE Orders SET Pay = 50 WHERE OrderID = 1")
    End Sub

    ''' <summary>
    ''' The same payment where amounts have cents and the user's culture writes a decimal comma (Italian).
    ''' </summary>
    <Fact>
    Public Sub PrepaidCardPaysCentsUnderACommaCulture()
        Exec("UPDATE Orders SET Pay = 50 WHERE OrderID = 1")
        ' Same reset as the previous test, but the card holds 30.5 so the amounts have cents.
        Exec("UPDATE PrepayCards SET MoneyBag = 30.5 WHERE CardNumber = '5000'")
        Exec("DELETE FROM OrderPays WHERE OrderID = 1")
        ' The current culture is saved so the Finally block can restore it even if the assertion
        ' fails; otherwise it-IT would stay on this thread for later tests.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            ' The cents must survive the comma culture: 50 − 30.5 = 19.5 left to pay.
            Assert.Equal(19.5F, New DBConnection().UpdatePrepayCardPay(1, "5000", "pass1"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(0.0, CDbl(Scalar("SELECT MoneyBag FROM PrepayCards WHERE CardNumber = '5000'")))
        Assert.Equal(19.5, CDbl(Scalar("SELECT Pay FROM Orders WHERE OrderID = 1")))
        Assert.Equal(30.5, CDbl(Scalar("SELECT Paid FROM OrderPays WHERE OrderID = 1")))
        Exec("UPDATE Orders SET Pay = 50 WHERE OrderID = 1")
    End Sub

    ''' <summary>
    ''' Register Now: UserRegister creates the client in the order database; a distributor code left empty is stored as 0.
    ''' </summary>
    <Fact>
    Public Sub RegisteringCreatesTheClient()
        ' Removes any client left by an earlier run, so the row read at the end is the one this
        ' run creates.
        Exec("DELETE FROM Clients WHERE LoginName = 'reg.test@example.com'")
        ' The form's text boxes and its OK handler are not public, so they are reached through
        ' reflection.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Using f As New UserRegister()
            ' Each entry is "fieldName|text"; splitting on '|' gives the TextBox field to look up
            ' and the text to put in it.
            For Each field In {"txtEmail|reg.test@example.com", "txtPassword|pw1", "txtConfirm|pw1", "txtName|Reg Test"}
                CType(GetType(UserRegister).GetField(field.Split("|"c)(0), flags).GetValue(f), System.Windows.Forms.TextBox).Text = field.Split("|"c)(1)
            Next
            ' Calls the OK handler directly with a null sender, as a click would, without showing
            ' the form.
            GetType(UserRegister).GetMethod("btnOK_Click", flags).Invoke(f, {Nothing, EventArgs.Empty})
            Assert.Equal(System.Windows.Forms.DialogResult.OK, f.DialogResult)
        End Using
        ' CONCAT_WS joins three columns with '|' so one scalar checks them all; DistrCode is 0
        ' because no distributor code was filled in.
        Assert.Equal("0|Reg Test|pw1", CStr(Scalar("SELECT CONCAT_WS('|', DistrCode, ClientName, Password) FROM Clients WHERE LoginName = 'reg.test@example.com'")))
    End Sub

    ''' <summary>
    ''' An order through the program's classes: log in at the order service, choose the size, a cover and two copies,
    ''' upload the album's files and insert the order. Runs in an AppDomain with the program's own config (the service endpoint).
    ''' </summary>
    <Fact>
    Public Sub OrderIsUploadedAndInserted()
        ' A unique folder per run; it is also passed to the order service, which puts uploads
        ' under its "uploads" subfolder.
        Dim folder = Path.Combine(Path.GetTempPath(), "ordertest_" & Guid.NewGuid().ToString("N"))
        Dim album = Path.Combine(folder, "album")
        Directory.CreateDirectory(album)
        ' The .epan is named after the album name used in PlaceOrder, and the photo has known
        ' bytes so the uploaded copy can be compared.
        File.WriteAllText(Path.Combine(album, "TestAlbum.epan"), "<NewDataSet />")
        File.WriteAllBytes(Path.Combine(album, "F0001.jpg"), {1, 2, 3, 4})
        ' The program's config is copied out of the assembly's embedded resource; the child domain
        ' uses it as its configuration file, from which the service endpoint is read.
        Dim config = Path.Combine(folder, "WelmeLix.exe.config")
        Using s = GetType(DAL).Assembly.GetManifestResourceStream("WelmeLix.WelmeLix.exe.config"), f = File.Create(config)
            s.CopyTo(f)
        End Using

        ' CodeBase is a URI; LocalPath turns it into a file path, and OrderService.exe is looked
        ' for in the same folder.
        Dim bin = Path.GetDirectoryName(New Uri(GetType(OrderTests).Assembly.CodeBase).LocalPath)
        ' Runs OrderService.exe under mono with the work folder, quoted, as its only argument.
        Dim stub = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(bin, "OrderService.exe") & """ """ & folder & """") With {.UseShellExecute = False})
        Try
            ' Calls to the service are only made once it accepts connections on port 8090.
            WaitForPort(8090)
            Dim domain = AppDomain.CreateDomain("order", Nothing, New AppDomainSetup With {.ApplicationBase = bin, .ConfigurationFile = config})
            ' SetData and GetData carry values into and out of the child domain, because
            ' PlaceOrder is a Shared Sub with no parameters.
            domain.SetData("album", album)
            domain.DoCallBack(AddressOf PlaceOrder)
            Assert.True(CBool(domain.GetData("result")))
            AppDomain.Unload(domain)
        Finally
            ' Finally kills the service process even when a call or an assertion fails.
            stub.Kill()
        End Try

        ' MAX(OrderID) picks the newest matching order, since earlier runs leave rows with the
        ' same client and event.
        Dim orderID = CInt(Scalar("SELECT MAX(OrderID) FROM Orders WHERE ClientCode = 'c1001' AND Event = 'TestAlbum'"))
        Dim sourcePath = CStr(Scalar("SELECT SourcePath FROM Orders WHERE OrderID = " & orderID))
        ' SourcePath starts with the login name "demo_", and the service stores the files under
        ' uploads\SourcePath.
        Assert.StartsWith("demo_", sourcePath)
        ' Two copies give two header rows; the one cover sub-product gives one body row whose
        ' quantity is those 2 copies.
        Assert.Equal(2L, CLng(Scalar("SELECT COUNT(*) FROM OrdersHeader WHERE OrderID = " & orderID)))
        Assert.Equal("CV1", CStr(Scalar("SELECT ItemCode FROM OrdersBody WHERE OrderID = " & orderID)))
        Assert.Equal(2.0, CDbl(Scalar("SELECT Quantity FROM OrdersBody WHERE OrderID = " & orderID)))
        Assert.Equal({1, 2, 3, 4}, File.ReadAllBytes(Path.Combine(folder, "uploads", sourcePath, "F0001.jpg")).Select(Function(b) CInt(b)))
        Assert.True(File.Exists(Path.Combine(folder, "uploads", sourcePath, "TestAlbum.epan")))
    End Sub

    ''' <summary>
    ''' Runs inside the child domain and goes through the same steps as the order dialog: log in,
    ''' build the order details, choose a size and a cover, add two copies, then upload; the Boolean
    ''' result goes back through SetData.
    ''' </summary>
    Private Shared Sub PlaceOrder()
        ' The Name "TestAlbum" shows up again as the order's Event and matches the .epan file
        ' written by the test.
        MainDataManager.AlbumMainProperty = New AlbumProperty With {.AlbumID = ProductTypeID.Horz1, .Name = "TestAlbum", .CreateDate = "2024-01-01"}
        Dim xml = DAL.GetClientDataByLoginAndPassword("demo", "demo123")
        Dim c = Client.CreateClient(xml)
        c.Distributor = Distributor.CreateDistributor(xml)
        Dim details As New WelmeLix.Order.OrderDetails With {.Client = c}
        details.RegionList = WelmeLix.Order.Region.CreateRegionList(xml)
        details.ProductList = Product.CreateProductList(xml)
        details.ShippingmethodList = Shippingmethod.CreateShippingmethodList(xml)
        details.SelectedProduct = details.SizeProductList.First()
        ' Among the products of the chosen size, the one named "Cover" offers sub-products, and
        ' CV1 is chosen from them.
        Dim cover = details.ProductListBySelectedSize.First(Function(p) p.ProductName = "Cover")
        cover.SelectedSubProduct = cover.SubProductList.First(Function(p) p.ItemCode = "CV1")
        details.AddSelectedProduct(2)
        details.GetShippingmethodListBySelectedRegion()
        details.UpdateOrderUploadData()
        AppDomain.CurrentDomain.SetData("result", details.OrderUpload.UploadOrder(CStr(AppDomain.CurrentDomain.GetData("album"))))
    End Sub

    ''' <summary>
    ''' Polls up to 100 times, 200 ms apart (about 20 seconds); it returns on the first successful
    ''' connection, and if none succeeds it returns silently, so the later calls fail instead.
    ''' </summary>
    Private Shared Sub WaitForPort(ByVal port As Integer)
        For i = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(200)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Each call opens and closes its own connection, so statements run one at a time and are
    ''' committed as they go.
    ''' </summary>
    Private Shared Sub Exec(ByVal sql As String)
        Using cnn As New MySqlConnection(Db), cmd As New MySqlCommand(sql, cnn)
            cnn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row, Nothing when there are no rows, and
    ''' DBNull for a NULL value.
    ''' </summary>
    Private Shared Function Scalar(ByVal sql As String) As Object
        Using cnn As New MySqlConnection(Db), cmd As New MySqlCommand(sql, cnn)
            cnn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' The order XML that AddOrder sends, read back as the service reads it: a header row per copy and a body row per chosen
    ''' sub-product; ItemIndex counts only lines with a size, alike in both.
    ''' </summary>
    <Fact>
    Public Sub OrderXmlNumbersCopiesAndItemsAlike()
        ' One size product is shared by both sized lines.
        Dim size As New Product With {.SizeID = 1}
        Dim cover As New Product With {.ProductIndex = 1, .SelectedSubProduct = New Product With {.ItemCode = "CV1"}}
        ' There are three lines: a sized one with 2 copies, a cover and a product without a
        ' sub-product; an unsized one with 4 copies; and a sized one with 3 copies and the cover.
        Dim upload As New WelmeLix.Order.OrderUpload With {.OrderDataList = New List(Of WelmeLix.Order.OrderData) From {
            New WelmeLix.Order.OrderData With {.SizeProduct = size, .CopyNumber = 2, .ProductList = {cover, New Product With {.ProductIndex = 2}}.ToList()},
            New WelmeLix.Order.OrderData With {.CopyNumber = 4},
            New WelmeLix.Order.OrderData With {.SizeProduct = size, .CopyNumber = 3, .ProductList = {cover}.ToList()}}}
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' Calls the private Create<name>DataTable, serialises the table with GetSerializeXml,
        ' reads the XML back into a DataSet as the service does, and returns the table of that
        ' name.
        Dim sent = Function(name As String) As Data.DataTable
                       Dim xml = upload.GetType().GetMethod("GetSerializeXml", flags).Invoke(upload, {upload.GetType().GetMethod("Create" & name & "DataTable", flags).Invoke(upload, Nothing)})
                       Dim ds As New Data.DataSet()
                       ds.ReadXml(New StringReader(CStr(xml)))
                       Return ds.Tables(name)
                   End Function
        Dim header = sent("Ordersheader").Rows.Cast(Of Data.DataRow)()
        ' Copies of the first line get ItemIndex 0, and those of the third line get ItemIndex 1
        ' because the unsized line is not counted; its 4 copies give no rows, so there are 2 + 3 =
        ' 5 rows.
        Assert.Equal({"0", "0", "1", "1", "1"}, header.Select(Function(r) CStr(r("ItemIndex"))))
        ' QuantityIndex counts the copies from 1 within each line.
        Assert.Equal({"1", "2", "1", "2", "3"}, header.Select(Function(r) CStr(r("QuantityIndex"))))
        Dim body = sent("Ordersbody").Rows.Cast(Of Data.DataRow)()
        ' Only products with a selected sub-product give body rows, so ProductIndex 2 is left out;
        ' each row's Quantity is its line's copy number, with the same ItemIndex as in the header.
        Assert.Equal({"0|1|CV1|2", "1|1|CV1|3"}, body.Select(Function(r) String.Join("|", r("ItemIndex"), r("ProductIndex"), r("ItemCode"), r("Quantity"))))
    End Sub

    ''' <summary>
    ''' The order dialog: after Add, a click on the one order line picks it, and Delete removes it.
    ''' </summary>
    <Fact>
    Public Sub TheOnlyOrderLineCanBePickedAndDeleted()
        MainDataManager.AlbumMainProperty = New AlbumProperty With {.AlbumID = ProductTypeID.Horz1}
        Dim details As New WelmeLix.Order.OrderDetails With {.Client = Client.CreateClient(LoginReply)}
        details.Client.Distributor = Distributor.CreateDistributor(LoginReply)
        details.RegionList = WelmeLix.Order.Region.CreateRegionList(LoginReply)
        ' The products are built here with IsActive set; the "Cover" row, with an empty code, is
        ' followed by "Leather cover" CV1 under the same ProductIndex 1.
        details.ProductList = New List(Of Product) From {
            New Product With {.AlbumID = 10, .RegionID = 2, .SizeID = 1, .ProductIndex = 0, .ItemCode = "", .ProductName = "30x20 album", .IsActive = 1},
            New Product With {.AlbumID = 10, .RegionID = 2, .SizeID = 1, .ProductIndex = 1, .ItemCode = "", .ProductName = "Cover", .IsActive = 1},
            New Product With {.AlbumID = 10, .RegionID = 2, .SizeID = 1, .ProductIndex = 1, .ItemCode = "CV1", .ProductName = "Leather cover", .IsActive = 1}}
        details.ShippingmethodList = Shippingmethod.CreateShippingmethodList(LoginReply)
        Using f As New OrderDetailsFrm With {.OrderDetails = details}
            f.Show()
            ' Find searches nested controls by name, and (0) takes the first match.
            Dim find = Function(name As String) f.Controls.Find(name, True)(0)
            CType(find("cmbSizeProduct"), System.Windows.Forms.ComboBox).SelectedIndex = 0
            ' The cover's first sub-product is chosen, so Add has a product to put on the line.
            details.ProductListBySelectedSize(0).SelectedSubProduct = details.ProductListBySelectedSize(0).SubProductList(0)
            CType(find("btnAddProduct"), System.Windows.Forms.Button).PerformClick()
            Dim grid = CType(find("dgvProducts"), System.Windows.Forms.DataGridView)
            ' What a click on the first line's first cell does.
            grid.CurrentCell = grid.Rows(0).Cells(0)
            ' Setting the current cell must select the one line as the same object that is in
            ' OrderDataList.
            Assert.Same(details.OrderDataList(0), details.SelectedOrderData)
            CType(find("btnDeleteProduct"), System.Windows.Forms.Button).PerformClick()
            Assert.Empty(details.OrderDataList)
        End Using
    End Sub

    <Fact>
    Public Sub UploadExportKeepsTheBackgroundWhenAFramesPhotoIsAStockPicture()
        ' Pictures under the program's folder aren't copied; each element names its own stock picture.
        Dim stock As String = CommonUtil.GetSaveAppDir() & "\Backgrounds\"
        ' Stock pictures live under the program's save folder in Backgrounds, which export treats
        ' differently from the user's own files.
        Directory.CreateDirectory(stock)
        For Each name In {"sea.jpg", "sand.jpg"}
            ' The path is built with '\', so it is saved with '/' separators.
            Using b As New Drawing.Bitmap(8, 8) : b.Save((stock & name).Replace("\", "/")) : End Using
        Next
        Dim album As New FlipPages()
        Dim main As Windows.Forms.Form = AlbumJobTests.OpenInAWindow(album)
        album.AddPages(2, 2)
        ' Page 2's frame gets the stock sand.jpg as its photo.
        Dim pages As HT.HTPageSet = AlbumJobTests.PutPhotoInAFrame(album, 2, stock & "sand.jpg")
        pages.SetBackground(2, stock & "sea.jpg")
        ' A foreground of the user's own is copied under a number, and the page names the copy.
        Dim own As String = Path.Combine(Path.GetTempPath(), "wlx-fg-" & Guid.NewGuid().ToString("N") & ".png")
        Using b As New Drawing.Bitmap(8, 8) : b.Save(own) : End Using
        Dim page As PageProperty = pages(2)
        Dim foreground As TemplateProperty = pages.GetTemplateData(2, 0)
        foreground.ID = PageElementsType.ForegroundType : foreground.Index = 1 : foreground.FileName = own
        page.TemplateForegroundList.Add(1, foreground) : page.TemplateForegroundCount = 1
        ' The page is written back through the indexer so the page set holds the added foreground.
        pages(2) = page
        album.ExportUploadAlbum(New Windows.Forms.ProgressBar(), False, New OrderData())
        main.Close()
        ' The source files are deleted before the checks, so the assertions see only what the
        ' export wrote.
        For Each name In {"sea.jpg", "sand.jpg"} : File.Delete(stock & name) : Next
        File.Delete(own)
        Dim upload As New HT.HTPageSet
        Assert.True(upload.Load(CommonUtil.GetSaveAppDir() & "/Upload/upload.dat"))
        ' Stock pictures are written as "(PANORAMA)" plus their name below Backgrounds, while the
        ' user's own foreground is copied and numbered as 0001.png.
        Assert.Equal("(PANORAMA)sea.jpg", upload.GetBackground(2))
        Assert.Equal("(PANORAMA)sand.jpg", upload.GetTemplate(2, 1))
        Assert.Equal("0001.png", upload.GetTemplateForeground(2, 1))
    End Sub
End Class
