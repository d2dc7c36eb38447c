''' <summary>
''' Wraps calls to a remote service client. Each method opens a fresh client in a Using block and
''' sends a fixed access key, an operation name and an argument string. The download methods return
''' the reply as text, an empty string for a null reply, or Nothing if an exception occurs. AddOrder
''' returns the service's Boolean, or False if an exception occurs. UploadOrderFile reads a file
''' from disk and sends it through the private byte uploader, making up to three attempts until one
''' succeeds.
''' </summary>
Public Class DAL
    Private Const CONST_PASSWORD As String = "<service-password>"
    Private Const GET_CLIENT_DATA_BY_LOGIN_AND_PASSWORD As String = "GetClientDataByLoginAndPassword"
    Private Const GET_ORDERS_BY_CLIENT_CODE As String = "GetOrdersByClientCode"
    Private Const UPLOAD_ORDER_FILE As String = "UploadOrderFile"
    Private Const INSERT_ORDER_INTO_DB As String = "InsertOrderIntoDB"
    ''' <summary>
    ''' Several arguments travel as one string joined with this separator, for example login "a" and
    ''' password "b" are sent as "a;;;b".
    ''' </summary>
    Private Const ARGUMENTS_DELIMITER As String = ";;;"

    Public Shared Function GetClientDataByLoginAndPassword(ByVal login As String, ByVal password As String) As String
        Dim result As String = Nothing
        Try
            Using client As New CalvezaServReference.ServiceCalvezaClient
            Dim data = client.DownloadData(CONST_PASSWORD, GET_CLIENT_DATA_BY_LOGIN_AND_PASSWORD, login & ARGUMENTS_DELIMITER & password)
            result = If(data IsNot Nothing, data.ToString, String.Empty)
            End Using
        Catch ex As Exception

        End Try
        Return result
    End Function

    Public Shared Function GetOrdersByClientCode(ByVal clientCode As String) As String
        Dim result As String = Nothing
        Try
            Using client As New CalvezaServReference.ServiceCalvezaClient
            Dim data = client.DownloadData(CONST_PASSWORD, GET_ORDERS_BY_CLIENT_CODE, clientCode)
            result = If(data IsNot Nothing, data.ToString, String.Empty)
            End Using
        Catch ex As Exception

        End Try
        Return result
    End Function

    Public Shared Function UploadOrderFile(ByVal filePath As String, ByVal dstDirAndFilePath As String) As Boolean
        Dim result As Boolean = False
        Try
            ' The file is read again on each attempt. UploadFileBytes handles its own exceptions,
            ' so only a failed file read can leave this loop early, and it then returns False
            ' because the Catch is outside the loop.
            For i = 1 To 3
                result = UploadFileBytes(dstDirAndFilePath, IO.File.ReadAllBytes(filePath))
                If result Then
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        Return result
    End Function

    Public Shared Function AddOrder(ByVal orderXml As String) As Boolean
        Dim result As Boolean = False
        Try
            Using client As New CalvezaServReference.ServiceCalvezaClient
            ' The whole order XML goes as the single argument, and the service's Boolean reply
            ' becomes the result.
            Dim isSuccess = client.UploadData(CONST_PASSWORD, INSERT_ORDER_INTO_DB, orderXml)
            result = isSuccess
            End Using
        Catch ex As Exception

        End Try
        Return result
    End Function

    Private Shared Function UploadFileBytes(ByVal dstDirAndFilePath As String, ByVal bytes As Byte()) As Boolean
        Dim result As Boolean = False
        Try
            Using client As New CalvezaServReference.ServiceCalvezaClient
            Dim byteNum = bytes.Length
            ' The byte count is sent as its own value alongside the array.
            Dim isSuccess = client.UploadFileBytesWithByteNum(CONST_PASSWORD, UPLOAD_ORDER_FILE, dstDirAndFilePath, bytes, byteNum)
            result = isSuccess
            End Using
        Catch ex As Exception

        End Try
        Return result
    End Function
End Class
