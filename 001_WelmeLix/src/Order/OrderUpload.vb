' Sends an album order to the back end in two stages: every file in a temporary folder is uploaded
' through DAL into a newly named remote folder, and then three DataTables describing the order,
' its copies and its products are serialized to XML and passed together to DAL.AddOrder. Client,
' Shippingmethod and OrderDataList must be set before UploadOrder is called. UploadOrderFiles
' stores the remote folder name in _uploadDstDirName, and CreateOrderDataTable later writes it as
' SourcePath, so the files must go up before the tables are built. Progress goes out through
' ProgressValue, whose setter raises UpdateProgressValueEvent. Option Compare Text makes string
' "=" comparisons here case-insensitive, including the "InterNetwork" test.
Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation

Namespace Order
Public Class OrderUpload
    Public Event UpdateProgressValueEvent(sender As Object, e As EventArgs)
    ''' <summary>
    ''' UploadOrder puts this on a line of its own between the three XML documents so they can
    ''' travel as one string.
    ''' </summary>
    Public Const ARGUMENTS_DELIMITER As String = ";;;"

    ''' <summary>
    ''' Holds Nothing until UploadOrderFiles builds it. It becomes the remote subfolder for each
    ''' file and then the order's SourcePath.
    ''' </summary>
    Private _uploadDstDirName As String
    Private _progressValue As Double

#Region " Public Property"
    Public Property Client As Client

    Public Property OrderDataList As List(Of OrderData)

    Public Property Shippingmethod As Shippingmethod

    ''' <summary>
    ''' The setter raises the event on every assignment, even when the value has not changed.
    ''' UploadOrderFiles keeps it in the range 0 to 1.
    ''' </summary>
    Public Property ProgressValue As Double
        Get
            Return _progressValue
        End Get
        Set(value As Double)
            _progressValue = value
            RaiseEvent UpdateProgressValueEvent(Me, New EventArgs())
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns False when any required property is missing, or when the first OrderData has no
    ''' products. Exceptions are caught here, so the caller sees only the returned flag.
    ''' </summary>
    Public Function UploadOrder(tempUploadDirPath As String) As Boolean
        Dim result As Boolean = False

        Try
            If Me.Client IsNot Nothing AndAlso Me.Shippingmethod IsNot Nothing AndAlso OrderDataList IsNot Nothing AndAlso OrderDataList.Count > 0 Then
                ' Only the first entry's ProductList is checked at this point. The table builders
                ' skip later entries whose ProductList or SizeProduct is Nothing.
                If OrderDataList(0).ProductList IsNot Nothing AndAlso OrderDataList(0).ProductList.Count > 0 Then
                    result = UploadOrderFiles(tempUploadDirPath)

                    ' The tables are built only after a successful upload, because SourcePath
                    ' needs the folder name that the upload produced.
                    If result = True Then
                        Dim ordersDataTable As DataTable = CreateOrderDataTable()
                        Dim ordersheaderDataTable As DataTable = CreateOrdersheaderDataTable()
                        Dim ordersbodyDataTable As DataTable = CreateOrdersbodyDataTable()

                        Dim serializeData As String = GetSerializeXml(ordersDataTable)
                        ' The resulting layout is: order XML, newline, ";;;", newline, header XML,
                        ' newline, ";;;", newline, body XML.
                        serializeData &= Environment.NewLine & ARGUMENTS_DELIMITER & Environment.NewLine & GetSerializeXml(ordersheaderDataTable)
                        serializeData &= Environment.NewLine & ARGUMENTS_DELIMITER & Environment.NewLine & GetSerializeXml(ordersbodyDataTable)

                        ' The database call's result replaces the file-upload result.
                        If Not String.IsNullOrWhiteSpace(serializeData) Then _
                            result = DAL.AddOrder(serializeData)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns False if the folder is missing or empty. The upload stops at the first file DAL
    ''' rejects, and files already sent stay uploaded.
    ''' </summary>
    Private Function UploadOrderFiles(tempUploadDirPath As String) As Boolean
        Dim result As Boolean = False

        Try
            If Directory.Exists(tempUploadDirPath) Then
                Dim files As List(Of String) = Directory.GetFiles(tempUploadDirPath).ToList()

                If files.Count > 0 Then
                    ' The timestamp uses a two-digit year and underscores, with no colons or
                    ' slashes, so it can sit inside a folder name.
                    Dim dtNow$ = String.Format("{0:yy_MM_dd_HH_mm_ss}", DateTime.Now)
                    Dim localID$ = Me.GetLocalID().Replace("-", "_")
                    Dim localIP$ = Me.GetLocalIp().Replace(".", "_")

                    ' The name joins the login name (spaces become underscores), the MAC (dashes
                    ' become underscores), the IPv4 address (dots become underscores) and the
                    ' timestamp, all separated by underscores. For example, a login of "shop one"
                    ' starts the name with "shop_one_".
                    _uploadDstDirName = Me.Client.LoginName.Replace(" ", "_") & "_" & localID & "_" & localIP & "_" & dtNow

                    For i As Integer = 0 To files.Count - 1
                        ' The value is set before each file goes up. With 4 files this gives 0,
                        ' 0.25, 0.5 and 0.75, and the line after the loop then sets 1.
                        Me.ProgressValue = i / files.Count

                        ' The destination is relative: the folder name combined with the file's
                        ' own name, using the platform's path separator.
                        result = DAL.UploadOrderFile(files(i), IO.Path.Combine(_uploadDstDirName, IO.Path.GetFileName(files(i))))

                        If result = False Then Exit For
                    Next

                    ' This runs whether the loop finished or exited early on a failure.
                    Me.ProgressValue = 1
                End If
            End If
        Catch ex As Exception
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns the physical address of the first interface reported as Up, in the order the system
    ''' lists them. Returns an empty string if none is Up or the query throws. The interface list is
    ''' queried twice.
    ''' </summary>
    Private Function GetLocalID() As String
        Try
            If NetworkInterface.GetAllNetworkInterfaces().Any(Function(nic) nic.OperationalStatus = OperationalStatus.Up) Then
                Return NetworkInterface.GetAllNetworkInterfaces().Where(Function(nic) nic.OperationalStatus = OperationalStatus.Up).Select(Function(nic) nic.GetPhysicalAddress().ToString()).FirstOrDefault()
            End If
        Catch
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns the first IPv4 address of this host; "InterNetwork" is the name of
    ''' AddressFamily.InterNetwork. Returns an empty string if there is none or the lookup fails.
    ''' The host is resolved twice.
    ''' </summary>
    Private Function GetLocalIp() As String
        Try
            If Dns.GetHostEntry(Dns.GetHostName()).AddressList.Any(Function(ip) ip.AddressFamily.ToString() = "InterNetwork") Then
                Return Dns.GetHostEntry(Dns.GetHostName()).AddressList.Where(Function(ip) ip.AddressFamily.ToString() = "InterNetwork").Select(Function(ip) ip.ToString()).FirstOrDefault()
            End If
        Catch
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Builds a single-row table. Columns added by name alone are String-typed, so numbers such as
    ''' 0 are stored as "0".
    ''' </summary>
    Private Function CreateOrderDataTable() As DataTable
        Dim dataTable As DataTable = New DataTable("Order")
        dataTable.Columns.Add("OrderID")
        dataTable.Columns.Add("AlbumID")
        dataTable.Columns.Add("RegionID")
        dataTable.Columns.Add("ClientOrderID")
        dataTable.Columns.Add("ClientCode")
        dataTable.Columns.Add("Event")
        dataTable.Columns.Add("OrderDate")
        dataTable.Columns.Add("DateIn")
        dataTable.Columns.Add("DateOut")
        dataTable.Columns.Add("ShippingID")
        dataTable.Columns.Add("ShippingPrice")
        dataTable.Columns.Add("SubPrice")
        dataTable.Columns.Add("TotalPrice")
        dataTable.Columns.Add("Pay")
        dataTable.Columns.Add("Notes")
        dataTable.Columns.Add("TaxInvoice")
        dataTable.Columns.Add("SourcePath")
        dataTable.Columns.Add("ProServerAutoID")
        dataTable.Columns.Add("ProColorAutoID")
        dataTable.Columns.Add("PrintState")
        dataTable.Columns.Add("Priority")
        dataTable.Columns.Add("ErrMsg")
        dataTable.Columns.Add("Status")
        dataTable.Columns.Add("IsClose")
        dataTable.Columns.Add("OrderCourse")
        dataTable.Columns.Add("EventDate")

        Dim dataRow As DataRow = dataTable.NewRow()
        dataRow("OrderID") = 0
        ' CInt throws if AlbumID cannot be converted. UploadOrder catches that exception.
        dataRow("AlbumID") = CInt(MainDataManager.AlbumMainProperty.AlbumID)
        dataRow("RegionID") = Me.Shippingmethod.RegionID
        dataRow("ClientOrderID") = String.Empty
        dataRow("ClientCode") = Me.Client.ClientCode
        dataRow("Event") = If(Not String.IsNullOrWhiteSpace(MainDataManager.AlbumMainProperty.Name), MainDataManager.AlbumMainProperty.Name, "NewAlbum")
        dataRow("OrderDate") = $"{DateTime.Now:dd/MM/yyyy HH:mm}"
        dataRow("DateIn") = $"{DateTime.Now:dd/MM/yyyy HH:mm}"
        ' DateOut is 14 days after the current time, in the same dd/MM/yyyy HH:mm form as
        ' OrderDate and DateIn.
        dataRow("DateOut") = $"{DateTime.Now.AddDays(14):dd/MM/yyyy HH:mm}"
        dataRow("ShippingID") = Me.Shippingmethod.ShippingID
        dataRow("ShippingPrice") = Me.Shippingmethod.Price
        dataRow("SubPrice") = 0
        dataRow("TotalPrice") = 0
        dataRow("Pay") = 0
        dataRow("Notes") = String.Empty
        dataRow("TaxInvoice") = String.Empty
        dataRow("SourcePath") = _uploadDstDirName
        dataRow("ProServerAutoID") = 0
        dataRow("ProColorAutoID") = 0
        dataRow("PrintState") = 0
        dataRow("Priority") = 3
        dataRow("ErrMsg") = String.Empty
        dataRow("Status") = 0
        dataRow("IsClose") = 0
        dataRow("OrderCourse") = String.Empty
        ' The fallback uses yyyy-MM-dd, which differs from the format of the other date columns.
        dataRow("EventDate") = If(Not String.IsNullOrWhiteSpace(MainDataManager.AlbumMainProperty.CreateDate), MainDataManager.AlbumMainProperty.CreateDate, $"{DateTime.Now:yyyy-MM-dd}")

        dataTable.Rows.Add(dataRow)

        Return dataTable
    End Function

    ''' <summary>
    ''' Adds one row per copy of each usable entry. The itemIndex counts only entries that have both
    ''' SizeProduct and ProductList, the same filter the body table uses, so ItemIndex values line
    ''' up across the two tables. For example, entry A with CopyNumber 2 and entry B with CopyNumber
    ''' 1 give (ItemIndex, QuantityIndex) rows (0,1), (0,2) and (1,1).
    ''' </summary>
    Private Function CreateOrdersheaderDataTable() As DataTable
        Dim dataTable As DataTable = New DataTable("Ordersheader")
        dataTable.Columns.Add("OrderID")
        dataTable.Columns.Add("ItemIndex")
        dataTable.Columns.Add("QuantityIndex")
        dataTable.Columns.Add("HaltFlag")
        dataTable.Columns.Add("HaltMsg")
        dataTable.Columns.Add("ErrMsg")
        dataTable.Columns.Add("Pages")
        dataTable.Columns.Add("StationAutoID")
        dataTable.Columns.Add("Status")

        If OrderDataList IsNot Nothing AndAlso OrderDataList.Count > 0 Then
            Dim itemIndex As Integer = 0

            For i As Integer = 0 To OrderDataList.Count - 1
                If OrderDataList(i).SizeProduct IsNot Nothing AndAlso OrderDataList(i).ProductList IsNot Nothing Then
                    ' When CopyNumber is 0 or less, this adds no rows but still advances
                    ' itemIndex.
                    For copy As Integer = 0 To OrderDataList(i).CopyNumber - 1
                        Dim dataRow As DataRow = dataTable.NewRow()
                        dataRow("OrderID") = 0
                        dataRow("ItemIndex") = itemIndex
                        dataRow("QuantityIndex") = copy + 1
                        dataRow("HaltFlag") = 0
                        dataRow("HaltMsg") = String.Empty
                        dataRow("ErrMsg") = String.Empty
                        dataRow("Pages") = String.Empty
                        dataRow("StationAutoID") = String.Empty
                        dataRow("Status") = 1

                        dataTable.Rows.Add(dataRow)
                    Next

                    itemIndex += 1
                End If
            Next
        End If

        Return dataTable
    End Function

    ''' <summary>
    ''' Adds one row per product that has a SelectedSubProduct. For example, an entry with three
    ''' products, one of them unselected, gives two rows that share one ItemIndex.
    ''' </summary>
    Private Function CreateOrdersbodyDataTable() As DataTable
        Dim dataTable As DataTable = New DataTable("Ordersbody")
        dataTable.Columns.Add("OrderID")
        dataTable.Columns.Add("ItemIndex")
        dataTable.Columns.Add("SizeID")
        dataTable.Columns.Add("ProductIndex")
        dataTable.Columns.Add("ItemCode")
        dataTable.Columns.Add("ItemData")
        dataTable.Columns.Add("Quantity")
        dataTable.Columns.Add("PrintCount")

        If OrderDataList IsNot Nothing AndAlso OrderDataList.Count > 0 Then
            Dim itemIndex As Integer = 0

            For i As Integer = 0 To OrderDataList.Count - 1
                If OrderDataList(i).SizeProduct IsNot Nothing AndAlso OrderDataList(i).ProductList IsNot Nothing Then
                    For j As Integer = 0 To OrderDataList(i).ProductList.Count - 1
                        If OrderDataList(i).ProductList(j).SelectedSubProduct IsNot Nothing Then
                            Dim dataRow As DataRow = dataTable.NewRow()
                            dataRow("OrderID") = 0
                            dataRow("ItemIndex") = itemIndex
                            dataRow("SizeID") = OrderDataList(i).SizeProduct.SizeID
                            dataRow("ProductIndex") = OrderDataList(i).ProductList(j).ProductIndex
                            dataRow("ItemCode") = OrderDataList(i).ProductList(j).SelectedSubProduct.ItemCode
                            dataRow("ItemData") = String.Empty
                            ' Quantity repeats the entry's copy count on each of its product rows.
                            dataRow("Quantity") = OrderDataList(i).CopyNumber
                            dataRow("PrintCount") = 1

                            dataTable.Rows.Add(dataRow)
                        End If
                    Next

                    itemIndex += 1
                End If
            Next
        End If

        Return dataTable
    End Function

    ''' <summary>
    ''' WriteXml writes the data without a schema. Each row becomes an element named after the
    ''' table.
    ''' </summary>
    Private Function GetSerializeXml(datTable As DataTable) As String
        Dim serializeDataByXml As String = String.Empty

        Using sw As StringWriter = New StringWriter()
            datTable.WriteXml(sw)
            serializeDataByXml = sw.ToString()
        End Using

        Return serializeDataByXml
    End Function

End Class
End Namespace
