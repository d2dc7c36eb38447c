' Stand-in for the lab's order servers that WelmeLix's ordering jobs call: the WCF order service (IServiceCalveza, answering from
' the order database and keeping uploaded files), the card-clearing page (always answers unpaid) and the mail server (keeps messages).
' Usage: mono OrderService.exe [folder]   (uploads go to folder/uploads, mail to folder/mail; default ./stubdata)
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports System.Xml
Imports MySqlConnector

<ServiceContract(Namespace:="http://tempuri.org/")>
Public Interface IServiceCalveza
    <OperationContract()> Function UploadData(ByVal password As String, ByVal actionType As String, ByVal data As Object) As Boolean
    <OperationContract()> Function DownloadData(ByVal password As String, ByVal actionType As String, ByVal param As Object) As Object
    <OperationContract()> Function UploadFileBytesWithByteNum(ByVal password As String, ByVal actionType As String, ByVal dstDirAndFilePath As String, ByVal bytes() As Byte, ByVal byteNum As Integer) As Boolean
End Interface

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.PerCall, IncludeExceptionDetailInFaults:=True)>
Public Class ServiceCalveza
    Implements IServiceCalveza

    Public Shared Password As String = "<service-password>"
    Public Shared ConnectionString As String = "SERVER=localhost;User ID=welmelix;Password=welmelix;Database=calveza;Pooling=false;"
    Public Shared UploadDir As String
    Private Const DELIMITER As String = ";;;"

    Private Shared Sub CheckPassword(ByVal pw As String)
        If pw <> Password Then Throw New FaultException("Access denied")
    End Sub

    Public Function DownloadData(ByVal password As String, ByVal actionType As String, ByVal param As Object) As Object Implements IServiceCalveza.DownloadData
        CheckPassword(password)
        Using cnn As New MySqlConnection(ConnectionString)
            cnn.Open()
            Select Case actionType
                Case "GetClientDataByLoginAndPassword"
                    Dim parts = CStr(param).Split(New String() {DELIMITER}, StringSplitOptions.None)
                    If parts.Length <> 2 Then Return String.Empty
                    Dim client = Query(cnn, "SELECT * FROM Clients WHERE LoginName = @p0 AND Password = @p1", parts(0).Trim(), parts(1))
                    If client.Rows.Count = 0 Then Return String.Empty
                    Return ToXml("ClientData",
                        New KeyValuePair(Of String, DataTable)("Client", client),
                        New KeyValuePair(Of String, DataTable)("Distributor", Query(cnn, "SELECT * FROM Distributors WHERE DistrCode = @p0", client.Rows(0)("DistrCode"))),
                        New KeyValuePair(Of String, DataTable)("Region", Query(cnn, "SELECT * FROM Regions ORDER BY RegionID")),
                        New KeyValuePair(Of String, DataTable)("Product", Query(cnn, "SELECT * FROM Products ORDER BY AlbumID, RegionID, SizeID, ProductIndex, ItemCode")),
                        New KeyValuePair(Of String, DataTable)("Shippingmethod", Query(cnn, "SELECT * FROM ShippingMethods ORDER BY ShippingID")))
                Case "GetOrdersByClientCode"
                    Return ToXml("OrdersList", New KeyValuePair(Of String, DataTable)("Orders", Query(cnn, "SELECT * FROM Orders WHERE ClientCode = @p0 ORDER BY OrderID", CStr(param))))
            End Select
        End Using
        Throw New FaultException("Unknown action " & actionType)
    End Function

    Public Function UploadFileBytesWithByteNum(ByVal password As String, ByVal actionType As String, ByVal dstDirAndFilePath As String, ByVal bytes() As Byte, ByVal byteNum As Integer) As Boolean Implements IServiceCalveza.UploadFileBytesWithByteNum
        CheckPassword(password)
        If actionType <> "UploadOrderFile" OrElse bytes Is Nothing OrElse bytes.Length <> byteNum Then Return False
        Dim parts = dstDirAndFilePath.Split("\"c, "/"c)
        If parts.Any(Function(p) p.Length = 0 OrElse p = "." OrElse p = "..") Then Return False
        Dim target = Path.Combine(UploadDir, Path.Combine(parts))
        Directory.CreateDirectory(Path.GetDirectoryName(target))
        File.WriteAllBytes(target, bytes)
        Return True
    End Function

    Public Function UploadData(ByVal password As String, ByVal actionType As String, ByVal data As Object) As Boolean Implements IServiceCalveza.UploadData
        CheckPassword(password)
        If actionType <> "InsertOrderIntoDB" Then Return False
        ' Three DataTable XML documents: Order, Ordersheader, Ordersbody.
        Dim docs = CStr(data).Split(New String() {DELIMITER}, StringSplitOptions.None)
        If docs.Length <> 3 Then Return False
        Dim tables(2) As DataTable
        For i = 0 To 2
            Dim ds As New DataSet()
            ds.ReadXml(New StringReader(docs(i).Trim()))
            tables(i) = If(ds.Tables.Count > 0, ds.Tables(0), New DataTable())
        Next
        If tables(0).Rows.Count <> 1 Then Return False
        Dim o = tables(0).Rows(0)
        Using cnn As New MySqlConnection(ConnectionString)
            cnn.Open()
            If Query(cnn, "SELECT ClientCode FROM Clients WHERE ClientCode = @p0", Field(o, "ClientCode")).Rows.Count = 0 Then Return False
            Using tran = cnn.BeginTransaction()
                Dim orderCols = {"AlbumID", "RegionID", "ClientOrderID", "ClientCode", "Event", "OrderDate", "DateIn", "DateOut", "ShippingID", "ShippingPrice", "SubPrice", "TotalPrice",
                                 "Pay", "Notes", "TaxInvoice", "SourcePath", "ProServerAutoID", "ProColorAutoID", "PrintState", "Priority", "ErrMsg", "Status", "IsClose", "OrderCourse", "EventDate"}
                Dim orderID = Insert(cnn, tran, "Orders", orderCols, Nothing, o)
                For Each r As DataRow In tables(1).Rows
                    Insert(cnn, tran, "OrdersHeader", {"ItemIndex", "QuantityIndex", "HaltFlag", "HaltMsg", "ErrMsg", "Pages", "StationAutoID", "Status"}, orderID, r)
                Next
                For Each r As DataRow In tables(2).Rows
                    Insert(cnn, tran, "OrdersBody", {"ItemIndex", "SizeID", "ProductIndex", "ItemCode", "ItemData", "Quantity", "PrintCount"}, orderID, r)
                Next
                tran.Commit()
            End Using
        End Using
        Return True
    End Function

    Private Shared Function Field(ByVal r As DataRow, ByVal name As String) As String
        Return If(r.Table.Columns.Contains(name) AndAlso Not IsDBNull(r(name)), CStr(r(name)), String.Empty)
    End Function

    ' Inserts one row, taking the listed columns from the uploaded row; with an order id, that id goes first as OrderID.
    Private Shared Function Insert(ByVal cnn As MySqlConnection, ByVal tran As MySqlTransaction, ByVal table As String, ByVal cols As String(), ByVal orderID As Object, ByVal r As DataRow) As Long
        Dim names = If(orderID Is Nothing, cols, {"OrderID"}.Concat(cols).ToArray())
        Using cmd As New MySqlCommand("INSERT INTO " & table & " (" & String.Join(", ", names) & ") VALUES (@" & String.Join(", @", names) & ")", cnn, tran)
            If orderID IsNot Nothing Then cmd.Parameters.AddWithValue("@OrderID", orderID)
            For Each c In cols
                cmd.Parameters.AddWithValue("@" & c, Field(r, c))
            Next
            cmd.ExecuteNonQuery()
            Return cmd.LastInsertedId
        End Using
    End Function

    Private Shared Function Query(ByVal cnn As MySqlConnection, ByVal sql As String, ParamArray values() As Object) As DataTable
        Using cmd As New MySqlCommand(sql, cnn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim dt As New DataTable()
            Using r = cmd.ExecuteReader()
                dt.Load(r)
            End Using
            Return dt
        End Using
    End Function

    ' One element per row, named as the program's classes are, with one child per non-null column.
    Private Shared Function ToXml(ByVal root As String, ParamArray parts() As KeyValuePair(Of String, DataTable)) As String
        Dim sb As New Text.StringBuilder()
        Using w = XmlWriter.Create(sb, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            w.WriteStartElement(root)
            For Each part In parts
                For Each row As DataRow In part.Value.Rows
                    w.WriteStartElement(part.Key)
                    For Each col As DataColumn In part.Value.Columns
                        If Not IsDBNull(row(col)) Then w.WriteElementString(col.ColumnName, Convert.ToString(row(col), CultureInfo.InvariantCulture))
                    Next
                    w.WriteEndElement()
                Next
            Next
            w.WriteEndElement()
        End Using
        Return sb.ToString()
    End Function
End Class

Module Program
    Sub Main(ByVal args() As String)
        Dim folder = Path.GetFullPath(If(args.Length > 0, args(0), "stubdata"))
        ServiceCalveza.UploadDir = Path.Combine(folder, "uploads")
        Dim mailDir = Path.Combine(folder, "mail")
        Directory.CreateDirectory(ServiceCalveza.UploadDir)
        Directory.CreateDirectory(mailDir)

        Dim binding As New BasicHttpBinding() With {.MaxReceivedMessageSize = Integer.MaxValue, .MaxBufferSize = Integer.MaxValue, .HostNameComparisonMode = HostNameComparisonMode.Exact}
        binding.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        binding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        Dim host As New ServiceHost(GetType(ServiceCalveza))
        host.AddServiceEndpoint(GetType(IServiceCalveza), binding, "http://localhost:8090/ServiceCalveza.svc")
        host.Open()

        Dim billingThread As New Threading.Thread(AddressOf Billing.Run) With {.IsBackground = True}
        billingThread.Start("http://localhost:8089/")
        Dim mailThread As New Threading.Thread(AddressOf Mail.Run) With {.IsBackground = True}
        mailThread.Start(mailDir)

        Console.WriteLine("order service http://localhost:8090/ServiceCalveza.svc, billing http://localhost:8089/, smtp localhost:2525, folder " & folder)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

' The card-clearing page: every charge is refused, so nothing is ever paid here.
Module Billing
    Public Const REFUSED As String = "003"

    Sub Run(ByVal prefix As Object)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(CStr(prefix))
        listener.Start()
        While True
            Dim ctx = listener.GetContext()
            Console.WriteLine("billing: " & ctx.Request.Url.Query & " -> refused")
            Dim body = Text.Encoding.ASCII.GetBytes("<html><body><result>" & REFUSED & "</result></body></html>")
            ctx.Response.ContentType = "text/html"
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        End While
    End Sub
End Module

' The mail server: takes each message over SMTP and keeps it as a .eml file in the folder.
Module Mail
    Public Port As Integer = 2525

    Sub Run(ByVal folder As Object)
        Dim listener As New TcpListener(IPAddress.Loopback, Port)
        listener.Start()
        While True
            Using client = listener.AcceptTcpClient(), stream = client.GetStream(),
                  reader As New StreamReader(stream, Text.Encoding.ASCII), writer As New StreamWriter(stream, Text.Encoding.ASCII)
                writer.NewLine = vbCrLf
                writer.AutoFlush = True
                Try
                    Session(reader, writer, CStr(folder))
                Catch ex As IOException
                End Try
            End Using
        End While
    End Sub

    Private Sub Session(ByVal reader As StreamReader, ByVal writer As StreamWriter, ByVal folder As String)
        Dim envelope As New Text.StringBuilder()
        writer.WriteLine("220 localhost stand-in SMTP")
        Do
            Dim line = reader.ReadLine()
            If line Is Nothing Then Return
            Dim verb = line.Split(" "c)(0).ToUpperInvariant()
            Select Case verb
                Case "EHLO", "HELO", "NOOP"
                    writer.WriteLine("250 localhost")
                Case "MAIL", "RCPT"
                    envelope.AppendLine("X-Envelope: " & line)
                    writer.WriteLine("250 OK")
                Case "RSET"
                    envelope.Clear()
                    writer.WriteLine("250 OK")
                ' DATA is accepted even when no MAIL or RCPT came first, and the message is then
                ' saved with no X-Envelope lines; a standard SMTP server answers 503 in that case.
                Case "DATA"
                    writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                    Dim msg As New Text.StringBuilder(envelope.ToString())
                    Do
                        line = reader.ReadLine()
                        ' If the client disconnects before the lone "." line, the text read so far
                        ' is still saved as a message, whereas a standard SMTP server discards any
                        ' transaction that the "." line did not end.
                        If line Is Nothing OrElse line = "." Then Exit Do
                        msg.AppendLine(If(line.StartsWith(".."), line.Substring(1), line))
                    Loop
                    File.WriteAllText(Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & ".eml"), msg.ToString())
                    Console.WriteLine("mail: message kept")
                    envelope.Clear()
                    writer.WriteLine("250 OK queued")
                Case "QUIT"
                    writer.WriteLine("221 Bye")
                    Return
                Case Else
                    writer.WriteLine("502 Command not implemented")
            End Select
        Loop
    End Sub
End Module
